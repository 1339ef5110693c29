Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports System.Xml.Linq
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop.Excel
Imports SELNORIAAddIn
Imports Xunit

' The Excel add-in as the host loads it: ThisAddIn gets the Excel stand-in, the ribbon's callbacks
' are called by id, and the "Cell" right-click menu it builds is used. Dialogs are answered from a timer.
Public Class RibbonTests
    Implements IDisposable, IRibbonUI

    Private ReadOnly _excel As New ApplicationClass()
    Private ReadOnly _dir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly _data As String = Path.Combine(_dir, "data.xml")
    Private ReadOnly _ribbon As SELNORIARibbon
    ''' <summary>
    ''' Counts the add-in's calls to Invalidate on the ribbon this class supplies.
    ''' </summary>
    Private _invalidated As Integer

    ''' <summary>
    ''' A minimal ribbon control that carries only an id. The add-in's callbacks decide what to do
    ''' from the id.
    ''' </summary>
    Private Class Ctl
        Implements IRibbonControl
        Private ReadOnly _id As String
        Public Sub New(ByVal id As String)
            _id = id
        End Sub
        Public ReadOnly Property Id As String Implements IRibbonControl.Id
            Get
                Return _id
            End Get
        End Property
        Public ReadOnly Property Context As Object Implements IRibbonControl.Context
            Get
                Return Nothing
            End Get
        End Property
        Public ReadOnly Property Tag As String Implements IRibbonControl.Tag
            Get
                Return ""
            End Get
        End Property
    End Class

    Public Sub New()
        Dim repo As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(repo, "ReportTemplates.slnx"))
            repo = Path.GetDirectoryName(repo.TrimEnd("/"c))
        Loop
        Installer.Installer.register(Path.Combine(repo, "tbhome"))
        Directory.CreateDirectory(_dir)
        File.WriteAllText(_data, "<DATA><ROW><NAME>Apple</NAME><AMOUNT>10</AMOUNT></ROW></DATA>")
        _excel.Workbooks.Add()
        Dim addIn As New ThisAddIn()
        ' The order is that of loading by the host: Startup with the application, then the ribbon
        ' object, then Ribbon_Load. This class is passed as the ribbon UI, so invalidations are
        ' counted.
        addIn.Startup(_excel)
        _ribbon = addIn.CreateRibbonExtensibilityObject()
        _ribbon.Ribbon_Load(Me)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _excel.Quit()
    End Sub

    Public Sub Invalidate() Implements IRibbonUI.Invalidate
        _invalidated += 1
    End Sub

    Public Sub InvalidateControl(ByVal ControlID As String) Implements IRibbonUI.InvalidateControl
    End Sub

    ''' <summary>
    ''' Searches the type and each of its base types in turn, because GetField does not return
    ''' private fields declared in a base class.
    ''' </summary>
    Private Shared Function field(ByVal o As Object, ByVal name As String) As Object
        Dim t As Type = o.GetType()
        Do Until t Is Nothing
            Dim f As FieldInfo = t.GetField(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance)
            If f IsNot Nothing Then Return f.GetValue(o)
            t = t.BaseType
        Loop
        Throw New MissingFieldException(name)
    End Function

    ''' <summary>Runs the action; answer gets each visible form until it returns True (forms left open after 30 s are closed).</summary>
    Private Shared Sub run(ByVal action As Action, ByVal answer As Func(Of Form, Boolean))
        Dim done As Boolean = False
        Dim ticks As Integer = 0
        ' Each tick takes 250 ms, so 120 ticks make the 30 seconds after which visible forms are
        ' closed.
        Dim t As New Timer With {.Interval = 250}
        AddHandler t.Tick, Sub()
                               ticks += 1
                               ' The open forms are copied to a list first, because closing a form
                               ' changes Application.OpenForms.
                               For Each f As Form In System.Windows.Forms.Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Visible).ToList()
                                   If ticks > 120 Then
                                       f.Close()
                                   ElseIf Not done Then
                                       ' Once answer returns True, later forms are not passed to
                                       ' it; done stays True.
                                       done = answer(f)
                                   End If
                               Next
                           End Sub
        t.Start()
        Try
            action()
        Finally
            t.Stop()
        End Try
        ' Fails when no form was ever answered.
        Assert.True(done)
    End Sub

    Private Sub loadData()
        run(Sub() _ribbon.RunSELNORIA(New Ctl("tb_d_loadxml")),
            Function(f)
                ' The file dialog is found by its form type name. The path is typed into the
                ' dialog's file name box and its open button is clicked, as a user would do.
                If f.GetType().Name <> "DialogForm" Then Return False
                Dim dialog As Object = field(f, "owner")
                CType(field(dialog, "fileNameComboBox"), ComboBox).Text = _data
                CType(field(dialog, "openSaveButton"), Button).PerformClick()
                Return True
            End Function)
    End Sub

    <Fact>
    Public Sub RibbonShowsEnglishLabelsAndEnablesDataButtonsOnceDataIsLoaded()
        Dim ui As XElement = XElement.Parse(_ribbon.GetCustomUI("Microsoft.Excel.Workbook"))
        Dim ids As List(Of String) = ui.Descendants().Where(Function(e) e.Attribute("getLabel") IsNot Nothing).Select(Function(e) e.Attribute("id").Value).ToList()
        ' Exactly 22 ribbon elements get their labels from the callback.
        Assert.Equal(22, ids.Count)
        ' A label that is empty or starts with "menu2007" is a key with no translation.
        Assert.DoesNotContain(ids, Function(id) _ribbon.TBGetLabel(New Ctl(id)) = "" OrElse _ribbon.TBGetLabel(New Ctl(id)).StartsWith("menu2007"))
        Assert.Equal("Field", _ribbon.TBGetLabel(New Ctl("tb_i_field")))
        Assert.True(_ribbon.TBGetEnabled(New Ctl("tb_o_login")))
        ' Login is available at once, but inserting a field is disabled until data is loaded.
        Assert.False(_ribbon.TBGetEnabled(New Ctl("tb_i_field")))

        loadData()
        Assert.True(_ribbon.TBGetEnabled(New Ctl("tb_i_field")))
        Assert.True(_ribbon.TBGetEnabled(New Ctl("tb_p_excel")))
        Assert.False(_ribbon.TBGetEnabled(New Ctl("tb_o_logout")))
        Dim before As Integer = _invalidated
        ' Adding a workbook makes the add-in invalidate the ribbon exactly once.
        _excel.Workbooks.Add()
        Assert.Equal(before + 1, _invalidated)
    End Sub

    <Fact>
    Public Sub CellMenuEditsTheFieldAtTheSelection()
        loadData()
        Dim sheet As Worksheet = _excel.ActiveSheet
        sheet.Range("B7").Select()
        Dim eo As New MelmeVio.SELNORIAExcelObject()
        eo.createBlankTemplate()
        eo.setCell("NAME", "<?NAME?>")
        sheet.Range("B7").Select()
        ' The add-in's popup is the first control of the "Cell" right-click menu. Its first item
        ' edits the field at the selection.
        Dim popup As CommandBarPopup = _excel.CommandBars("Cell").Controls(1)
        Assert.Equal("tb_r_edit_ff1", popup.Controls(1).Tag)
        run(Sub() popup.Controls(1).Execute(),
            Function(f)
                If Not TypeOf f Is SELNORIAEditField.Form_simple Then Return False
                Dim d As SELNORIAEditField.Form_simple = f
                Assert.Equal("<?NAME?>", d.code1)
                d.code1 = "<?NAME?> (<?AMOUNT?>)"
                CType(field(d, "button_ok"), Button).PerformClick()
                Return True
            End Function)
        ' A fresh object reads the changed tag back from the workbook.
        Assert.Equal("<?NAME?> (<?AMOUNT?>)", New MelmeVio.SELNORIAExcelObject().getSELNORIAFields()(0).tag)
    End Sub
End Class
