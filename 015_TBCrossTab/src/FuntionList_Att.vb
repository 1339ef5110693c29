' Localizes property-grid labels. PropertyTranslation turns a name into a lowercase key under a
' fixed prefix and looks that key up, and TBCategoryAttribute uses it for category names.
Imports TelvaNia
Imports System.ComponentModel
Imports System.Drawing.Text

Public Class TBCategoryAttribute
    Inherits CategoryAttribute


    Private _pt As New PropertyTranslation

    Public Sub New(ByVal pS As String)
        MyBase.New(pS)
    End Sub

    ''' <summary>
    ''' CategoryAttribute calls this to localize its text; for example, Sort is looked up as
    ''' crosstab.property.sort. A result that is empty or still contains a dot, as the key itself
    ''' does, keeps the original name.
    ''' </summary>
    Protected Overrides Function GetLocalizedString(ByVal value As String) As String

        Dim t1 As String = _pt.getTrs(value)
        If String.IsNullOrEmpty(t1) OrElse t1.Contains(".") Then Return value
        Return t1

    End Function
End Class

Public Class PropertyTranslation

    Private Const CP = "crosstab.property."
    Private translator As XliffTranslator

    ''' <summary>
    ''' Each instance builds its own translator and fixes the UI locale read at construction time.
    ''' </summary>
    Sub New()
        translator = New XliffTranslator

        Dim tProp As New TalmeTix.TBProperty()

        translator.addTranslationAgent(New FileTranslationAgent)
        translator.setCurrentLocale(tProp.UILocale)
    End Sub

    ''' <summary>
    ''' Lookup errors are swallowed and return an empty string, which callers treat as no
    ''' translation.
    ''' </summary>
    Public Function getTrs(ByVal pStr As String) As String
        Dim tmpTrs, tmpStr As String
        tmpStr = trsMap(pStr)

        Try
            tmpTrs = translator.GetTranslation(tmpStr)
        Catch
            tmpTrs = ""
        End Try


        Return tmpTrs
    End Function

    ''' <summary>
    ''' Example: SortCol1 becomes crosstab.property.sortcol1.
    ''' </summary>
    Public Function trsMap(ByVal pStr As String) As String

        Dim tmpName As String
        Dim tmpTrs, tmpStr As String
        tmpStr = pStr.ToLower
        tmpTrs = ""
        tmpName = ""

        tmpName = CP
        tmpTrs = tmpStr
        Return tmpName & tmpTrs
    End Function
End Class
