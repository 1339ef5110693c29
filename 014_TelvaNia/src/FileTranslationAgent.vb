' Resolves the path of a locale's XLIFF translation file in the configuration directory, and
' returns it only when the file exists. getXliff asks getConfigFileName for the name, which uses
' an "XMLP_" prefix and a shortened locale when IsServerXliff is set, or a "dn_" prefix and the
' full locale otherwise. A missing file or any runtime error gives an empty string.
Imports System.IO

Public Class FileTranslationAgent
    Implements TranslationAgent

    Private installDir As String
    Public Property IsServerXliff As Boolean = False

    Public Function getConfigFileName(ByVal locale As String) As String
        Dim pathHelper As New TalmeTix.TBPath
        If IsServerXliff Then
            Return pathHelper.getCONFIGPath() & "\" & "XMLP_" & getServerStyleLocale(locale) & ".xlf"
        Else
            Return pathHelper.getCONFIGPath() & "\" & "dn_" & locale & ".xlf"
        End If
    End Function

    Public Sub New()
        installDir = ""
    End Sub

    Public Sub setInstallDir(ByVal iDir As String)
        installDir = iDir
    End Sub

    'Note: File TA always loads from File
    Public Function loadsFromFile() As Boolean Implements TranslationAgent.loadsFromFile
        Dim loadFromFile As Boolean = True
        Return (loadFromFile)
    End Function
    'Note: File TA always loads from File
    Public Function loadsFromURL() As Boolean Implements TranslationAgent.loadsFromURL
        Dim loadFromFile As Boolean = False
        Return (loadFromFile)
    End Function

    Public Function getXliff(ByVal locale As String) As String Implements TranslationAgent.getXliff
        ' Any error jumps to L0, where it is logged and an empty string is returned. This includes
        ' a locale shorter than two characters in server mode, where Substring throws.
        On Error GoTo L0
        Dim fileName As String = getConfigFileName(locale)
        If Not My.Computer.FileSystem.FileExists(fileName) Then
            Return ""
        Else
            Return (fileName)
        End If

L0:
        Logger.log("FileTranslationAgent get xliff error for locale '" & locale & "': " & Err.Description)
        Logger.logError(Err)
        Return ""
    End Function

	Private Function getServerStyleLocale(locale As String) As String
		' Keeps only the first two characters unless they are en, zh or pt. For example, "fr-FR"
		' becomes "fr", giving XMLP_fr.xlf, while "pt-BR" stays whole.
		Dim result As String = locale.Substring(0, 2)
		
		'special case for Chinese, Portuguese, English
		If (result = "en" Or result = "zh" Or result = "pt") Then
			result = locale
		End If
		
		Return result
	End Function
End Class
