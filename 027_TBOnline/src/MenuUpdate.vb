' Keeps the Word add-in's menu in step with the online workflow: initialization, login, report
' load and template load each enable or disable menu controls found by their Tag. On the 2007 path
' no menu is touched; a status value is written to a per-user registry key instead. Every lookup
' starts from the top-level Menu Bar control tagged "XMLP" and searches its children by Tag.
' changeEnabled then marks the Normal template Saved. The constructor must supply the Word
' application, the two caption labels and the 2007 flag before any other call.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop.Word
Imports Microsoft.Win32
Imports TelvaNia

Partial Public Class MenuUpdate
    Public Const mTemplateFileName As String = "Normal.dot"

    ''' <summary>
    ''' Late-bound Word template object, filled on first need by setTemplate and set Saved after
    ''' menu changes.
    ''' </summary>
    Public mTEMPLATE As Object

    Private mOpenButton As CommandBarButton
    Private mSaveButton As CommandBarButton
    Private mPreviewButton As CommandBarButton
    ''' <summary>
    ''' When True, the menu methods write a registry status instead of changing CommandBar controls.
    ''' </summary>
    Public _Is2007 As Boolean
    Private _app As Microsoft.Office.Interop.Word.Application
    Private mReportTrans As String = ""
    Private mTemplateTrans As String = ""

    ''' <summary>
    ''' Last popup found by getXMLPMenu; it is returned again when a later scan finds no XMLP tag,
    ''' and stays Nothing until a scan succeeds.
    ''' </summary>
    Private _xmlpmenu As CommandBarPopup = Nothing

    ''' <summary>
    ''' Finds the Normal template (mTemplateFileName) among Word's loaded templates: the menu
    ''' changes land in it, so callers mark it saved. It stays Nothing when no loaded template
    ''' has that name, or the host has no Templates collection.
    ''' </summary>
    Public Sub setTemplate()
        ' Binding through Object defers the Templates lookup to run time, which is why
        ' MissingMemberException is the exception caught.
        Dim app As Object = _app
        Try
            For Each t As Object In app.Templates
                ' Case-insensitive name match; the first match wins.
                If String.Compare(t.Name, mTemplateFileName, True) = 0 Then
                    mTEMPLATE = t
                    Exit For
                End If
            Next
        Catch ex As MissingMemberException
        End Try
    End Sub

    ''' <summary>
    ''' Sets Enabled on the control and, for a non-empty pCap, its Caption; an empty pCap leaves the
    ''' caption as it is. It then looks up the Normal template if none is held yet and sets it
    ''' Saved.
    ''' </summary>
    Public Sub changeEnabled(ByVal pOb As Object, ByVal pFlg As Boolean, Optional ByVal pCap As String = "")
        If Not pOb Is Nothing Then
            pOb.Enabled = pFlg
        End If
        If Len(pCap) > 0 Then
            pOb.Caption = pCap
        End If

        If mTEMPLATE Is Nothing Then
            setTemplate()
        End If
        If Not mTEMPLATE Is Nothing Then
            mTEMPLATE.Saved = True
        End If
    End Sub

    ''' <summary>
    ''' On 2007 writes status "2". Otherwise it enables browsing, save-data and Publish Template As.
    ''' The caption is set to the report title only when pCaptionflg is True; False leaves the
    ''' caption unchanged.
    ''' </summary>
    Public Sub ReportLoaded(ByVal pReportTitle As String, Optional ByVal pCaptionflg As Boolean = True)
        If _Is2007 Then
            setWorkStatus("2")
        Else
            UpdateMenuForReportLoading()
            changeEnabled(getXMLPMenuSecondPop("XMLP_ONLINE", "tb_o_publish_template_as1"), True)
        End If
        If pCaptionflg Then
            setAppCaption(pReportTitle)
        End If
        If Not mTEMPLATE Is Nothing Then
            mTEMPLATE.Saved = True
        End If
    End Sub


    ''' <summary>
    ''' Enables browsing and save-data; does nothing on 2007.
    ''' </summary>
    Public Sub UpdateMenuForReportLoading()
        If _Is2007 Then Exit Sub
        changeEnabled(getXMLPMenuSecondPop("XMLP_ONLINE", "tb_o_browser1"), True)
        ' Save-data sits one level deeper, inside the popup tagged tb_t_data.
        changeEnabled(getXMLPMenuThirdPop("XMLP_ONLINE", "tb_t_data", "tb_o_savedata1"), True)
    End Sub

    ''' <summary>
    ''' On 2007 writes status "3", otherwise enables Publish Template. The caption then names both
    ''' items, e.g. "Report: Sales  Template: Invoice" when the labels are "Report" and "Template".
    ''' </summary>
    Public Sub TemplateLoaded(ByVal pReportName As String, ByVal pTemplateName As String)

        Dim pSubstring As String
        pSubstring = pTemplateName

        If _Is2007 Then
            setWorkStatus("3")
        Else
            changeEnabled(getXMLPMenuSecondPop("XMLP_ONLINE", "tb_o_publish_template1"), True)
        End If
        setAppCaption(pReportName, pSubstring)
        If Not mTEMPLATE Is Nothing Then
            mTEMPLATE.Saved = True
        End If
    End Sub



    ''' <summary>
    ''' Scans Menu Bar controls from 1 to Count, because CommandBar collections are 1-based. It
    ''' caches and returns the first one tagged "XMLP"; with no match it returns the popup cached by
    ''' an earlier call, or Nothing.
    ''' </summary>
    Public Function getXMLPMenu() As CommandBarPopup
        Dim iPop As CommandBarPopup
        Dim i As Integer

        For i = 1 To _app.CommandBars("Menu Bar").Controls.Count
            iPop = _app.CommandBars("Menu Bar").Controls(i)
            If iPop.Tag = "XMLP" Then
                _xmlpmenu = _app.CommandBars("Menu Bar").Controls(i)
                Return iPop
            End If
        Next
        Return _xmlpmenu
    End Function

    ''' <summary>
    ''' Returns the direct child of the XMLP menu whose Tag equals pstr, or Nothing.
    ''' </summary>
    Public Function getXMLPMenuFirstPop(ByVal pstr As String) As CommandBarPopup
        Dim bmenu As CommandBarPopup
        bmenu = getXMLPMenu()
        Dim iPop As CommandBarPopup
        Dim i As Integer

        For i = 1 To bmenu.Controls.Count
            iPop = bmenu.Controls(i)
            If iPop.Tag = pstr Then
                Return iPop
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Returns the direct child of the XMLP menu tagged pStr2, typed Object so that either a button
    ''' or a popup can come back and be late-bound by changeEnabled.
    ''' </summary>
    Public Function getXMLPMenuSecondPop(ByVal pStr1 As String, ByVal pStr2 As String) As Object
        Dim bmenu As CommandBarPopup
        bmenu = getXMLPMenu()
        Dim iPop As Object
        Dim i As Integer

        For i = 1 To bmenu.Controls.Count
            iPop = bmenu.Controls(i)
            If iPop.Tag = pStr2 Then
                Return iPop
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Two-level lookup: first the XMLP child tagged pStr2, then the item tagged pStr3 inside its
    ''' Controls; Nothing if either level misses.
    ''' </summary>
    Public Function getXMLPMenuThirdPop(ByVal pStr1 As String, ByVal pStr2 As String, ByVal pStr3 As String) As Object
        Dim bmenu As CommandBarPopup
        bmenu = getXMLPMenu()
        Dim iPop2 As Object = Nothing
        Dim iPop As Object
        Dim i As Integer

        Dim iPop3 As Object
        Dim j As Integer

        For i = 1 To bmenu.Controls.Count
            iPop = bmenu.Controls(i)
            If iPop.Tag = pStr2 Then
                iPop2 = iPop
                Exit For
            End If
        Next
        If iPop2 Is Nothing Then
            Return Nothing
        End If
        For j = 1 To iPop2.Controls.Count
            iPop3 = iPop2.Controls.Item(j)
            If iPop3.Tag = pStr3 Then
                Return iPop3
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Sets the logged-out state: login enabled, and logout, browsing, save-data and both publish
    ''' items disabled; on 2007 it writes status "0" instead. Errors are logged and not rethrown.
    ''' </summary>
    Public Sub initializeMenu()
        Try
            Logger.log("initializeMenu start")
            Logger.log("_Is2007: " & _Is2007.ToString())
            If _Is2007 Then
                setWorkStatus("0")
            Else
                changeEnabled(getXMLPMenuSecondPop("XMLP_ONLINE", "tb_o_login1"), True)
                changeEnabled(getXMLPMenuSecondPop("XMLP_ONLINE", "tb_o_logout1"), False)
                initializeMenuReport()
                initializeMenuTemplate()
            End If
            If Not mTEMPLATE Is Nothing Then
                mTEMPLATE.Saved = True
            End If
            Logger.log("initializeMenu end")
        Catch ex As Exception
            Logger.log("initializeMenu: " & ex.Message)
        End Try
    End Sub

    Public Sub initializeMenuReport()
        If _Is2007 Then
            Exit Sub
        End If
        changeEnabled(getXMLPMenuSecondPop("XMLP_ONLINE", "tb_o_browser1"), False)
        changeEnabled(getXMLPMenuThirdPop("XMLP_ONLINE", "tb_t_data", "tb_o_savedata1"), False)
    End Sub

    Public Sub initializeMenuTemplate()
        If _Is2007 Then
            Exit Sub
        End If
        changeEnabled(getXMLPMenuSecondPop("XMLP_ONLINE", "tb_o_publish_template1"), False)
        changeEnabled(getXMLPMenuSecondPop("XMLP_ONLINE", "tb_o_publish_template_as1"), False)
    End Sub

    ''' <summary>
    ''' After login: status "1" on 2007. Otherwise it swaps login and logout and enables browsing,
    ''' while the publish items keep their state until a report or template loads.
    ''' </summary>
    Public Sub afterLoginMenu()
        If _Is2007 Then
            setWorkStatus("1")
        Else
            changeEnabled(getXMLPMenuSecondPop("XMLP_ONLINE", "tb_o_login1"), False)
            changeEnabled(getXMLPMenuSecondPop("XMLP_ONLINE", "tb_o_logout1"), True)
            changeEnabled(getXMLPMenuSecondPop("XMLP_ONLINE", "tb_o_browser1"), True)
        End If
    End Sub

    ''' <summary>
    ''' Builds the Word title bar from the translated labels given to the constructor; two spaces
    ''' separate the report part from the template part.
    ''' </summary>
    Public Sub setAppCaption(ByVal pReportName As String, Optional ByVal pTemplateName As String = "")
        If pTemplateName.Length > 0 Then
            _app.Caption = mReportTrans & ": " & pReportName & "  " & mTemplateTrans & ": " & pTemplateName
        Else
            _app.Caption = mReportTrans & ": " & pReportName
        End If
    End Sub

    ''' <summary>
    ''' Writes pValue as ONLINE_STATUS under the current user's add-in key, opened writable. If the
    ''' key is absent, OpenSubKey returns Nothing and the resulting exception is only logged.
    ''' </summary>
    Public Function setWorkStatus(ByVal pValue As String) As Long
        Try
            Logger.log("setWorkStatus start")
            Dim tbsubkey As String = "Software\Oracle\XML Publisher\Template Builder for Word"
            Dim usrReg As RegistryKey = Global.Microsoft.Win32.Registry.CurrentUser.OpenSubKey(tbsubkey, True)
            usrReg.SetValue("ONLINE_STATUS", pValue)
            usrReg.Close()
            Logger.log("setWorkStatus end")
        Catch e As Exception
            Logger.log(e.Message)
        End Try
    End Function

    ''' <summary>
    ''' reporttrans and templatetrans are the labels that setAppCaption puts before the report and
    ''' template names.
    ''' </summary>
    Public Sub New(ByRef app As Object, ByVal reporttrans As String, ByVal templatetrans As String, ByVal is2007 As Boolean)
        _app = app
        mReportTrans = reporttrans
        mTemplateTrans = templatetrans
        _Is2007 = is2007
    End Sub
End Class
