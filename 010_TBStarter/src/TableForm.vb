' Shows the table-form dialog and builds tables when the user confirms. It creates the temp
' directory, passes the data path, a tw.xml path there and a UI-locale translator to
' Form_tableform, and then calls CreateTables only after OK. Exceptions are swallowed.
Imports TalmeTix
Imports TBTableForm
Imports TelvaNia

Public Class TableForm
    Inherits TBWordObjectsStart

    Private _datapath As String = ""
    Private _bvFile As String = ""
    Public Overrides Sub setbvFile(ByVal pPath As String)
        _bvFile = pPath
    End Sub
    Public Overrides Sub setDataPath(ByVal path As String)
        _datapath = path
    End Sub

    Overrides Function startModule() As Integer

        Try
            Dim p As New TBPath()
            ' The temp directory is created first so that the tw.xml path handed to the dialog
            ' lies in an existing folder.
            p.createTmpDirectory()
            Dim xmlPath As String = p.getTMPPath() + "\tw.xml"

            Dim trans As New XliffTranslator()
            Dim agt As New FileTranslationAgent()
            Dim mProp As New TBProperty()
            trans.addTranslationAgent(agt)
            trans.setCurrentLocale(mProp.UILocale)

            Dim tf As New Form_tableform()
            tf.setDataPath(_datapath)
            tf.xmlpath = xmlPath
            tf.setTranslator(trans)

            tf.showDlg()

            If tf.clickedOK Then
                Dim ct As New CreateTables()
                ct.create()
            End If

        Catch ex As Exception
        End Try

    End Function

End Class
