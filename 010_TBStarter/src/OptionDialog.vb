' Builds an XLIFF translator set to the UI locale from TBProperty and opens the FormOption dialog
' with it. Any exception is caught and ignored, so failures never reach the caller.
Imports TalmeTix
Imports TBOptionDialog
Imports TelvaNia


Public Class OptionDialog
    Inherits TBWordObjectsStart

    Overrides Function startModule() As Integer
        Try
            Dim trans As New XliffTranslator()
            Dim agt As New FileTranslationAgent()
            trans.addTranslationAgent(agt)

            Dim mProp As New TBProperty()
            trans.setCurrentLocale(mProp.UILocale)

            Dim fo As New FormOption()
            fo.setTranslator(trans)
            fo.showDlg()


        Catch ex As Exception
        End Try

    End Function

End Class
