Imports System.IO
Imports System.Reflection
Imports Microsoft.Win32
Imports TalmeTix
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' The options dialog shows the stored settings, OK stores the edited ones; its
' Properties button opens the runtime properties editor, whose Save writes <work>\config\xdo.cfg.
Public Class OptionDialogTests

    ''' <summary>
    ''' One temporary work directory for the class; it is stored as TB_WORK_DIR, so the editor's
    ''' Save writes config\xdo.cfg beneath it.
    ''' </summary>
    Private Shared ReadOnly work As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

    ''' <summary>
    ''' Runs once, before the test, registering the checkout's tbhome; the upward walk trims only
    ''' the platform's separator.
    ''' </summary>
    Shared Sub New()
        Dim d As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(d, "ReportTemplates.slnx"))
            d = Path.GetDirectoryName(d.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Installer.Installer.register(Path.Combine(d, "tbhome"))
    End Sub

    ' The settings key as the code names it (TBProperty.TBSUBKEY2 is "<add-in key>\Properties").
    Private Shared Function propertiesKey() As String
        ' GetRawConstantValue reads the private Const's value without needing access to it.
        Return GetType(TBProperty).GetField("TBSUBKEY2", BindingFlags.NonPublic Or BindingFlags.Static).GetRawConstantValue()
    End Function

    ''' <summary>
    ''' Tries a property first and falls back to a non-public field, since a control can be declared
    ''' as either.
    ''' </summary>
    Private Shared Function ctl(ByVal f As Object, ByVal name As String) As Object
        Dim p As PropertyInfo = f.GetType().GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance)
        If p IsNot Nothing Then Return p.GetValue(f, Nothing)
        Return f.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
    End Function

    ' Runs act once a visible form of type T is up.
    Private Shared Sub whenShown(Of T As Form)(ByVal act As Action(Of T))
        ' Polls every 200 ms because showDlg blocks the caller; stopping the timer before act
        ' keeps act from running twice while act's own modal dialogs pump ticks.
        Dim timer As New Timer() With {.Interval = 200}
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms
                                       If TypeOf f Is T AndAlso f.Visible Then
                                           timer.Stop()
                                           act(CType(f, T))
                                           Exit Sub
                                       End If
                                   Next
                               End Sub
        timer.Start()
    End Sub

    <Fact>
    Public Sub OptionsShowStoredValuesAndSaveThemWithRuntimeProperties()
        ' Drops the last "\" segment, so "<key>\Properties" gives the add-in key that holds
        ' TB_WORK_DIR.
        Dim addin As String = propertiesKey().Substring(0, propertiesKey().LastIndexOf("\"))
        Registry.CurrentUser.CreateSubKey(addin).SetValue("TB_WORK_DIR", work)
        Dim p As New TBProperty()
        p.UILocale = "en_US"
        ' The stored values the dialog must show: backcompatible mode appears as
        ' RadioButton_ffs_bc, and JavaHome appears in TextBox_javahome.
        p.WordVariablesMode = TBProperty.WVModes.backcompatible
        p.JavaHome = "/opt/java"
        p.save()
        Dim tr As New TelvaNia.XliffTranslator()
        tr.addTranslationAgent(New TelvaNia.FileTranslationAgent())
        tr.setCurrentLocale("en_US")
        Dim dlg As New TBOptionDialog.FormOption()
        dlg.setTranslator(tr)
        Dim shownBc As Boolean, shownHome As String = "", rows As Integer
        whenShown(Of TBOptionDialog.FormOption)(
            Sub(f)
                shownBc = CType(ctl(f, "RadioButton_ffs_bc"), RadioButton).Checked
                shownHome = CType(ctl(f, "TextBox_javahome"), TextBox).Text
                ' Switching to the large-file choice is what the later checks see as NamespaceOnly
                ' and build_word_variables "yes".
                CType(ctl(f, "RadioButton_ffs_large"), RadioButton).Checked = True
                Dim props As Button = ctl(f, "Button_properties")
                ' The button's tab is selected first because PerformClick raises Click only when
                ' the button can be selected, which a control on a hidden tab cannot.
                CType(props.Parent.Parent, TabControl).SelectedTab = props.Parent
                ' This watcher is registered before the click because the click opens the editor
                ' modally and returns only once it is closed.
                whenShown(Of TBPropertyEditor.Form_properties)(
                    Sub(pe)
                        For Each c As Control In CType(ctl(pe, "panel_properties"), Panel).Controls
                            ' Two-item combo boxes take their second item, and text boxes take
                            ' "12"; every control that is not a label counts as one property row.
                            If TypeOf c Is ComboBox AndAlso CType(c, ComboBox).Items.Count = 2 Then CType(c, ComboBox).SelectedIndex = 1
                            If TypeOf c Is TextBox Then c.Text = "12"
                            If TypeOf c IsNot Label Then rows += 1
                        Next
                        CType(ctl(pe, "button_ok"), Button).PerformClick()
                    End Sub)
                props.PerformClick()
                ' Reached only after the editor has closed; clicking OK ends showDlg.
                CType(ctl(f, "Button_ok"), Button).PerformClick()
            End Sub)
        dlg.showDlg()

        Assert.True(shownBc)
        Assert.Equal("/opt/java", shownHome)
        Assert.Equal("yes", Registry.CurrentUser.OpenSubKey(propertiesKey()).GetValue("build_word_variables"))
        Assert.Equal(TBProperty.WVModes.NamespaceOnly, New TBProperty().WordVariablesMode)
        ' The skip file leaves out the "general" category: pdf-compression, pdf-version, rtf-font-size.
        Assert.Equal(3, rows)
        Dim cfg As String = File.ReadAllText(Path.Combine(work, "config", "xdo.cfg"))
        Assert.Contains("<property name=""pdf-compression"">false</property>", cfg)
        Assert.Contains("<property name=""rtf-font-size"">12</property>", cfg)
    End Sub

End Class
