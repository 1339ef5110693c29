' Holds the user's settings as raw strings read from one Properties registry subkey and exposes
' them as typed properties. The constructor loads every value, trying HKCU first and HKLM only if
' the HKCU key can't be read. save writes all of them back to HKCU, so saved settings override
' machine defaults on the next load. Boolean properties map to "yes"/"no", or to
' "reports"/"original" or "2.0"/"1.0". Any other stored text, including a missing value, reads as
' False.
Imports System.Xml

Public Class TBProperty

    Private Const TBSUBKEY2 = "Software\Oracle\XML Publisher\Template Builder for Word\Properties"

    Private mDoc As New XmlDocument

    ''' <summary>
    ''' Each backing field holds the registry text unchanged; after loading it can be Nothing or ""
    ''' when no value was stored.
    ''' </summary>
    Private _UILocale As String = ""

    Private _Display_mode As String = ""
    Private _RunLocale As String = ""
    Private _JavaHome As String = ""
    Private _JavaParam As String = ""
    Private _Field_Abbreviated As String = ""
    Private _Table_header_color As String = ""
    Private _Hidden As String = ""
    Private _NTLM As String = ""
    Private _WordVariables As String = ""
    Private _XslVersion As String = ""
    Private _MasterTemplate As String = ""
    Private _BvDefault As String = ""

    ' Word Variables enum. Callers name the same three values differently: All = ALWAYS (every tag
    ' in a variable), NamespaceOnly/large = YES (long tags only), the rest = NO (no variables, so
    ' form field text keeps its length limit).
    Enum WVModes
        ''' <summary>
        ''' Declaration order makes ALWAYS 0, YES 1 and NO 2, and each alias below shares one of
        ''' those numbers. So setting WordVariablesMode to large stores "yes" and reads back as YES.
        ''' </summary>
        ALWAYS
        YES
        NO
        All = ALWAYS
        NamespaceOnly = YES
        large = YES
        None = NO
        backcompatible = NO
        off = NO
        noworkaround = NO
        ExtTemplate = NO
        Word2007 = NO
        FF_VARIABLE_REFERENCE = NO
    End Enum

    Public Property WordVariablesMode() As WVModes
        Get
            ' Only "always" and "yes" are recognised; any other text, including an unset value,
            ' reads as NO.
            If _WordVariables = "always" Then
                Return WVModes.ALWAYS
            ElseIf _WordVariables = "yes" Then
                Return WVModes.YES
            Else
                Return WVModes.NO
            End If
        End Get
        Set(ByVal value As WVModes)
            If value = TBProperty.WVModes.ALWAYS Then
                _WordVariables = "always"
            ElseIf value = TBProperty.WVModes.YES Then
                _WordVariables = "yes"
            Else
                _WordVariables = "no"
            End If
        End Set
    End Property

    Public Property IsNTLM() As Boolean
        Get
            ' Only "yes" counts as true. The setter writes "no" rather than clearing the value, so
            ' after a save the registry holds an explicit choice.
            If _NTLM = "yes" Then
                Return True
            End If
            Return False
        End Get
        Set(ByVal vbool As Boolean)
            If vbool Then
                _NTLM = "yes"
            Else
                _NTLM = "no"
            End If
        End Set
    End Property

    Public Property Hidden() As Boolean
        Get
            If _Hidden = "yes" Then
                Return True
            End If
            Return False
        End Get
        Set(ByVal vbool As Boolean)
            If vbool Then
                _Hidden = "yes"
            Else
                _Hidden = "no"
            End If
        End Set
    End Property

    Public Property TableHeaderColor() As String
        Get
            Return _Table_header_color
        End Get
        Set(ByVal val As String)
            _Table_header_color = val
        End Set
    End Property

    Public Property UILocale() As String
        Get
            Return _UILocale
        End Get
        Set(ByVal val As String)
            _UILocale = val
        End Set
    End Property

    ''' <summary>
    ''' True means the "reports" display mode; "original" and any other text, including an unset
    ''' value, read as False.
    ''' </summary>
    Public Property ChangeDisplay() As Boolean
        Get
            Dim isR As Boolean = False
            If _Display_mode = "reports" Then
                isR = True
            End If
            Return isR
        End Get

        Set(ByVal vbool As Boolean)
            If vbool Then
                _Display_mode = "reports"
            Else
                _Display_mode = "original"
            End If
        End Set
    End Property

    Public Property BvDefault() As Boolean
        Get
            Dim isR As Boolean = False
            If _BvDefault = "yes" Then
                isR = True
            End If
            Return isR
        End Get

        Set(ByVal vbool As Boolean)
            If vbool Then
                _BvDefault = "yes"
            Else
                _BvDefault = "no"
            End If
        End Set
    End Property

    Public Property RunLocale() As String
        Get
            Return _RunLocale
        End Get
        Set(ByVal val As String)
            _RunLocale = val
        End Set
    End Property

    Public Property JavaHome() As String
        Get
            Return _JavaHome
        End Get
        Set(ByVal val As String)
            _JavaHome = val
        End Set
    End Property

    Public Property JavaParameter() As String
        Get
            Return _JavaParam
        End Get
        Set(ByVal val As String)
            _JavaParam = val
        End Set
    End Property

    Public Property Field_Abbreviated() As Boolean
        Get
            Dim isR As Boolean = False
            If _Field_Abbreviated = "yes" Then
                isR = True
            End If
            Return isR
        End Get

        Set(ByVal vbool As Boolean)
            If vbool Then
                _Field_Abbreviated = "yes"
            Else
                _Field_Abbreviated = "no"
            End If
        End Set
    End Property

    ''' <summary>
    ''' True stores "2.0" and False stores "1.0". A stored "1.0", an empty value or any other text
    ''' reads as False.
    ''' </summary>
    Public Property IsXsl20() As Boolean
        Get
            Dim isR As Boolean = False
            If _XslVersion = "2.0" Then
                isR = True
            End If
            Return isR
        End Get

        Set(ByVal vbool As Boolean)
            If vbool Then
                _XslVersion = "2.0"
            Else
                _XslVersion = "1.0"
            End If
        End Set
    End Property

    Public Property MasterTemplate() As String
        Get
            Return _MasterTemplate
        End Get
        Set(ByVal val As String)
            _MasterTemplate = val
        End Set
    End Property

    ''' <summary>
    ''' Settings are loaded only here, so registry changes made later aren't seen until a new
    ''' instance is created.
    ''' </summary>
    Public Sub New()
        setup2()
    End Sub

    Public Sub save()
        save2()
    End Sub

    Public Sub save2()

        ' Every field is written, even ones never changed, so a save also copies values that were
        ' loaded from HKLM into HKCU.
        setRegValue("ui_lang", _UILocale)
        setRegValue("display_mode", _Display_mode)
        setRegValue("java_home", _JavaHome)
        setRegValue("java_parameter", _JavaParam)
        setRegValue("run_lang", _RunLocale)
        setRegValue("abbreviated", _Field_Abbreviated)
        setRegValue("build_table_header_color", _Table_header_color)
        setRegValue("for_each_hidden", _Hidden)
        setRegValue("ntlm", _NTLM)
        setRegValue("build_word_variables", _WordVariables)
        setRegValue("build_xsl_version", _XslVersion)
        setRegValue("run_master_template", _MasterTemplate)
        setRegValue("bvdefault", _BvDefault)

    End Sub

    ''' <summary>
    ''' An exception here stops loading at that point and leaves later fields at their "" defaults.
    ''' getRegValue already catches its own registry errors.
    ''' </summary>
    Private Sub setup2()
        Try

            _UILocale = getRegValue("ui_lang")
            _Display_mode = getRegValue("display_mode")
            _JavaHome = getRegValue("java_home")
            _JavaParam = getRegValue("java_parameter")
            _RunLocale = getRegValue("run_lang")
            _Field_Abbreviated = getRegValue("abbreviated")
            _Table_header_color = getRegValue("build_table_header_color")
            _Hidden = getRegValue("for_each_hidden")
            _NTLM = getRegValue("ntlm")
            _WordVariables = getRegValue("build_word_variables")
            _XslVersion = getRegValue("build_xsl_version")
            _MasterTemplate = getRegValue("run_master_template")
            _BvDefault = getRegValue("bvdefault")

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Reads one value as text. A missing HKCU key makes the read throw, and control falls through
    ''' to HKLM. If the HKCU key exists but lacks the value, the result is Nothing and HKLM isn't
    ''' tried. "" is returned only when both keys fail.
    ''' </summary>
    Private Function getRegValue(key As String)
        Try
            Dim rkClass As Microsoft.Win32.RegistryKey
            rkClass = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(TBSUBKEY2, _
                Microsoft.Win32.RegistryKeyPermissionCheck.Default, _
                System.Security.AccessControl.RegistryRights.ExecuteKey)
            Dim rST As String = rkClass.GetValue(key)
            rkClass.Close()
            Return rST
        Catch exp As Exception
            Try
                Dim rkClass As Microsoft.Win32.RegistryKey
                rkClass = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(TBSUBKEY2, _
                    Microsoft.Win32.RegistryKeyPermissionCheck.Default, _
                    System.Security.AccessControl.RegistryRights.ExecuteKey)
                Dim rST As String = rkClass.GetValue(key)
                rkClass.Close()
                Return rST
            Catch exp2 As Exception
            End Try
        End Try
        Return ""

    End Function

    Private Sub setRegValue(key As String, val As String)
        Try
            ' CreateSubKey opens the key for writing or creates it. A failure to write one value
            ' is ignored, so save2 carries on with the next value.
            Dim regKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(TBSUBKEY2)
            regKey.SetValue(key, val)
            regKey.Close()
        Catch exp As Exception

        End Try
    End Sub
End Class
