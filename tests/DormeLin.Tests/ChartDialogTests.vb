Imports System.IO
Imports System.Reflection
Imports System.Xml
Imports Xunit
Imports DormeLin

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' The chart job as the user does it in ChartDialog4: drop fields on the slots, pick a type, edit the
' grid, OK writes chart.xml; the Graph/Gaugeset XML is then reopened in a new dialog (as a
' double-click on the chart picture does), which must restore the same settings.
Public Class ChartDialogTests

    ''' <summary>
    ''' Starts at the test binaries' folder and climbs one folder at a time until it reaches the
    ''' folder holding ReportTemplates.slnx.
    ''' </summary>
    Private Shared ReadOnly repo As String = findRepo()
    Private Shared data As String

    Private Shared Function findRepo() As String
        Dim d As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(d, "ReportTemplates.slnx"))
            d = Path.GetDirectoryName(d.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Return d
    End Function

    ''' <summary>
    ''' Runs once for the class. It registers the tbhome folder so that TBPath and TBProperty can
    ''' find it. It then writes a two-row data file to a random temp name, so the dialog's tree
    ''' offers REGION, PRODUCT, SALES and COST.
    ''' </summary>
    Shared Sub New()
        Installer.Installer.register(Path.Combine(repo, "tbhome"))
        data = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() & ".xml")
        File.WriteAllText(data, "<ROWSET><ROW><REGION>East</REGION><PRODUCT>Pen</PRODUCT><SALES>10</SALES><COST>4</COST></ROW>" &
                                "<ROW><REGION>West</REGION><PRODUCT>Ink</PRODUCT><SALES>20</SALES><COST>7</COST></ROW></ROWSET>")
    End Sub

    ''' <summary>
    ''' Reads a non-public instance property of the dialog by its control name, so tests reach
    ''' controls that the dialog does not expose.
    ''' </summary>
    Private Shared Function ctl(ByVal dlg As Object, ByVal name As String) As Object
        Return dlg.GetType().GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dlg, Nothing)
    End Function

    ''' <summary>
    ''' Depth-first search in pre-order. It returns the first node whose text matches exactly, or
    ''' Nothing if no node matches.
    ''' </summary>
    Private Shared Function findNode(ByVal nodes As TreeNodeCollection, ByVal text As String) As TreeNode
        For Each n As TreeNode In nodes
            If n.Text = text Then Return n
            Dim c As TreeNode = findNode(n.Nodes, text)
            If c IsNot Nothing Then Return c
        Next
        Return Nothing
    End Function

    Private Shared Sub drop(ByVal dlg As ChartDialog4, ByVal field As String, ByVal panel As String)
        Dim node As TreeNode = findNode(CType(ctl(dlg, "TreeView_all"), TreeView).Nodes, field)
        ' The node travels in the DataObject the way a drag from the tree carries it. The copy
        ' effect is both allowed and chosen.
        Dim e As New DragEventArgs(New DataObject(node), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)
        ' The panel control is passed as the sender, so the handler decides from the sender which
        ' slot receives the field.
        GetType(ChartDialog4).GetMethod("Panel_DragDrop", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(dlg, New Object() {ctl(dlg, panel), e})
    End Sub

    Private Shared Sub pickType(ByVal dlg As ChartDialog4, ByVal typeName As String)
        ' Converts the ChartTypeIndex member name into its integer value. That value is the ID on
        ' the type combo's items.
        Dim id As Integer = CInt([Enum].Parse(GetType(ChartDialog4).Assembly.GetType("DormeLin.ModuleChart+ChartTypeIndex"), typeName))
        Dim cb As ComboBox = CType(ctl(dlg, "Combobox_type"), ComboBox)
        For Each it As TalmeTix.ComboItem In cb.Items
            ' Selects the item whose ID matches the value. If no item matches, the selection stays
            ' as it was.
            If it.ID = id Then cb.SelectedItem = it
        Next
    End Sub

    ' Opens the dialog (with chartXml to restore, or empty), runs act while it is shown, then closes it.
    Private Shared Function runDialog(ByVal chartXml As String, ByVal act As Action(Of ChartDialog4)) As ChartDialog4
        Dim t As New TelvaNia.XliffTranslator()
        t.addTranslationAgent(New TelvaNia.FileTranslationAgent())
        t.setCurrentLocale("en_US")
        Dim dlg As New ChartDialog4()
        dlg.setTranslator(t)
        dlg.setDataPath(data)
        dlg.setLocale("en-US")
        dlg.setChartXML(chartXml)
        ' showDlg blocks in a modal loop, so the action runs from a timer tick on that loop. Ticks
        ' that arrive before the dialog is visible do nothing.
        Dim timer As New Timer() With {.Interval = 200}
        Dim failure As Exception = Nothing
        AddHandler timer.Tick, Sub()
                                   If Not dlg.Visible Then Return
                                   ' The timer is stopped first, so the action runs only once even
                                   ' if it takes longer than a tick.
                                   timer.Stop()
                                   Try
                                       act(dlg)
                                   Catch ex As Exception
                                       ' An exception thrown inside the modal loop is kept here
                                       ' and thrown again once showDlg returns, so it fails the
                                       ' test.
                                       failure = ex
                                   Finally
                                       ' Closing the dialog ends ShowDialog, so runDialog returns
                                       ' even when the action does not press OK.
                                       If dlg.Visible Then dlg.Close()
                                   End Try
                               End Sub
        timer.Start()
        dlg.showDlg()
        If failure IsNot Nothing Then Throw failure
        Return dlg
    End Function

    ' OK writes <tmp>\chart.xml; the handler keeps its Graph (or Gaugeset) element as the picture's text.
    Private Shared Function okAndRead(ByVal dlg As ChartDialog4, ByVal root As String) As String
        Dim chartFile As String = New TalmeTix.TBPath().getTMPPath() & "\chart.xml"
        ' The old file is deleted first, so a chart.xml left by an earlier run cannot pass as this
        ' dialog's output.
        If File.Exists(chartFile) Then File.Delete(chartFile)
        CType(ctl(dlg, "OK_Button"), Button).PerformClick()
        Dim doc As New XmlDocument()
        doc.Load(chartFile)
        ' Returns the first element with the root name at any depth, including its own tags.
        Return doc.SelectSingleNode("//" & root).OuterXml
    End Function

    ' The layout follows the slots: ungrouped, one column per data row; grouped by the labels, one
    ' measure gives one data row, two measures two rows, a series field groups the rows by it.
    ' Each reopens in the builder with the same slots.
    <Theory>
    <InlineData("SALES", "", "", False, "colCount=""{count(.//ROW)}""")>
    <InlineData("SALES", "", "", True, "rowCount=""1""")>
    <InlineData("SALES", "COST", "", True, "rowCount=""2""")>
    <InlineData("SALES", "", "PRODUCT", True, "rowCount=""{count(xdoxslt:group(.//ROW,  'PRODUCT'))}""")>
    Public Sub BarChartLayoutRoundTrips(ByVal m1 As String, ByVal m2 As String, ByVal series As String, ByVal grouped As Boolean, ByVal rows As String)
        Dim xml As String = Nothing
        runDialog("", Sub(d)
                          drop(d, m1, "Panel_measure")
                          If m2 <> "" Then drop(d, m2, "Panel_measure2")
                          drop(d, "REGION", "Panel_dimension1")
                          If series <> "" Then drop(d, series, "Panel_dimension2")
                          CType(ctl(d, "CheckBox_grouping"), CheckBox).Checked = grouped
                          xml = okAndRead(d, "Graph")
                      End Sub)
        ' The XML holds a for-each-group exactly when grouping was checked.
        Assert.Equal(grouped, xml.Contains("for-each-group"))
        Assert.Contains(rows, xml)
        Dim restoredTab As Integer = -1
        Dim restored As String = Nothing
        runDialog(xml, Sub(d)
                           restoredTab = CType(ctl(d, "Tab_chart"), TabControl).SelectedIndex
                           restored = d.getMeasure(CType(ctl(d, "Panel_measure"), Panel)) & "|" & d.getMeasure(CType(ctl(d, "Panel_measure2"), Panel)) & "|" & d.getDimension1() & "|" & d.getDimension2()
                       End Sub)
        ' After reopening, the first tab is selected.
        Assert.Equal(0, restoredTab)
        ' For example, the first data row expects "SALES||REGION|", with empty second-measure and
        ' series slots.
        Assert.Equal(m1 & "|" & m2 & "|REGION|" & series, restored)
    End Sub

    <Fact>
    Public Sub DialGaugeKeepsTheGridValues()
        Dim xml As String = Nothing
        runDialog("", Sub(d)
                          pickType(d, "GAUGE_DIAL")
                          drop(d, "SALES", "Panel_measure")
                          ' The grid object is typed Object, so Max and Min below are set through
                          ' late binding. The values are strings, as the grid holds them.
                          Dim g As Object = CType(ctl(d, "ChartProperty"), PropertyGrid).SelectedObject
                          g.Max = "500"
                          g.Min = "5"
                          xml = okAndRead(d, "Gaugeset")
                      End Sub)
        Assert.Contains("500", xml)
        Dim max As String = Nothing
        Dim gauge As Boolean
        runDialog(xml, Sub(d)
                           ' Reopening the Gaugeset XML must bring back a gauge type and the Max
                           ' typed in the grid.
                           gauge = d.isGauge
                           max = CType(ctl(d, "ChartProperty"), PropertyGrid).SelectedObject.Max
                       End Sub)
        Assert.True(gauge)
        Assert.Equal("500", max)
    End Sub

End Class
