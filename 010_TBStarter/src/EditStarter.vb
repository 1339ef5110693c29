' Routes an edit request for the selected form field to the editor that matches its stored code.
' startModule reads the code at _selIndex from the base-class form-field array and tests it
' against tag patterns in a fixed order. It then builds a StarterI editor, gives it the data path
' and returns whatever that editor's startModule returns. An editor that throws
' EndTagNotFoundException is replaced once by a SimpleForm, and any other failure yields ERROREND.
Imports TBCIDLib
Imports TalmeTix
Imports System.Windows.Forms
Imports TBEditFF
Imports TBFieldCreater
Imports Word = Microsoft.Office.Interop.Word

Public Class EditStarter
    Inherits TBWordObjectsStart
    Const ERROREND = -1
    Const CLICKEDOK = 0
    Const CLICKEDCANCEL = 1
    Const CLICKEDORIGINAL = 2
    Dim mDataFilePath As String = ""
    Dim _bvFile As String = ""

    Public Overloads Overrides Sub setDataPath(pPath As String)
        mDataFilePath = pPath
    End Sub
    Public Overrides Sub setbvFile(pPath As String)
        _bvFile = pPath
    End Sub
    Public Overloads Overrides Function startModule() As Integer
        Try
            selectOne()
            Dim aryFormField As String() = getFormFieldValueArr(True)
            If _selIndex = ERROREND Then Return ERROREND
            Dim ExportCodes As Object
            ' The field's Type decides whether the code is examined at all: only a value of 70
            ' reaches the tag tests below.
            ExportCodes = wordApp.Selection.FormFields.Item(1).Type 'method is removed in word 2013
            Dim Str As String

            Str = aryFormField(_selIndex)
            ' SimpleForm is the default, so the empty branches for a Type other than 70 and for
            ' <?xslcode codes leave it in place.
            Dim eff As StarterI = New SimpleForm

            ' The order of the tests sets priority. For-each beats a running total, and both beat
            ' <?if and the simple-form list, so a code holding both <?for-each and <?if goes to
            ' EditForEach.
            If ExportCodes <> 70 Then
            ElseIf InStr(Str, "<?xslcode") > 0 Then
                '''For Native Mode - Currently there is No need to implement FOR EACH Additional properties
                'no argument in the dialog 
            ElseIf InStr(Str, "<?for-each") > 0 Or InStr(Str, "<xsl:for-each-group") > 0 Then
                eff = New EditForEach
                ' Only EditForEach is given the bv file, while every editor gets the data path
                ' below.
                eff.setbvFile(_bvFile)
            ElseIf isRunningTotal(Str) Then
                eff = New EditRunningTotal
            ElseIf InStr(Str, "<?if") > 0 Then
                ' Within <?if codes, <?if@row goes to ConditionalFormat, and so does a color
                ' attribute together with <?end if. Any other <?attribute or <?if@ goes to
                ' SimpleForm, and a plain code such as <?if:x?> goes to EditConditionalSection.
                If InStr(Str, "<?if@row") > 0 Then
                    eff = New ConditionalFormat
                ElseIf InStr(Str, "<?attribute@incontext:color;") > 0 And InStr(Str, "<?end if") > 0 Then
                    eff = New ConditionalFormat

                    'then check to see if this section has a color conditional
                    'If so this is to be used in the Conditional Format Class
                ElseIf InStr(Str, "<?attribute") > 0 Or InStr(Str, "<?if@") > 0 Then
                    eff = New SimpleForm
                Else
                    eff = New EditConditionalSection
                End If

            ElseIf (checkForSimpleForm(Str)) Then
                eff = New SimpleForm
            ElseIf InStr(Str, "<?") > 0 Then
                eff = New EditFormField
            Else
                eff = New SimpleForm
            End If
            eff.setDataPath(mDataFilePath)
            Try
                Return eff.startModule()
            Catch ex1 As EndTagNotFoundException
                ' The fallback gets a fresh SimpleForm with the same data path. If it also throws,
                ' the exception leaves this handler and the outer Catch returns ERROREND.
                eff = New SimpleForm
                eff.setDataPath(mDataFilePath)
                Return eff.startModule()
            Catch ex As Exception
                Return ERROREND
            Finally
                eff = Nothing
            End Try
        Catch ex As Exception
            Return ERROREND
        End Try
    End Function


    ''' <summary>
    ''' Returns True as soon as any listed text occurs anywhere in pStr, so the order of the tests
    ''' does not change the result. Running-total codes also contain $_XDOCTX, but isRunningTotal
    ''' claims them earlier.
    ''' </summary>
    Function checkForSimpleForm(ByVal pStr As String) As Boolean
        Dim Str As String
        Str = pStr

        If InStr(Str, "<?end") > 0 Then Return True
        If InStr(Str, "<?attribute") > 0 Then Return True
        If InStr(Str, "<?sort") > 0 Then Return True  'variable or Sort
        If InStr(Str, "<?variable") > 0 Then Return True
        If InStr(Str, "<?split-by-page-break") > 0 Then Return True
        If InStr(Str, "<?horizontal-break-table") > 0 Then Return True
        If InStr(Str, "<?param@") > 0 Then Return True
        If InStr(Str, "<?start:body") > 0 Then Return True   'not tested
        If InStr(Str, "<?initial-page-number:") > 0 Then Return True
        If InStr(Str, "<?start@last-page:") > 0 Then Return True
        If InStr(Str, "<?section:force-page-count") > 0 Then Return True
        If InStr(Str, "<?split-column-") > 0 Then Return True
        If InStr(Str, "<?format-date:") > 0 Then Return True
        If InStr(Str, "<?register-barcode-vendor:'") > 0 Then Return True
        If InStr(Str, "<?format-barcode:") > 0 Then Return True
        If InStr(Str, "<?choose:") > 0 Then Return True
        If InStr(Str, "<?when:") > 0 Then Return True
        If InStr(Str, "<?otherwise:") > 0 Then Return True  'new Simple and Conditional Format
        If InStr(Str, "<?copy-to-bookmark:") > 0 Then Return True
        If InStr(Str, "<?convert-to-bookmark:") > 0 Then Return True
        If InStr(Str, "<?add-page-total:") > 0 Then Return True
        If InStr(Str, "<?show-page-total:") > 0 Then Return True
        If InStr(Str, "<?init-page-total:") > 0 Then Return True
        If InStr(Str, "<?namespace:") > 0 Then Return True
        If InStr(Str, "<?apply:") > 0 Then Return True
        If InStr(Str, "<?copy-of:") > 0 Then Return True
        If InStr(Str, "<?call-template:") > 0 Then Return True
        If InStr(Str, "<?template:") > 0 Then Return True  'end new Simple and Conditional Format
        If InStr(Str, "<?import:") > 0 Then Return True    'generic commands - new simple /Conditional Format
        If InStr(Str, "<?include:") > 0 Then Return True   'generic commands - new simple/Conditional Format
        If InStr(Str, "$_XDOCTX") > 0 Then Return True
        Return False
    End Function

    Function isRunningTotal(ByVal code As String)
        Dim found As Boolean
        ' Spaces are removed first so that a code written with spaces after commas or around +
        ' still matches the space-free pattern.
        code = code.Replace(" ", "")
        Dim pattern As String
        ' Matches, case-insensitively, a set_variable of an rt-prefixed name to get_variable of an
        ' rt-prefixed name plus a non-space term. For example
        ' <?xdoxslt:set_variable($_XDOCTX,'rtSum',xdoxslt:get_variable($_XDOCTX,'rtSum')+AMT)?>
        ' matches. The two names are matched separately, so they need not be equal.
        pattern = "<\?xdoxslt:set_variable\(\$_XDOCTX,\'rt\w+\',xdoxslt:get_variable\(\$_XDOCTX,\'rt\w+\'\)\+\S+\)\?>"
        Dim foundStr As System.Text.RegularExpressions.Regex = New System.Text.RegularExpressions.Regex(pattern, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        Dim foundMatch As System.Text.RegularExpressions.Match = foundStr.Match(code)
        found = foundMatch.Success
        isRunningTotal = found
    End Function

End Class
