Imports System.IO
Imports System.Reflection
Imports Xunit
Imports TBEditFF

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' The Word starters as the add-in's handler runs them (setDataPath, setbvFile, startModule) against
' the Word stand-in; each dialog is driven from a timer as the user would, then closed.
Public Class StarterTests

    ''' <summary>
    ''' Shared Word application created once by the shared constructor; every test works on its
    ''' Documents and Selection, which is why the assembly attribute above runs the tests one at a
    ''' time.
    ''' </summary>
    Private Shared ReadOnly app As Object
    Private Shared ReadOnly data As String

    ''' <summary>
    ''' Runs once before any test: finds the folder holding ReportTemplates.slnx, registers its
    ''' tbhome folder, writes the sample XML to a fresh temp file and starts the Word application
    ''' that all the helpers use.
    ''' </summary>
    Shared Sub New()
        Dim d As String = AppDomain.CurrentDomain.BaseDirectory
        ' Climbs one directory per pass. The trailing separator is trimmed first, because
        ' GetDirectoryName of "/a/b/" returns "/a/b" itself, while on "/a/b" it returns the parent
        ' "/a".
        Do Until File.Exists(Path.Combine(d, "ReportTemplates.slnx"))
            d = Path.GetDirectoryName(d.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        ' Registration happens before any starter is created, so the starters in the tests below
        ' find tbhome.
        Installer.Installer.register(Path.Combine(d, "tbhome"))
        data = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() & ".xml")
        ' Two ROW records, Ann in DEPT A with AMT 10 and Bob in DEPT B with AMT 20; the tests pick
        ' NAME, DEPT and AMT from this tree, compare AMT with 15 and DEPT with 'A'.
        File.WriteAllText(data, "<ROWSET><ROW><NAME>Ann</NAME><DEPT>A</DEPT><AMT>10</AMT></ROW><ROW><NAME>Bob</NAME><DEPT>B</DEPT><AMT>20</AMT></ROW></ROWSET>")
        app = New Microsoft.Office.Interop.Word.Application()
    End Sub

    ' A new document holding text, with the selection over [s, e).
    Private Shared Function newDoc(ByVal text As String, ByVal s As Integer, ByVal e As Integer) As Object
        ' The added document becomes the active one, which the starters and tags() work on; after
        ' the text is inserted the selection is set in character positions, so newDoc("Total: ",
        ' 7, 7) leaves the insertion point just after the seven characters.
        Dim doc As Object = app.Documents.Add()
        doc.Range().InsertBefore(text)
        app.Selection.SetRange(s, e)
        Return doc
    End Function

    ' A text form field with tag and display text at the end of the document.
    Private Shared Function addField(ByVal doc As Object, ByVal tag As String, ByVal text As String) As Object
        ' End - 1 is the position just before the document's final paragraph mark; on an empty
        ' document End is 1, so p is 0. Each call therefore appends after the fields added before
        ' it.
        Dim p As Integer = doc.Range().End - 1
        Dim f As Object = doc.FormFields.Add(doc.Range(p, p), 70)
        ' The tag goes into StatusText, and tags() reports it back for this field, as the edit
        ' tests rely on.
        f.StatusText = tag
        f.TextInput.EditType(Type:=0, Default:=text, Format:="")
        Return f
    End Function

    ' The tags of all form fields in document order (Word variables decoded); texts gives their display texts.
    Private Shared Function tags() As String()
        ' Take(Length - 1) drops the final entry of the returned array, so the result holds the
        ' entries before it; if the array were empty, Length - 1 would be -1 and Take would return
        ' nothing.
        Dim a As String() = New TBRTFTemplate.TBWordObjects().getFormFieldValueArr(True)
        Return a.Take(a.Length - 1).ToArray()
    End Function

    ''' <summary>
    ''' Word's FormFields collection is 1-based, so the loop runs from 1 to Count and yields each
    ''' field's default text, the display text, in document order.
    ''' </summary>
    Private Shared Function texts(ByVal doc As Object) As String()
        Dim l As New List(Of String)
        For i As Integer = 1 To doc.FormFields.Count
            l.Add(doc.FormFields(i).TextInput.Default)
        Next
        Return l.ToArray()
    End Function

    ''' <summary>
    ''' Tries a property first (public or not, instance), then a field. Private fields declared in a
    ''' base class are not returned by GetField on the derived type, so the loop climbs BaseType
    ''' until one declares the name. If no type has it, ty ends up Nothing and the call throws.
    ''' </summary>
    Private Shared Function ctl(Of T)(ByVal f As Object, ByVal name As String) As T
        Dim fl As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance
        Dim p As PropertyInfo = f.GetType().GetProperty(name, fl)
        If p IsNot Nothing Then Return CType(p.GetValue(f, Nothing), T)
        Dim ty As Type = f.GetType()
        Do While ty.GetField(name, fl) Is Nothing
            ty = ty.BaseType
        Loop
        Return CType(ty.GetField(name, fl).GetValue(f), T)
    End Function

    ' Drops a data tree node on one of the chart or crosstab dialog's panels, as a drag would.
    Private Shared Sub dropOn(ByVal dlg As Form, ByVal field As String, ByVal panel As String)
        ' The node is found by its original data name and wrapped in a DataObject with Copy as
        ' both allowed and chosen effect. The dialog's private Panel_DragDrop is then invoked with
        ' the named panel as sender, the same way a real drop event would arrive.
        Dim node As TreeNode = findNode(ctl(Of TreeView)(dlg, "TreeView_all").Nodes, field)
        Dim e As New DragEventArgs(New DataObject(node), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)
        dlg.GetType().GetMethod("Panel_DragDrop", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(dlg, New Object() {ctl(Of Control)(dlg, panel), e})
    End Sub

    Private Shared Sub pick(ByVal cb As ComboBox, ByVal text As String)
        ' Selects the first item whose ToString equals text exactly; if no item matches, First
        ' throws InvalidOperationException and the test fails at this point.
        cb.SelectedIndex = Enumerable.Range(0, cb.Items.Count).First(Function(i) cb.Items(i).ToString() = text)
    End Sub

    ''' <summary>
    ''' Depth-first, parent before children. Nodes are matched on TreeNodeItem.OriginalName in the
    ''' Tag, not on node text, because the tree may show names in another form (AMT is shown as
    ''' "Amt"). Returns the first match, or Nothing when none is found.
    ''' </summary>
    Private Shared Function findNode(ByVal nodes As TreeNodeCollection, ByVal text As String) As TreeNode
        For Each n As TreeNode In nodes
            If CType(n.Tag, TalmeTix.TreeNodeItem).OriginalName = text Then Return n
            Dim c As TreeNode = findNode(n.Nodes, text)
            If c IsNot Nothing Then Return c
        Next
        Return Nothing
    End Function

    ' Runs start; once a form of type TF is up, act plays the user's part, and the form is closed.
    Private Shared Function drive(Of TF As Form)(ByVal act As Action(Of TF), ByVal start As Func(Of Integer)) As Integer
        ' start runs on this thread and blocks in the dialog's modal loop; that loop pumps the
        ' WinForms timer, so the tick handler can find the dialog every 100 ms and play the user's
        ' part while start is still waiting.
        Dim tries As Integer = 0
        Dim timer As New Timer() With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   Dim f As TF = Application.OpenForms.OfType(Of TF)().FirstOrDefault(Function(x) x.Visible)
                                   tries += 1
                                   If f Is Nothing Then
                                       ' After more than 100 empty ticks, about 10 s, the timer
                                       ' stops looking; from then on nothing here closes a form
                                       ' that start might still be waiting on.
                                       If tries > 100 Then timer.Stop()
                                       Return
                                   End If
                                   ' The timer is stopped before act runs, so that a nested
                                   ' message loop inside act (a button that opens another dialog)
                                   ' cannot make this handler fire again for the same form.
                                   timer.Stop()
                                   Try
                                       act(f)
                                   Finally
                                       ' Only a form that act left open is closed, which lets
                                       ' start return; a form act already dismissed with OK or
                                       ' Close is left alone.
                                       If f.Visible Then f.Close()
                                   End Try
                               End Sub
        timer.Start()
        Try
            Return start()
        Finally
            ' Also stops the timer when start returns or throws before the form ever appeared, so
            ' no handler is left to fire during a later test.
            timer.Stop()
        End Try
    End Function

    ''' <summary>
    ''' Wraps act so the dialog's private button_ok is clicked after the settings are made; the form
    ''' is then no longer visible, and drive does not close it again.
    ''' </summary>
    Private Shared Function ok(Of TF As Form)(ByVal act As Action(Of TF)) As Action(Of TF)
        Return Sub(f)
                   act(f)
                   ctl(Of Button)(f, "button_ok").PerformClick()
               End Sub
    End Function

    ' Two fields from the data tree, one as a sum, go in one after the other at the selection.
    <Fact>
    Public Sub InsertFieldPutsTheChosenFieldsAtTheSelection()
        ' "Total: " is seven characters long, so the insertion point sits at 7, which is where the
        ' last assertion expects the first field to start.
        Dim doc As Object = newDoc("Total: ", 7, 7)
        Dim s As New TBStarter.FieldCreater()
        s.setDataPath(data)
        s.setbvFile("")
        drive(Of TBFieldCreater.FieldCreaterDialog)(
            Sub(f)
                Dim tv As TreeView = ctl(Of TreeView)(f, "treeView_data")
                tv.SelectedNode = findNode(tv.Nodes, "AMT")
                ' AMT with the Sum function is inserted as <?sum(AMT)?>; for NAME the function box
                ' is reset to index 0 first, which gives the plain <?NAME?> tag.
                pick(ctl(Of ComboBox)(f, "comboBox_function"), "Sum")
                ctl(Of Button)(f, "button_insert").PerformClick()
                tv.SelectedNode = findNode(tv.Nodes, "NAME")
                ctl(Of ComboBox)(f, "comboBox_function").SelectedIndex = 0
                ctl(Of Button)(f, "button_insert").PerformClick()
                ctl(Of Button)(f, "button_close").PerformClick()
            End Sub, AddressOf s.startModule)
        ' The tags come out in insertion order, because the second insert goes in after the field
        ' the first insert put at the selection.
        Assert.Equal({"<?sum(AMT)?>", "<?NAME?>"}, tags())
        ' the tree shows the names in the "reports" display mode, as the text to display
        Assert.Equal({"Amt", "Name"}, texts(doc))
        Assert.Equal(7, doc.FormFields(1).Range.Start)
    End Sub

    ' Start and end fields around the selected text, with a page break before the end.
    <Fact>
    Public Sub RepeatingGroupPutsStartAndEndAroundTheSelection()
        ' The range 0 to 8 covers the whole of "Row text", which is eight characters, so the start
        ' and end fields go around all of it.
        Dim doc As Object = newDoc("Row text", 0, 8)
        Dim s As New TBStarter.InsertForEach()
        s.setDataPath(data)
        s.setbvFile("")
        Dim r As Integer = drive(Of Form_edit_foreach6)(ok(Of Form_edit_foreach6)(
            Sub(f)
                pick(ctl(Of ComboBox)(f, "ComboBox_fullpath"), "ROW")
                ' Break entry 1 adds the split-by-page-break field between the selected text and
                ' the end field, as the assertions check.
                ctl(Of ComboBox)(f, "ComboBox_break").SelectedIndex = 1
            End Sub), AddressOf s.startModule)
        Assert.Equal(0, r)
        Assert.Equal({"<?for-each:ROW?>", "<?split-by-page-break:?>", "<?end for-each?>"}, tags())
        Assert.Equal({"for-each", "page break", "end"}, texts(doc))
        ' The text between the end of the first field and the start of the second is exactly the
        ' original selection, so the loop start is before it and the page break directly after it.
        Assert.Equal("Row text", doc.Range(doc.FormFields(1).Range.End, doc.FormFields(2).Range.Start).Text)
    End Sub

    ' A conditional format field goes in at the insertion point.
    <Fact>
    Public Sub ConditionalFormatInsertsTheIfField()
        ' The insertion point is at position 1, just after "x", with no text selected.
        Dim doc As Object = newDoc("x", 1, 1)
        Dim s As New TBStarter.ConditionalFormat()
        s.setDataPath(data)
        s.setbvFile("")
        drive(Of Form_conditional_format)(ok(Of Form_conditional_format)(
            Sub(f)
                pick(ctl(Of ComboBox)(f, "ComboBox_data_field"), "AMT")
                ctl(Of ComboBox)(f, "ComboBox_condition_value1").Text = "15"
                ' With "15" as the value, condition entry 3 renders as the > comparison of
                ' number(AMT) shown in the assertion below.
                ctl(Of ComboBox)(f, "ComboBox_condition1").SelectedIndex = 3
            End Sub), AddressOf s.startModule)
        Assert.Equal({"<?if:number(AMT)>15?><?attribute@incontext:color;'red'?><?end if?>"}, tags())
        Assert.Equal({"C "}, texts(doc))
    End Sub

    ' A conditional region's start and end fields around the selected text.
    <Fact>
    Public Sub ConditionalRegionPutsIfAndEndIfAroundTheSelection()
        ' 0 to 11 selects all of "Dept A only", which is eleven characters.
        Dim doc As Object = newDoc("Dept A only", 0, 11)
        Dim s As New TBStarter.InsertConditionalSection()
        s.setDataPath(data)
        drive(Of Form_conditional_section)(ok(Of Form_conditional_section)(
            Sub(f)
                pick(ctl(Of ComboBox)(f, "ComboBox_data_field"), "DEPT")
                ctl(Of ComboBox)(f, "ComboBox_condition").SelectedIndex = 1
                ctl(Of ComboBox)(f, "ComboBox_type").SelectedIndex = 0
                ctl(Of ComboBox)(f, "ComboBox_condition_value").Text = "A"
            End Sub), AddressOf s.startModule)
        ' The value A is compared as a quoted string, DEPT='A', and the condition comes out as one
        ' start field and one end field.
        Assert.Equal({"<?if:DEPT='A'?>", "<?end if?>"}, tags())
        Assert.Equal({"C ", "EC"}, texts(doc))
        Assert.Equal("Dept A only", doc.Range(doc.FormFields(1).Range.End, doc.FormFields(2).Range.Start).Text)
    End Sub

    ' Every data field, in a loop over the repeating element.
    <Fact>
    Public Sub InsertAllFieldsLaysOutEveryField()
        ' No dialog is driven here: startModule is called directly and is expected to return on
        ' its own.
        newDoc("", 0, 0)
        Dim s As New TBStarter.AllFields()
        s.setDataPath(data)
        s.setbvFile("")
        s.startModule()
        Dim t As String() = tags()
        Assert.Contains("<?for-each:ROW?>", t)
        ' Only the three field tags are kept, in order, so the check holds whatever other tags the
        ' layout puts around them inside the loop.
        Assert.Equal({"<?NAME?>", "<?DEPT?>", "<?AMT?>"}, t.Where(Function(x) x = "<?NAME?>" Or x = "<?DEPT?>" Or x = "<?AMT?>").ToArray())
    End Sub

    ' A plain field opens the field editor; OK writes the new tag back to that field, also
    ' when it stands at the start of the document.
    <Fact>
    Public Sub EditFieldWritesTheEditedTagBack()
        Dim doc As Object = newDoc("", 0, 0)
        addField(doc, "<?AMT?>", "AMT")
        addField(doc, "<?NAME?>", "NAME")
        ' The first field stands at position 0, the start of the document, the case the comment on
        ' this test singles out.
        doc.FormFields(1).Select()
        Dim s As New TBStarter.EditStarter()
        s.setDataPath(data)
        s.setbvFile("")
        Dim r As Integer = drive(Of Form_edit_formfield)(ok(Of Form_edit_formfield)(
            Sub(f) pick(ctl(Of ComboBox)(f, "ComboBox_function"), "Sum")), AddressOf s.startModule)
        Assert.Equal(0, r)
        ' Only the selected field's tag changes, from <?AMT?> to <?sum(AMT)?>; the second field
        ' keeps <?NAME?>.
        Assert.Equal({"<?sum(AMT)?>", "<?NAME?>"}, tags())
    End Sub

    ' EditStarter chooses the editor from the selected field's tag.
    <Theory>
    <InlineData("<?AMT?>", "", "Form_edit_formfield")>
    <InlineData("<?for-each:ROW?>", "<?end for-each?>", "Form_edit_foreach6")>
    <InlineData("<?xdoxslt:set_variable($_XDOCTX, 'RT1', xdoxslt:get_variable($_XDOCTX, 'RT1') + AMT)?>", "", "Form_running_total")>
    <InlineData("<?if:DEPT='A'?>", "<?end if?>", "Form_conditional_section")>
    <InlineData("<?if:number(AMT)>15?><?attribute@incontext:color;'red'?><?end if?>", "", "Form_conditional_format")>
    <InlineData("<?split-by-page-break:?>", "", "Form_simple")>
    Public Sub EditStarterChoosesTheEditorForTheTag(ByVal tag As String, ByVal endTag As String, ByVal editor As String)
        Dim doc As Object = newDoc("", 0, 0)
        addField(doc, tag, "F")
        ' Block tags get their closing field right after the opening one; single tags stand alone.
        If endTag <> "" Then addField(doc, endTag, "E")
        doc.FormFields(1).Select()
        Dim s As New TBStarter.EditStarter()
        s.setDataPath(data)
        Dim opened As String = ""
        ' drive(Of Form) takes whatever visible form comes up first and records only its type
        ' name. The editor is then closed without OK, and the assertions expect a return value of
        ' 1 and the tag unchanged.
        Dim r As Integer = drive(Of Form)(Sub(f) opened = f.GetType().Name, AddressOf s.startModule)
        Assert.Equal(editor, opened)
        Assert.Equal(1, r)
        Assert.Equal(tag, tags()(0))
    End Sub

    ' The browser lists the fields; a double-click selects one and, through the event the
    ' handler hooks after startModule, opens its editor.
    <Fact>
    Public Sub FieldBrowserListsFieldsAndDoubleClickReachesTheEditor()
        Dim doc As Object = newDoc("", 0, 0)
        addField(doc, "<?NAME?>", "NAME")
        addField(doc, "<?AMT?>", "AMT")
        Dim fb As New TBStarter.FieldBrowser()
        ' The browser is modeless, so startModule returns while its form stays open; the handler
        ' is attached to _FBlistDoubleClicked only after that.
        fb.startModule()
        Dim selectedAt As Integer = -1
        AddHandler fb._FBObject._FBlistDoubleClicked,
            Sub()
                ' The selection start is read when the event fires, which shows that the
                ' double-click had already selected the second field before the event was raised.
                selectedAt = app.Selection.Start
                Dim es As New TBStarter.EditStarter()
                es.setDataPath(data)
                drive(Of Form_edit_formfield)(ok(Of Form_edit_formfield)(
                    Sub(f) pick(ctl(Of ComboBox)(f, "ComboBox_function"), "Count")), AddressOf es.startModule)
            End Sub
        Try
            ' Pending messages are pumped once, before the list is read.
            Application.DoEvents()
            Dim lv As ListView = ctl(Of ListView)(fb._FBObject, "listView_fields")
            ' Each list item carries the display text in its first subitem and the tag in its
            ' second, in document order.
            Assert.Equal({"NAME|<?NAME?>", "AMT|<?AMT?>"}, lv.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(0).Text & "|" & i.SubItems(1).Text).ToArray())
            lv.Items(1).Selected = True
            ' The private DoubleClick handler is invoked directly, with the second item already
            ' selected, instead of simulating mouse input.
            fb._FBObject.GetType().GetMethod("listView_fields_DoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(fb._FBObject, New Object() {lv, EventArgs.Empty})
            Assert.Equal(doc.FormFields(2).Range.Start, selectedAt)
            Assert.Equal({"<?NAME?>", "<?count(AMT)?>"}, tags())
            ' After the edit, the list row shows the new tag too, not only the document.
            Assert.Equal("<?count(AMT)?>", lv.Items(1).SubItems(1).Text)
        Finally
            ' The browser form is closed even when an assertion fails, so a later test does not
            ' find it among the open forms.
            fb._FBObject.Close()
        End Try
    End Sub

    ' The wizard's pages in turn (layout, loop element, fields); Finish on the fields page builds the table.
    <Fact>
    Public Sub TableWizardBuildsTheTableFromItsPages()
        Dim doc As Object = newDoc("", 0, 0)
        Dim s As New TBStarter.TableWizard()
        s.setDataPath(data)
        s.setbvFile("")
        Dim pages As New List(Of String)
        Dim timer As New Timer() With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                ' Each tick answers whichever wizard page is visible at that moment and records
                ' its type name.
                Dim f As TBTableWizard.ParentForm = Application.OpenForms.OfType(Of TBTableWizard.ParentForm)().FirstOrDefault(Function(x) x.Visible)
                If f Is Nothing Then Return
                pages.Add(f.GetType().Name)
                ' After more than eight pages the wizard is closed, so that a page loop cannot
                ' keep startModule from returning; the page assertion then fails.
                If pages.Count > 8 Then
                    f.Close()
                ElseIf TypeOf f Is TBTableWizard.F2 Then
                    Dim cb As ComboBox = ctl(Of ComboBox)(f, "comboBox_foreach")
                    ' The loop element box holds ComboItem entries whose Value is a TreeNodeItem,
                    ' so ROW is matched on OriginalName rather than on the text shown.
                    cb.SelectedIndex = Enumerable.Range(0, cb.Items.Count).First(Function(i) CType(CType(cb.Items(i), TalmeTix.ComboItem).Value, TalmeTix.TreeNodeItem).OriginalName = "ROW")
                    ctl(Of Button)(f, "button_next").PerformClick()
                ElseIf TypeOf f Is TBTableWizard.F3 Then
                    ctl(Of Button)(f, "button_to_right_all").PerformClick()
                    ctl(Of Button)(f, "button_finish").PerformClick()
                Else
                    ctl(Of Button)(f, "button_next").PerformClick()
                End If
            End Sub
        timer.Start()
        Try
            s.startModule()
        Finally
            timer.Stop()
        End Try
        ' Exactly three pages are expected, each answered once, with Finish on F3 ending the
        ' wizard.
        Assert.Equal({"F1", "F2", "F3"}, pages)
        Assert.Equal({"<?for-each:ROW?>", "<?NAME?>", "<?DEPT?>", "<?AMT?>", "<?end for-each?>"}, tags())
        Assert.Equal(1, doc.Tables.Count)
    End Sub

    ' ROW with its fields pasted into the template tree; OK builds the table.
    <Fact>
    Public Sub TableFormBuildsTheTableOnOK()
        Dim doc As Object = newDoc("", 0, 0)
        Dim s As New TBStarter.TableForm()
        s.setDataPath(data)
        s.setbvFile("")
        drive(Of TBTableForm.Form_tableform)(ok(Of TBTableForm.Form_tableform)(
            Sub(f)
                Dim all As TreeView = ctl(Of TreeView)(f, "TreeView_all")
                all.SelectedNode = findNode(all.Nodes, "ROW")
                ' The private Ctrl+C handler copies the selected ROW subtree, and drop_nodes(True)
                ' pastes it into the template tree.
                f.GetType().GetMethod("keyDowntoCopyPaste", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, New Object() {all, New KeyEventArgs(Keys.Control Or Keys.C)})
                f.GetType().GetMethod("drop_nodes", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, New Object() {True})
            End Sub), AddressOf s.startModule)
        Assert.Equal({"<?for-each:ROW?>", "<?NAME?>", "<?DEPT?>", "<?AMT?>", "<?end for-each?>"}, tags())
        Assert.Equal(1, doc.Tables.Count)
    End Sub

    ' OK in the chart dialog puts a picture whose alternative text holds the chart XML.
    <Fact>
    Public Sub ChartInsertsAPictureCarryingTheChartXml()
        Dim doc As Object = newDoc("", 0, 0)
        Dim s As New TBStarter.Chart()
        ' The flag is set before startModule, along with the data path.
        s.word2007flg = True
        s.setDataPath(data)
        s.setbvFile("")
        drive(Of DormeLin.ChartDialog4)(
            Sub(f)
                dropOn(f, "AMT", "Panel_measure")
                dropOn(f, "DEPT", "Panel_dimension1")
                ctl(Of Button)(f, "OK_Button").PerformClick()
            End Sub, AddressOf s.startModule)
        Assert.Equal(1, doc.InlineShapes.Count)
        ' The alternative text is passed through getWVValue before it is checked for the chart
        ' prefix and the Graph XML.
        Dim alt As String = New TBRTFTemplate.TBWordObjects().getWVValue(doc.InlineShapes(1).AlternativeText)
        Assert.StartsWith("chart:", alt)
        Assert.Contains("<Graph", alt)
        Assert.Equal(288, CInt(doc.InlineShapes(1).Width))
    End Sub

    ' Rows, columns and a measure dropped on the crosstab dialog; OK builds the crosstab.
    <Fact>
    Public Sub CrossTabBuildsTheCrosstabOnOK()
        Dim doc As Object = newDoc("", 0, 0)
        Dim s As New TBStarter.CrossTab()
        s.word2007flg = True
        s.setDataPath(data)
        s.setbvFile("")
        drive(Of TBCrossTab.CrossTabDialog4)(
            Sub(f)
                dropOn(f, "DEPT", "Panel_row")
                dropOn(f, "NAME", "Panel_col")
                dropOn(f, "AMT", "Panel_measure")
                ctl(Of Button)(f, "OK_Button").PerformClick()
            End Sub, AddressOf s.startModule)
        Assert.Equal(1, doc.Tables.Count)
        ' Besides the table, at least one field tag must open with <?crosstab:.
        Assert.Contains(tags(), Function(t) t.StartsWith("<?crosstab:"))
    End Sub
End Class
