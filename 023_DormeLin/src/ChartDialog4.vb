' Runs a modal chart builder. Fields dragged from a data tree go into value (measure) panels and
' label/series (dimension) panels, and together with the type, style and aggregation combos and a
' property grid, setChartItems turns them into a ChartXML object that writes a chart file for
' ChartImage to render. A caller sets paths and strings through the setters and setTranslator,
' then calls showDlg, which builds the tree, restores any existing chart XML and shows the form;
' afterwards getIsOKClicked reports the outcome. A second tab holds the raw chart XML; once the
' user edits it (_codeUpdated), the builder controls are locked and that text is used as is.
' checkStatus4UI recomputes enabled and visible state after every change.
Imports System.IO

Public Class ChartDialog4
    ''' <summary>
    ''' Path of the image last shown in PB_preview, so reloadImage can show it again after
    ''' activation, a tab switch or a dropdown closing; it is cleared when a real render produces no
    ''' file.
    ''' </summary>
    Private mLastLoadedImage As String = ""
    ''' <summary>
    ''' Aggregation captions that setCalcString replaces; they start as the English words.
    ''' </summary>
    Private mSum_str As String = "Sum"
    Private mCount_str As String = "Count"
    Private mAverage_str As String = "Average"
    ''' <summary>
    ''' Measure-area captions filled by setTranslator; checkStatus4UI copies one of them into
    ''' Label_measure according to the selected chart type.
    ''' </summary>
    Private mValue_str As String = ""
    Private mXY_str As String = ""
    Private mXYSize_str As String = ""
    Private mStockLabel_str As String = ""
    Private mStockCandleLabel_str As String = ""
    Private mFunnelLabel_str As String = ""
    ''' <summary>
    ''' Data XML path; setUP draws the tree from it and ChartImage receives it, so it must be set
    ''' before showDlg.
    ''' </summary>
    Private mDataXMLPath As String
    Private mImageList As ImageList = New ImageList
    ''' <summary>
    ''' mMes1 is the placeholder text of the preview box; mMes2 is the warning shown when no chart
    ''' file or image can be produced.
    ''' </summary>
    Public mMes1 As String
    Public mMes2 As String
    Private mLocale As String = ""
    ''' <summary>
    ''' True only when OK produced a chart file without an exception; Cancel leaves it False.
    ''' </summary>
    Private mClicked_ok As Boolean = False
    Protected mChangeDisplay As Boolean = False
    ''' <summary>
    ''' Stays False while showDlg fills the controls, so change handlers return early instead of
    ''' reacting to programmatic selections.
    ''' </summary>
    Private mSetUpDone As Boolean = False
    ''' <summary>
    ''' Makes the first item added to any measure panel load the sample preview once per dialog.
    ''' </summary>
    Private mIsDataDroped As Boolean = False
    ''' <summary>
    ''' Chart XML of an existing chart to edit; empty means a new chart.
    ''' </summary>
    Private mChartXMLinImage As String = ""
    Private mJavaHome As String = ""
    ''' <summary>
    ''' One property object per chart property class; setUP indexes them into mCpAr, and the grid
    ''' edits whichever one matches the selected type.
    ''' </summary>
    Private mCpb As New ChartPropertiesBar
    Private mCpp As New ChartPropertiesPie
    Private mCpc As New ChartPropertiesCombination
    Private mCps As New ChartPropertiesStock
    Private mCpsc As New ChartPropertiesStockCandle
    Private mCpgd As New ChartGaugeProperty
    Private mCpf As New ChartPropertiesFunnel
    Private mCpsb As New ChartPropertiesScatter
    Private mCppr As New ChartPropertiesPareto
    Private mCp3db As New ChartProperties3dBar
    Private mCpgdd As New ChartGaugePropertyDial
    Private mCpbdy As New ChartPropertiesBarDualY
    Private mCpcdy As New ChartPropertiesCombinationDualY
    Private mCpsbdy As New ChartPropertiesScatterDualY
    Private mCpl As New ChartPropertiesLine
    Private mCpldy As New ChartPropertiesLineDualY
    ''' <summary>
    ''' Sixteen slots indexed by ModuleChart.ChartPropertyType value, so each object must sit at its
    ''' enum value; setValuesFromImage may replace a slot with the object parsed from existing XML.
    ''' </summary>
    Private mCpAr(15) As ChartProperties
    ''' <summary>
    ''' Slot shown in the property grid; setPropertyGrid copies its values into the other slots
    ''' before switching.
    ''' </summary>
    Private mPrevPropertyType As ModuleChart.ChartPropertyType = ModuleChart.ChartPropertyType.BAR
    ''' <summary>
    ''' Widths of the first and fifth measure panels at setup, used to lay the panels out narrow or
    ''' wide.
    ''' </summary>
    Private mOriginalMesureWidth1 As Integer = 0
    Private mOriginalMesureWidth2 As Integer = 0
    Private _xml2t As New TalmeTix.XML2Treeview
    Private _bvFile As String = ""
    Private _code As String = ""
    ''' <summary>
    ''' True when the chart XML text box, not the builder controls, defines the chart; it is set by
    ''' editing that text or when existing XML could not be mapped back onto the builder.
    ''' </summary>
    Private _codeUpdated As Boolean = False
    ''' <summary>
    ''' Set while setCode writes the text box so its TextChanged handler does not count that as a
    ''' user edit.
    ''' </summary>
    Private _updatingCode As Boolean = False
    ''' <summary>
    ''' Gauge flag used when the type combo cannot be trusted, taken from parsed XML or from the
    ''' root element of edited code.
    ''' </summary>
    Private _isGaugeAdvanced As Boolean = False
    ''' <summary>
    ''' Node held by Ctrl+C for a later Ctrl+V in keyDowntoCopyPaste.
    ''' </summary>
    Private _copiedNode As TreeNode = Nothing
    Public Property Code() As String
        Get
            Return _code
        End Get
        Set(ByVal value As String)
            _code = value
        End Set
    End Property

    Public Property bvFile() As String
        Get
            Return _bvFile
        End Get
        Set(ByVal value As String)
            _bvFile = value
        End Set
    End Property
    ''' <summary>
    ''' Gauge charts need ChartXMLGauge and different rendering. Before setup finishes, or after the
    ''' code was edited, the type combo may not describe the chart, so the stored flag is returned;
    ''' otherwise IDs 23 and 24 (the dial and status-meter items added in setTranslator) mean gauge.
    ''' </summary>
    Public ReadOnly Property isGauge() As Boolean
        Get
            If _codeUpdated = True Or mSetUpDone = False Then
                Return _isGaugeAdvanced
            End If
            ' Throws if the type combo has no selection, since .ID is read from a null item.
            If CType(Me.Combobox_type.SelectedItem, TalmeTix.ComboItem).ID = 23 Or _
                CType(Me.Combobox_type.SelectedItem, TalmeTix.ComboItem).ID = 24 Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property
    Public Sub setCalcString(ByVal pSum As String, ByVal pCount As String, ByVal pAverage As String)
        mSum_str = pSum
        mCount_str = pCount
        mAverage_str = pAverage
    End Sub
    ''' <summary>
    ''' A non-empty value makes showDlg restore the builder from this XML instead of starting a new
    ''' bar chart.
    ''' </summary>
    Public Sub setChartXML(ByVal pXML As String)
        mChartXMLinImage = pXML
    End Sub
    ''' <summary>
    ''' Passed unchanged to each ChartImage through setJavahome.
    ''' </summary>
    Public Sub setJavaHome4Preview(ByVal pJh As String)
        mJavaHome = pJh
    End Sub
    Public Sub setDispalyChange(ByVal pFlg As Boolean)
        mChangeDisplay = pFlg
    End Sub
    Public Function getIsOKClicked() As Boolean
        Return mClicked_ok
    End Function
    Public Sub setLocale(ByVal pLocale As String)
        mLocale = pLocale
    End Sub
    Public Sub setDataPath(ByVal pPath As String)
        mDataXMLPath = pPath
    End Sub
    ''' <summary>
    ''' Locks the controls and pumps messages so the form repaints before a possibly slow render.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        disableDD()
        System.Windows.Forms.Application.DoEvents()
        Dim sts As Boolean
        mClicked_ok = True
        Try
            ' An empty path means the chart file could not be built; the dialog then stays open so
            ' the user can correct the chart.
            Dim fpath As String = createChartXMLFiles()
            If fpath.Length <= 0 Then
                mClicked_ok = False
                checkStatus4UI()
                Return
            End If
            ' With "on group" checked no real render happens; the sample image for the type and
            ' style is copied into place instead.
            If Me.CheckBox_on_group.Checked = True Then
                createDummyImage()
            Else
                Dim ci As ChartImage = New ChartImage(fpath, mDataXMLPath, mLocale, isGauge)
                ci.setJavahome(mJavaHome)
                ci.generate()
            End If
        Catch ex As Exception
            ' Any failure in writing or rendering clears the OK flag, but the dialog still closes.
            mClicked_ok = False
        End Try
        Me.Close()
    End Sub
    ''' <summary>
    ''' Overwrites the temp chart file with the sample PNG that matches the current type and style.
    ''' </summary>
    Private Sub createDummyImage()
        Dim tbp As TalmeTix.TBPath = New TalmeTix.TBPath
        Dim sampleFile As String = getSampleFilePath()
        Dim dummyFile As String = tbp.getTMPPath() & "\" & ModuleChart.chartFileName
        File.Delete(dummyFile)
        File.Copy(sampleFile, dummyFile, True)
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    ''' <summary>
    ''' Normalises chart XML so two versions compare equal despite layout. It parses (throwing on
    ''' malformed text), re-serialises, then removes CRLF, the XSL namespace declaration and every
    ''' space. For example &lt;a x='1'&gt; b &lt;/a&gt; becomes &lt;ax="1"&gt;b&lt;/a&gt;, so spaces
    ''' inside text values are ignored as well.
    ''' </summary>
    Private Function trimXML(ByVal xmls As String) As String
        Dim xmlstr As String = xmls
        Dim xmldoc As System.Xml.XmlDocument = New System.Xml.XmlDocument
        xmldoc.XmlResolver = Nothing
        xmldoc.LoadXml(xmlstr)
        xmlstr = xmldoc.InnerXml
        xmlstr = xmlstr.Replace(vbCrLf, "")
        xmlstr = xmlstr.Replace("xmlns:xsl=""http://www.w3.org/1999/XSL/Transform""", "")
        xmlstr = xmlstr.Replace(" ", "")
        xmlstr = xmlstr.Trim

        Return xmlstr
    End Function
    ''' <summary>
    ''' Rebuilds XML from the current control state and compares it with the stored XML after both
    ''' are normalised. True means the builder reproduces the stored chart exactly, so it can safely
    ''' own the chart.
    ''' </summary>
    Private Function compareCode() As Boolean
        Dim ci As ChartXML = setChartItems()
        Dim str As String
        If isGauge Then
            str = (CType(ci, ChartXMLGauge)).createChart_gauge()
        Else
            str = ci.createChart()
        End If
        ' The wrapper gives the fragment one root element and declares the xsl prefix, without
        ' which LoadXml in trimXML would fail.
        str = "<xsl:stylesheet version='2.0' xmlns:xsl='http://www.w3.org/1999/XSL/Transform'>" & str & "</xsl:stylesheet>"
        str = trimXML(str)
        Dim dstr As String = mChartXMLinImage
        dstr = "<xsl:stylesheet version='2.0' xmlns:xsl='http://www.w3.org/1999/XSL/Transform'>" & dstr & "</xsl:stylesheet>"
        dstr = trimXML(dstr)

        If str <> dstr Then
            Return False
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' Restores existing XML in up to two attempts: a tree-wide name lookup, then a lookup scoped
    ''' to the for-each node. If neither reproduces the XML, the code tab is selected and the text
    ''' is treated as hand-edited. A parse failure does the same.
    ''' </summary>
    Public Sub showDlg()
        setUP()
        If mChartXMLinImage.Length > 0 Then
            Try
                setValuesFromImage()
                If compareCode() = False Then
                    setValuesFromImage2()
                    If compareCode() = False Then
                        Me.Tab_chart.SelectedIndex = 1
                        _codeUpdated = True
                    End If
                End If
            Catch ex As Exception
                Me.Tab_chart.SelectedIndex = 1
                _codeUpdated = True
                _code = mChartXMLinImage
            End Try
        Else
            Me.ChartProperty.SelectedObject = mCpb
            mPrevPropertyType = ModuleChart.ChartPropertyType.BAR
        End If
        ' Written before mSetUpDone is set, so TextChanged ignores it.
        Me.TextBox_code.Text = _code
        mSetUpDone = True
        Me.ShowDialog()
    End Sub
    ''' <summary>
    ''' First restore attempt. It reads type, style, aggregation and grouping from the parsed XML
    ''' and finds each field by name across the whole tree, so a name that appears in several
    ''' branches may match the wrong node. compareCode then decides whether the result is good
    ''' enough.
    ''' </summary>
    Private Sub setValuesFromImage()
        Dim cp As ModuleChart.ChartPropertyType
        Dim parser As New ChartXMLParser(mChartXMLinImage)
        parser.parse()
        Dim ct As ModuleChart.ChartTypeIndex = parser.GType
        If ct = ModuleChart.ChartTypeIndex.GAUGE_DIAL Or _
            ct = ModuleChart.ChartTypeIndex.GAUGE_STATUSMETER Then
            _isGaugeAdvanced = True
        End If
        CheckBox_grouping.Checked = parser.IsGroup
        setComboItemSelected(Me.Combobox_style, parser.Style)
        setComboItemSelected(Me.Combobox_calc, parser.Calc)
        ' Combos are matched by ID, not position, because the type list is sorted by text.
        setComboItemSelected(Me.Combobox_type, ct)
        Dim tn As TreeNode
        Dim tvc As New TalmeTix.TreeViewCommon
        tvc.setTreeView(CType(Me.TreeView_all, TreeView))

        ' Either one named measure or a list of measures, placed into the five measure panels in
        ' order.
        If parser.Measure.Length > 0 Then
            tn = tvc.selectSingleNodeByName(parser.Measure, Nothing)
            If tn.Text.Length > 0 Then
                setItemToPanel(Me.Panel_measure, tn)
            End If
        Else
            Dim mArr(4) As Panel
            mArr(0) = Me.Panel_measure
            mArr(1) = Me.Panel_measure2
            mArr(2) = Me.Panel_measure3
            mArr(3) = Me.Panel_measure4
            mArr(4) = Me.Panel_measure5
            Dim mps() As Panel = mArr
            Dim ms() As String = parser.MeasureArr
            For j As Integer = 0 To ms.Length - 1
                tn = tvc.selectSingleNodeByName(ms(j), Nothing)
                ' A node with empty text is treated as not found and leaves its panel empty.
                If tn.Text.Length > 0 Then
                    setItemToPanel(mps(j), tn)
                End If
            Next
        End If
        ' With both dimensions the column one becomes labels and the row one series; with only
        ' one, it goes into the labels panel.
        If parser.DimensionC.Length > 0 And parser.DimensionR.Length > 0 Then
            tn = tvc.selectSingleNodeByName(parser.DimensionC, Nothing)
            If tn.Text.Length > 0 Then
                setItemToPanel(Me.Panel_dimension1, tn)
            End If
            tn = tvc.selectSingleNodeByName(parser.DimensionR, Nothing)
            If tn.Text.Length > 0 Then
                setItemToPanel(Me.Panel_dimension2, tn)
            End If
        ElseIf parser.DimensionC.Length > 0 Then
            tn = tvc.selectSingleNodeByName(parser.DimensionC, Nothing)
            If tn.Text.Length > 0 Then
                setItemToPanel(Me.Panel_dimension1, tn)
            End If
        Else
            tn = tvc.selectSingleNodeByName(parser.DimensionR, Nothing)
            If tn.Text.Length > 0 Then
                setItemToPanel(Me.Panel_dimension1, tn)
            End If
        End If
        Me.CheckBox_on_group.Checked = parser.IsOnGrouping

        cp = ModuleChart.getChartPropertyType(ct)
        ' The parsed property object takes over the slot, so the grid edits the chart's own
        ' settings.
        mCpAr(cp) = parser.ChartProperty
        Me.ChartProperty.SelectedObject = mCpAr(cp)
        mPrevPropertyType = cp
        _code = mChartXMLinImage
        checkStatus4UI()
        loadSamplePreview()
    End Sub
    ''' <summary>
    ''' Second restore attempt, used when the first could not reproduce the XML. It gathers every
    ''' referenced field name and asks TreeViewCommon for the for-each node that covers them, then
    ''' looks each name up starting from that node, which tells apart same-named fields in other
    ''' branches.
    ''' </summary>
    Private Sub setValuesFromImage2()
        Dim cp As ModuleChart.ChartPropertyType
        Dim parser As New ChartXMLParser(mChartXMLinImage)
        parser.parse()
        Dim ct As ModuleChart.ChartTypeIndex = parser.GType
        If ct = ModuleChart.ChartTypeIndex.GAUGE_DIAL Or _
            ct = ModuleChart.ChartTypeIndex.GAUGE_STATUSMETER Then
            _isGaugeAdvanced = True
        End If
        CheckBox_grouping.Checked = parser.IsGroup
        setComboItemSelected(Me.Combobox_style, parser.Style)
        setComboItemSelected(Me.Combobox_calc, parser.Calc)
        setComboItemSelected(Me.Combobox_type, ct)
        Dim tvc As New TalmeTix.TreeViewCommon
        Dim tn As TreeNode
        tvc.setTreeView(CType(Me.TreeView_all, TreeView))

        ' Empty names in the measure list are skipped so they do not take part in the for-each
        ' lookup.
        Dim itemNames As List(Of String) = New List(Of String)
        Try
            If parser.Measure.Length > 0 Then
                itemNames.Add(parser.Measure)
            Else
                Dim ms() As String = parser.MeasureArr
                For j As Integer = 0 To ms.Length - 1
                    If String.IsNullOrEmpty(ms(j)) = False AndAlso ms(j).Length > 0 Then
                        itemNames.Add(ms(j))
                    End If
                Next
            End If
            If parser.DimensionC.Length > 0 Then
                itemNames.Add(parser.DimensionC)
            End If

            If parser.DimensionR.Length > 0 Then
                itemNames.Add(parser.DimensionR)
            End If
        Catch e As Exception

        End Try
        For Each s As String In itemNames
        Next

        tn = tvc.getForEachNodebyName(parser.ForEach, itemNames)

        Dim mArr(4) As Panel
        mArr(0) = Me.Panel_measure
        mArr(1) = Me.Panel_measure2
        mArr(2) = Me.Panel_measure3
        mArr(3) = Me.Panel_measure4
        mArr(4) = Me.Panel_measure5
        Dim mps() As Panel = mArr
        ' The first attempt already filled the panels, so they are cleared before refilling.
        For Each mp As Panel In mps
            mp.Controls.Clear()
        Next
        If parser.Measure.Length > 0 Then
            tn = tvc.selectSingleNodeByName(parser.Measure, tn)
            If tn.Text.Length > 0 Then
                setItemToPanel(Me.Panel_measure, tn)
            End If
        Else
            Dim ms() As String = parser.MeasureArr
            For j As Integer = 0 To ms.Length - 1
                If String.IsNullOrEmpty(ms(j)) = False Then
                    ' Each lookup starts from the previous result, which is the for-each node for
                    ' the first name.
                    tn = tvc.selectSingleNodeByName(ms(j), tn)
                    If tn.Text.Length > 0 Then
                        setItemToPanel(mps(j), tn)
                    End If
                End If
            Next
        End If
        Me.Panel_dimension1.Controls.Clear()
        Me.Panel_dimension2.Controls.Clear()
        If parser.DimensionC.Length > 0 And parser.DimensionR.Length > 0 Then
            tn = tvc.selectSingleNodeByName(parser.DimensionC, tn)
            If tn.Text.Length > 0 Then
                setItemToPanel(Me.Panel_dimension1, tn)
            End If
            tn = tvc.selectSingleNodeByName(parser.DimensionR, tn)
            If tn.Text.Length > 0 Then
                setItemToPanel(Me.Panel_dimension2, tn)
            End If
        ElseIf parser.DimensionC.Length > 0 Then
            tn = tvc.selectSingleNodeByName(parser.DimensionC, tn)
            If tn.Text.Length > 0 Then
                setItemToPanel(Me.Panel_dimension1, tn)
            End If
        Else
            tn = tvc.selectSingleNodeByName(parser.DimensionR, tn)
            If tn.Text.Length > 0 Then
                setItemToPanel(Me.Panel_dimension1, tn)
            End If
        End If
        Me.CheckBox_on_group.Checked = parser.IsOnGrouping

        cp = ModuleChart.getChartPropertyType(ct)
        mCpAr(cp) = parser.ChartProperty
        Me.ChartProperty.SelectedObject = mCpAr(cp)
        mPrevPropertyType = cp
        _code = mChartXMLinImage
        checkStatus4UI()
        loadSamplePreview()
    End Sub
    ''' <summary>
    ''' Adds a new item without clearing the panel, so callers clear first where a panel must hold
    ''' one item.
    ''' </summary>
    Private Sub setItemToPanel(ByVal pPanel As Panel, ByVal pNode As TreeNode)
        Dim ti As TalmeTix.dItem = getNewItem(pNode)
        pPanel.Controls.Add(ti)
    End Sub
    ''' <summary>
    ''' Selects the first item whose ComboItem ID equals pId. With no match the selection is left as
    ''' it was, and any cast failure is swallowed.
    ''' </summary>
    Private Sub setComboItemSelected(ByVal pCombo As chCombobox, ByVal pId As Integer)
        Try
            Dim i As Integer
            For i = 0 To pCombo.Items.Count - 1
                If CType(pCombo.Items(i), TalmeTix.ComboItem).ID = pId Then
                    pCombo.SelectedIndex = i
                    Exit For
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Draws the field tree, prepares the preview box and applies defaults: type ID 0, style index
    ''' 0, grouping on, series panel off. It also fills mCpAr. Selecting style index 0 relies on the
    ''' combo items being present, which setTranslator supplies.
    ''' </summary>
    Private Sub setUP()
        Dim tp As New TalmeTix.TBPath
        _xml2t.setDispalyChange(mChangeDisplay)
        _xml2t.BVFile = _bvFile
        _xml2t.draw(mDataXMLPath, CType(Me.TreeView_all, TreeView), True)
        _xml2t.setImages()
        ' When the business view is active the tree is shortened to make room for the toggle
        ' checkbox.
        If _xml2t.isbvActive Then
            Me.TreeView_all.Height = 360
            Me.CheckBox_bv.Visible = True
        Else
            Me.TreeView_all.Height = 386
            Me.CheckBox_bv.Visible = False
        End If

        Me.PB_preview.setup()
        Me.PB_preview.setForm(Me)
        Me.PB_preview.setMessage(mMes1)
        setComboItemSelected(Me.Combobox_type, 0)
        Me.Combobox_style.SelectedIndex = 0
        enableDimension2(False)
        Me.CheckBox_grouping.Checked = True
        ' Captured before anything resizes the panels, since changeMeasurePosition restores these
        ' widths.
        mOriginalMesureWidth1 = Me.Panel_measure.Width
        mOriginalMesureWidth2 = Me.Panel_measure5.Width

        mCpAr(0) = mCpb
        mCpAr(1) = mCpp
        mCpAr(2) = mCpc
        mCpAr(3) = mCps
        mCpAr(4) = mCpsc
        mCpAr(5) = mCpgd
        mCpAr(6) = mCpf
        mCpAr(7) = mCpsb
        mCpAr(8) = mCppr
        mCpAr(9) = mCp3db
        mCpAr(10) = mCpgdd
        ' Slots follow ChartPropertyType values, not declaration order.
        mCpAr(13) = mCpbdy
        mCpAr(11) = mCpcdy
        mCpAr(12) = mCpsbdy
        mCpAr(15) = mCpl
        mCpAr(14) = mCpldy

        Me.KeyPreview = True
    End Sub
    ''' <summary>
    ''' Finds the deepest tree node that contains every placed field. The first item's full path
    ''' seeds the result and each later item narrows it to the common parent; with one item the
    ''' result is its parent. For example, /a/b/c and /a/b/d give /a/b, and /a/b/c alone also gives
    ''' /a/b. The original name of that node is returned.
    ''' </summary>
    Public Function getForEachNodeName() As String
        Dim tv As New TalmeTix.TreeViewCommon
        Dim ti As TalmeTix.dItem = Nothing
        Dim m As String = ""

        Dim mArr2(6) As Panel
        mArr2(0) = Me.Panel_measure
        mArr2(1) = Me.Panel_measure2
        mArr2(2) = Me.Panel_measure3
        mArr2(3) = Me.Panel_measure4
        mArr2(4) = Me.Panel_measure5
        mArr2(5) = Me.Panel_dimension1
        mArr2(6) = Me.Panel_dimension2
        Dim parr2() As Panel = mArr2
        Dim tn As TreeNode = Nothing

        tv.setTreeView(CType(Me.TreeView_all, TreeView))
        For j As Integer = 0 To parr2.Length - 1
            If parr2(j).Controls.Count > 0 Then
                ti = CType(parr2(j).Controls(0), TalmeTix.dItem)
                If m.Length <= 0 Then
                    m = CType(ti.Node.Tag, TalmeTix.TreeNodeItem).OriginalFullPath
                Else
                    tn = tv.getCommonParentNode(m, CType(ti.Node.Tag, TalmeTix.TreeNodeItem).OriginalFullPath)
                    m = CType(tn.Tag, TalmeTix.TreeNodeItem).OriginalFullPath
                End If
            End If
        Next
        ' If there are no items, reading the parent fails and is ignored, leaving the path empty.
        Try
            If tn Is Nothing Then
                m = CType(ti.Node.Parent.Tag, TalmeTix.TreeNodeItem).OriginalFullPath
            End If
        Catch e As Exception

        End Try
        Return CType(tv.checkIsInTree(m).Tag, TalmeTix.TreeNodeItem).OriginalName
    End Function
    ''' <summary>
    ''' Returns an empty string for a missing item; otherwise the original name stored in the node's
    ''' tag.
    ''' </summary>
    Private Function getOrgNameFromItem(ByVal pItem As TalmeTix.dItem) As String
        If pItem Is Nothing Then
            Return ""
        Else
            Return CType(pItem.Node.Tag, TalmeTix.TreeNodeItem).OriginalName
        End If
    End Function
    ''' <summary>
    ''' Only the first control counts, as each panel holds one item.
    ''' </summary>
    Public Function getMeasure(ByVal pp As Panel) As String
        If pp.Controls.Count < 1 Then
            Return ""
        Else
            Return getOrgNameFromItem(CType(pp.Controls(0), TalmeTix.dItem))
        End If
    End Function
    Public Function getDimension1() As String
        If Me.Panel_dimension1.Controls.Count < 1 Then
            Return ""
        Else
            Return getOrgNameFromItem(CType(Me.Panel_dimension1.Controls(0), TalmeTix.dItem))
        End If
    End Function
    Public Function getDimension2() As String
        If Me.Panel_dimension2.Controls.Count < 1 Then
            Return ""
        Else
            Return getOrgNameFromItem(CType(Me.Panel_dimension2.Controls(0), TalmeTix.dItem))
        End If
    End Function
    ''' <summary>
    ''' These getters assume a selection; reading .ID of no item throws.
    ''' </summary>
    Public Function getTypeID() As Integer
        Return CType(Me.Combobox_type.SelectedItem, TalmeTix.ComboItem).ID
    End Function
    Public Function getStyleID() As Integer
        Return CType(Me.Combobox_style.SelectedItem, TalmeTix.ComboItem).ID
    End Function
    Public Function getCalcID() As Integer
        Return CType(Me.Combobox_calc.SelectedItem, TalmeTix.ComboItem).ID
    End Function
    ''' <summary>
    ''' Switches every builder control at once, including OK and Cancel, to lock the form during
    ''' long work.
    ''' </summary>
    Protected Sub updateDD(ByVal pFlg As Boolean)
        Me.TreeView_all.Enabled = pFlg
        enableMeasure(pFlg)
        enableDimension1(pFlg)
        enableDimension2(pFlg)
        Me.CheckBox_grouping.Enabled = pFlg
        Me.Button_preview.Enabled = pFlg
        enableType(pFlg)
        enableTitle(pFlg)
        enableStyle(pFlg)
        enableLegend(pFlg)
        Me.OK_Button.Enabled = pFlg
        Me.Cancel_Button.Enabled = pFlg
        enableCalc(pFlg)
        Me.CheckBox_on_group.Enabled = pFlg
        enableChartProperty(pFlg)
    End Sub
    Protected Sub disableDD()
        updateDD(False)
    End Sub
    ''' <summary>
    ''' After unlocking everything, checkStatus4UI disables whatever the current type and contents
    ''' do not allow.
    ''' </summary>
    Protected Sub enableDD()
        updateDD(True)
        checkStatus4UI()
    End Sub
    ''' <summary>
    ''' The border shows which panel has focus, because panels have no focus cue of their own.
    ''' </summary>
    Private Sub Panel_enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel_dimension1.Enter, Panel_dimension2.Enter, Panel_measure.Enter _
             , Panel_measure3.Enter, Panel_measure2.Enter, Panel_measure4.Enter, Panel_measure5.Enter

        CType(sender, Panel).BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    End Sub

    Private Sub Panel_leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel_dimension1.Leave, Panel_dimension2.Leave, Panel_measure.Leave _
            , Panel_measure2.Leave, Panel_measure3.Leave, Panel_measure4.Leave, Panel_measure5.Leave

        CType(sender, Panel).BorderStyle = System.Windows.Forms.BorderStyle.None
    End Sub
    ''' <summary>
    ''' Custom Tab order over the listed controls that skips disabled or hidden ones. If the focused
    ''' control is not listed, or is the last for Tab or the first for Shift+Tab, processed stays
    ''' False and the default key handling runs. For example, with focus on Panel_measure2, measures
    ''' 3 to 5 hidden and the aggregation combo disabled, Tab moves to Panel_dimension1.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        Dim processed As Boolean = False
        Dim i, j, i0, j0 As Integer
        ' Declared as Object, so Focused, Enabled and Select are late-bound.
        Dim items() As Object = {TreeView_all, Panel_measure, Panel_measure2, Panel_measure3, Panel_measure4, Panel_measure5 _
                                 , Combobox_calc, Panel_dimension1, CheckBox_grouping, Panel_dimension2, CheckBox_on_group}
        If keyData = (Keys.Tab) Then 'TAB
            For i = 0 To items.Length - 1
                If items(i).Focused Then
                    For j = i + 1 To items.Length - 1
                        If items(j).Enabled And items(j).Visible Then
                            items(j).Select()
                            processed = True
                            Exit For
                        End If
                    Next
                    Exit For
                End If
            Next
        ElseIf keyData = (Keys.Shift Or Keys.Tab) Then ' SHIFT-TAB
            ' Stops at index 1 so the first control falls through to default Shift+Tab handling.
            For i0 = items.Length - 1 To 1 Step -1
                If items(i0).Focused Then
                    For j0 = i0 - 1 To 0 Step -1
                        If items(j0).Enabled And items(j0).Visible Then
                            items(j0).Select()
                            processed = True
                            Exit For
                        End If
                    Next
                    Exit For
                End If
            Next
        End If

        Return processed
    End Function
    ''' <summary>
    ''' Fires for programmatic adds too, so restoring a chart also triggers this one-time sample
    ''' load.
    ''' </summary>
    Private Sub Panel_measure_ControlAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles Panel_measure.ControlAdded, Panel_measure2.ControlAdded, Panel_measure3.ControlAdded, Panel_measure4.ControlAdded, Panel_measure5.ControlAdded
        If mIsDataDroped = False Then
            loadSamplePreview()
            mIsDataDroped = True
        End If

    End Sub
    ''' <summary>
    ''' Accepts tree nodes dragged from the tree and items dragged between panels, both as a move.
    ''' </summary>
    Private Sub Panel_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Panel_measure.DragEnter, Panel_measure2.DragEnter, Panel_measure3.DragEnter, Panel_measure4.DragEnter, Panel_measure5.DragEnter, Panel_dimension1.DragEnter, Panel_dimension2.DragEnter
        If e.Data.GetDataPresent(GetType(TreeNode)) Or e.Data.GetDataPresent(GetType(TalmeTix.dItem)) Then
            e.Effect = Windows.Forms.DragDropEffects.Move
        Else
            e.Effect = Windows.Forms.DragDropEffects.None
        End If
    End Sub

    ''' <summary>
    ''' A tree node drops as a new item. An item from another panel is removed there first, and a
    ''' measure source is passed to handleMeasures to close the gap. Measure targets insert through
    ''' handleMeasures; dimension targets replace their single item.
    ''' </summary>
    Private Sub Panel_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Panel_measure.DragDrop, Panel_measure2.DragDrop, Panel_measure3.DragDrop, Panel_measure4.DragDrop, Panel_measure5.DragDrop, Panel_dimension1.DragDrop, Panel_dimension2.DragDrop
        Dim tn As TreeNode
        Dim ti As TalmeTix.dItem
        Dim p As Panel

        If e.Data.GetDataPresent(GetType(TreeNode)) Then
            tn = CType(e.Data.GetData(GetType(TreeNode)), TreeNode)
        ElseIf e.Data.GetDataPresent(GetType(TalmeTix.dItem)) Then
            ti = CType(e.Data.GetData(GetType(TalmeTix.dItem)), TalmeTix.dItem)
            p = CType(ti.Parent, Panel)
            p.Controls.Remove(ti)
            tn = ti.Node
            If p.Name.StartsWith("Panel_measure") Then
                handleMeasures(p.Name)
            End If
        Else
            Return
        End If


        ' sender is used late-bound, so its Name and Controls are resolved at run time.
        If sender.name.StartsWith("Panel_measure") Then
            handleMeasures(sender.name, getNewItem(tn))
        Else
            If sender.Controls.count > 0 Then
                sender.Controls.RemoveAt(0)
            End If
            ti = getNewItem(tn)
            sender.Controls.Add(ti)
        End If
        sender.Refresh()
        checkStatus4UI()

    End Sub
    ''' <summary>
    ''' Ctrl+C (key 67) keeps the selected tree node or the focused panel's node; Ctrl+V (86)
    ''' inserts a new item for it into the focused panel; Delete (46) removes the sender's item
    ''' directly, without the shifting that handleMeasures does. Any exception, such as copying from
    ''' an empty panel, ends the handler quietly.
    ''' </summary>
    Private Sub keyDowntoCopyPaste(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
        Handles TreeView_all.KeyDown, Panel_measure.KeyDown, Panel_measure2.KeyDown, Panel_measure3.KeyDown, Panel_measure4.KeyDown, Panel_measure5.KeyDown, Panel_dimension1.KeyDown, Panel_dimension2.KeyDown

        Try
            Dim mArr2(6) As Panel
            mArr2(0) = Me.Panel_dimension1
            mArr2(1) = Me.Panel_dimension2
            mArr2(2) = Me.Panel_measure
            mArr2(3) = Me.Panel_measure2
            mArr2(4) = Me.Panel_measure3
            mArr2(5) = Me.Panel_measure4
            mArr2(6) = Me.Panel_measure5
            Dim parr2() As Panel = mArr2

            If e.Control And e.KeyCode = 67 Then        ' copy
                If Me.TreeView_all.Focused Then
                    _copiedNode = Me.TreeView_all.SelectedNode
                Else
                    For Each pn As Panel In parr2
                        If pn.Focused Then
                            _copiedNode = CType(pn.Controls(0), TalmeTix.dItem).Node
                            Exit For
                        End If
                    Next
                End If
            ElseIf e.Control And e.KeyCode = 86 Then    ' paste
                If _copiedNode Is Nothing Then
                    Return
                End If
                For Each pn As Panel In parr2
                    If pn.Focused Then
                        ' Measure panels insert through handleMeasures; other panels are cleared
                        ' and receive the item.
                        If sender.name.StartsWith("Panel_measure") Then
                            handleMeasures(pn.Name, getNewItem(_copiedNode))
                            Exit For
                        Else
                            pn.Controls.Clear()
                            pn.Controls.Add(getNewItem(_copiedNode))
                        End If
                    End If
                Next
            ElseIf e.KeyCode = 46 Then                  ' delete
                If sender.Controls.count > 0 Then
                    sender.Controls.RemoveAt(0)
                End If
            End If

            checkStatus4UI()
        Catch e1 As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Bubble, scatter, stock, funnel and candle charts give each measure slot a fixed role (such
    ''' as X, Y or size), so the item replaces or clears that slot alone. Other types treat the
    ''' panels as an ordered list via moveMeasures. pName must name a measure panel, or the index
    ''' runs past the array.
    ''' </summary>
    Private Sub handleMeasures(ByVal pName As String, Optional ByVal pd As TalmeTix.dItem = Nothing)
        Dim tid As ModuleChart.ChartTypeIndex = getTypeID()
        If tid = ModuleChart.ChartTypeIndex.BUBBLE _
            Or tid = ModuleChart.ChartTypeIndex.SCATTER _
            Or tid = ModuleChart.ChartTypeIndex.STOCK _
            Or tid = ModuleChart.ChartTypeIndex.FUNNEL _
            Or tid = ModuleChart.ChartTypeIndex.STOCK_CANDLE Then
            Dim i As Integer
            Dim pArr(4) As Panel
            pArr(0) = Me.Panel_measure
            pArr(1) = Me.Panel_measure2
            pArr(2) = Me.Panel_measure3
            pArr(3) = Me.Panel_measure4
            pArr(4) = Me.Panel_measure5
            Dim ps() As Panel = pArr
            For i = 0 To ps.Length - 1
                If ps(i).Name = pName Then
                    Exit For
                End If
            Next
            If Not (pd Is Nothing) Then
                ps(i).Controls.Clear()
                ps(i).Controls.Add(pd)
            Else
                ps(i).Controls.Clear()
            End If
        Else
            moveMeasures(pName, pd)
        End If
    End Sub
    ''' <summary>
    ''' Treats the five measure panels as a left-packed list. Insertion fills an empty left
    ''' neighbour if there is one, otherwise it shifts the items at and right of the target one step
    ''' right, dropping the last, and places the item. Removal shifts the later items left and
    ''' clears the last slot. For example, [A,B,C,_,_] with D dropped on panel 2 becomes
    ''' [A,D,B,C,_], and removing slot 1 from [A,B,C,_,_] gives [B,C,_,_,_].
    ''' </summary>
    Private Sub moveMeasures(ByVal pName As String, Optional ByVal pd As TalmeTix.dItem = Nothing)
        Dim i, j As Integer
        Dim pArr(4) As Panel
        pArr(0) = Me.Panel_measure
        pArr(1) = Me.Panel_measure2
        pArr(2) = Me.Panel_measure3
        pArr(3) = Me.Panel_measure4
        pArr(4) = Me.Panel_measure5
        Dim ps() As Panel = pArr
        Dim maxNo As Integer = ps.Length - 1
        For i = 0 To ps.Length - 1
            If ps(i).Name = pName Then
                Exit For
            End If
        Next
        If Not (pd Is Nothing) Then
            If i <> 0 Then
                If ps(i - 1).Controls.Count < 1 Then
                    ps(i - 1).Controls.Add(pd)
                    Return
                End If
            End If

            For j = maxNo To i + 1 Step -1
                If ps(j - 1).Controls.Count > 0 Then
                    ps(j).Controls.Clear()
                    ' Adding a control that already has a parent moves it, which empties the
                    ' source panel for the next step.
                    ps(j).Controls.Add(ps(j - 1).Controls(0))
                Else
                    ps(j).Controls.Clear()
                End If
            Next
            ps(i).Controls.Add(pd)
        Else
            For j = i To maxNo - 1
                If ps(j + 1).Controls.Count > 0 Then
                    ps(j).Controls.Clear()
                    ps(j).Controls.Add(ps(j + 1).Controls(0))
                Else
                    ps(j).Controls.Clear()
                End If
            Next
            ps(maxNo).Controls.Clear()
        End If
    End Sub
    ''' <summary>
    ''' Each panel entry gets its own control wrapping the shared tree node.
    ''' </summary>
    Public Function getNewItem(ByVal pNode As TreeNode) As TalmeTix.dItem
        Dim di As New TalmeTix.dItem(pNode)
        Return di
    End Function
    ''' <summary>
    ''' Fills the combos and captions from translations. Type and style item IDs are ModuleChart
    ''' enum values read back by getTypeID and getStyleID, so they must stay in step with those
    ''' enums. Calculation IDs 0, 1 and 2 are sum, count and average.
    ''' </summary>
    Public Sub setTranslator(ByVal translator As TelvaNia.XliffTranslator)

        Me.Text = translator.GetTranslation(getXliffId("caption"))
        Me.Combobox_type.Items.Add(New TalmeTix.ComboItem(10, translator.GetTranslation(getXliffId("area"))))
        Me.Combobox_type.Items.Add(New TalmeTix.ComboItem(11, translator.GetTranslation(getXliffId("area_p"))))
        Me.Combobox_type.Items.Add(New TalmeTix.ComboItem(12, translator.GetTranslation(getXliffId("area_s"))))
        Me.Combobox_type.Items.Add(New TalmeTix.ComboItem(29, translator.GetTranslation(getXliffId("area_abs_split2y"))))
        Me.Combobox_type.Items.Add(New TalmeTix.ComboItem(30, translator.GetTranslation(getXliffId("area_stack_split2y"))))

        Me.Combobox_type.Items.Add(New TalmeTix.ComboItem(19, translator.GetTranslation(getXliffId("bubble"))))
        Me.Combobox_type.Items.Add(New TalmeTix.ComboItem(44, translator.GetTranslation(getXliffId("bubble_dy"))))

        Me.Combobox_type.Items.Add(New TalmeTix.ComboItem(0, translator.GetTranslation(getXliffId("bar_v"))))
        Me.Combobox_type.Items.Add(New TalmeTix.ComboItem(1, translator.GetTranslation(getXliffId("bar_v_p"))))
        Me.Combobox_type.Items.Add(New TalmeTix.ComboItem(2, translator.GetTranslation(getXliffId("bar_v_s"))))
        Me.Combobox_type.Items.Add(New TalmeTix.ComboItem(31, translator.GetTranslation(getXliffId("bar_v_dy"))))
        Me.Combobox_type.Items.Add(New TalmeTix.ComboItem(32, translator.GetTranslation(getXliffId("bar_v_dys"))))
        Me.Combobox_type.Items.Add(New TalmeTix.ComboItem(33, translator.GetTranslation(getXliffId("bar_v_s_dy"))))
        Me.Combobox_type.Items.Add(New TalmeTix.ComboItem(34, translator.GetTranslation(getXliffId("bar_v_s_dys"))))
        Me.Combobox_type.Items.Add(New TalmeTix.ComboItem(35, translator.GetTranslation(getXliffId("bar_v_s_f"))))

        Me.Combobox_type.Items.Add(New TalmeTix.ComboItem(3, translator.GetTranslation(getXliffId("bar_h"))))
        Me.Combobox_type.Items.Add(New TalmeTix.ComboItem(4, translator.GetTranslation(getXliffId("bar_h_p"))))
        Me.Combobox_type.Items.Add(New TalmeTix.ComboItem(5, translator.GetTranslation(getXliffId("bar_h_s"))))
        Me.Combobox_type.Items.Add(New TalmeTix.ComboItem(36, translator.GetTranslation(getXliffId("bar_h_dy"))))
        Me.Combobox_type.Items.Add(New TalmeTix.ComboItem(37, translator.GetTranslation(getXliffId("bar_h_dys"))))
        Me.Combobox_type.Items.Add(New TalmeTix.ComboItem(38, translator.GetTranslation(getXliffId("bar_h_s_dy"))))
        Me.Combobox_type.Items.Add(New TalmeTix.ComboItem(39, translator.GetTranslation(getXliffId("bar_h_s_dys"))))

        Me.Combobox_type.Items.Add(New TalmeTix.ComboItem(17, translator.GetTranslation(getXliffId("combination"))))
        Me.Combobox_type.Items.Add(New TalmeTix.ComboItem(45, translator.GetTranslation(getXliffId("combination_dy"))))

        Me.Combobox_type.Items.Add(New TalmeTix.ComboItem(23, translator.GetTranslation(getXliffId("gauge_dial"))))
        Me.Combobox_type.Items.Add(New TalmeTix.ComboItem(24, translator.GetTranslation(getXliffId("gauge_statusmeter"))))

        Me.Combobox_type.Items.Add(New TalmeTix.ComboItem(22, translator.GetTranslation(getXliffId("funnel"))))

        Me.Combobox_type.Items.Add(New TalmeTix.ComboItem(7, translator.GetTranslation(getXliffId("line"))))
        Me.Combobox_type.Items.Add(New TalmeTix.ComboItem(8, translator.GetTranslation(getXliffId("line_p"))))
        Me.Combobox_type.Items.Add(New TalmeTix.ComboItem(9, translator.GetTranslation(getXliffId("line_s"))))
        Me.Combobox_type.Items.Add(New TalmeTix.ComboItem(40, translator.GetTranslation(getXliffId("line_dy"))))
        Me.Combobox_type.Items.Add(New TalmeTix.ComboItem(41, translator.GetTranslation(getXliffId("line_dys"))))
        Me.Combobox_type.Items.Add(New TalmeTix.ComboItem(42, translator.GetTranslation(getXliffId("line_s_dy"))))
        Me.Combobox_type.Items.Add(New TalmeTix.ComboItem(43, translator.GetTranslation(getXliffId("line_s_dys"))))

        Me.Combobox_type.Items.Add(New TalmeTix.ComboItem(16, translator.GetTranslation(getXliffId("pareto"))))

        Me.Combobox_type.Items.Add(New TalmeTix.ComboItem(6, translator.GetTranslation(getXliffId("pie"))))
        Me.Combobox_type.Items.Add(New TalmeTix.ComboItem(13, translator.GetTranslation(getXliffId("ring"))))
        Me.Combobox_type.Items.Add(New TalmeTix.ComboItem(15, translator.GetTranslation(getXliffId("radar"))))

        Me.Combobox_type.Items.Add(New TalmeTix.ComboItem(14, translator.GetTranslation(getXliffId("3d_bar"))))
        Me.Combobox_type.Items.Add(New TalmeTix.ComboItem(26, translator.GetTranslation(getXliffId("3d_cube"))))
        Me.Combobox_type.Items.Add(New TalmeTix.ComboItem(25, translator.GetTranslation(getXliffId("3d_area"))))
        Me.Combobox_type.Items.Add(New TalmeTix.ComboItem(27, translator.GetTranslation(getXliffId("3d_ribbon"))))
        Me.Combobox_type.Items.Add(New TalmeTix.ComboItem(28, translator.GetTranslation(getXliffId("3d_surface"))))
        Me.Combobox_type.Items.Add(New TalmeTix.ComboItem(18, translator.GetTranslation(getXliffId("scatter"))))
        Me.Combobox_type.Items.Add(New TalmeTix.ComboItem(46, translator.GetTranslation(getXliffId("scatter_dy"))))
        Me.Combobox_type.Items.Add(New TalmeTix.ComboItem(20, translator.GetTranslation(getXliffId("stock"))))
        Me.Combobox_type.Items.Add(New TalmeTix.ComboItem(21, translator.GetTranslation(getXliffId("stockcandle"))))

        ' Sorting by display text means item positions never match IDs, which is why selection
        ' always searches by ID.
        Me.Combobox_type.Sorted = True

        Me.Combobox_style.Items.Add(New TalmeTix.ComboItem(0, ""))
        Me.Combobox_style.Items.Add(New TalmeTix.ComboItem(8, translator.GetTranslation(getXliffId("style_april"))))
        Me.Combobox_style.Items.Add(New TalmeTix.ComboItem(1, translator.GetTranslation(getXliffId("style_autumn"))))
        Me.Combobox_style.Items.Add(New TalmeTix.ComboItem(2, translator.GetTranslation(getXliffId("style_blackwhite"))))
        Me.Combobox_style.Items.Add(New TalmeTix.ComboItem(9, translator.GetTranslation(getXliffId("style_comet"))))
        Me.Combobox_style.Items.Add(New TalmeTix.ComboItem(10, translator.GetTranslation(getXliffId("style_confetti"))))
        Me.Combobox_style.Items.Add(New TalmeTix.ComboItem(3, translator.GetTranslation(getXliffId("style_earth"))))
        Me.Combobox_style.Items.Add(New TalmeTix.ComboItem(4, translator.GetTranslation(getXliffId("style_executive"))))
        Me.Combobox_style.Items.Add(New TalmeTix.ComboItem(5, translator.GetTranslation(getXliffId("style_financial"))))
        Me.Combobox_style.Items.Add(New TalmeTix.ComboItem(11, translator.GetTranslation(getXliffId("style_glass"))))
        Me.Combobox_style.Items.Add(New TalmeTix.ComboItem(12, translator.GetTranslation(getXliffId("style_nautical"))))
        Me.Combobox_style.Items.Add(New TalmeTix.ComboItem(6, translator.GetTranslation(getXliffId("style_projection"))))
        Me.Combobox_style.Items.Add(New TalmeTix.ComboItem(7, translator.GetTranslation(getXliffId("style_regatta"))))
        Me.Combobox_style.Items.Add(New TalmeTix.ComboItem(13, translator.GetTranslation(getXliffId("style_southwest"))))

        Me.Label_measure.Text = translator.GetTranslation(getXliffId("values"))
        Me.Label_dimension1.Text = translator.GetTranslation(getXliffId("labels"))
        Me.Label_dimension2.Text = translator.GetTranslation(getXliffId("series"))
        Me.Label_data.Text = translator.GetTranslation(getXliffId("data"))
        Me.Label_layout.Text = translator.GetTranslation(getXliffId("layout"))
        Me.Label_type.Text = translator.GetTranslation(getXliffId("type"))
        Me.Label_style.Text = translator.GetTranslation(getXliffId("style"))
        Me.Label_calc.Text = translator.GetTranslation(getXliffId("aggregation"))
        Me.CheckBox_grouping.Text = translator.GetTranslation(getXliffId("gourp_by"))
        Me.Button_preview.Text = translator.GetTranslation(getXliffId("preview"))
        Me.CheckBox_on_group.Text = translator.GetTranslation(getXliffId("on_group"))

        mMes1 = translator.GetTranslation("crosstab.mes1")
        mMes2 = translator.GetTranslation("crosstab.mes2")


        Me.Combobox_calc.Items.Add(New TalmeTix.ComboItem(0, translator.GetTranslation("calculation.sum")))
        Me.Combobox_calc.Items.Add(New TalmeTix.ComboItem(1, translator.GetTranslation("calculation.count")))
        Me.Combobox_calc.Items.Add(New TalmeTix.ComboItem(2, translator.GetTranslation("calculation.average")))

        Me.OK_Button.Text = translator.GetTranslation("button_ok")
        Me.Cancel_Button.Text = translator.GetTranslation("button_cancel")

        Me.GroupBox_properties.Text = translator.GetTranslation(getXliffId("property"))

        ' Kept so checkStatus4UI can restore the default caption after a type with its own label.
        mValue_str = Me.Label_measure.Text
        mXY_str = "X, Y:"
        mXYSize_str = translator.GetTranslation(getXliffId("xysize"))

        mStockLabel_str = translator.GetTranslation(getXliffId("stocklabel"))
        mStockCandleLabel_str = translator.GetTranslation(getXliffId("stockcandlelabel"))
        mFunnelLabel_str = translator.GetTranslation(getXliffId("funnellabel"))
        CheckBox_bv.Text = translator.GetTranslation("treeview.businessview")
        Me.TabPage1.Text = translator.GetTranslation(getXliffId("builder"))
        Me.TabPage2.Text = translator.GetTranslation(getXliffId("advanced"))
        Me.Label_code.Text = translator.GetTranslation(getXliffId("code"))
    End Sub
    ''' <summary>
    ''' Builds resource keys under the chart prefix, for example "area" becomes "chart.area".
    ''' </summary>
    Private Function getXliffId(ByVal str As String) As String
        Return "chart." & str
    End Function

    Private Function getSubType() As ModuleChart.GraphSubType
        Dim gp As ModuleChart.GraphSubType
        Return gp
    End Function
    ''' <summary>
    ''' Converts the control state into a ChartXML, or ChartXMLGauge for gauges, with measures,
    ''' dimensions, layout, graph type and subtype, grouping, aggregation, for-each node, style and
    ''' the property object that the grid is editing.
    ''' </summary>
    Private Function setChartItems() As ChartXML
        Dim ci As ChartXML
        Dim m As String
        Dim d1, d2, nodeInfo, tm1, tm2, tm3, tm4, tm5 As String
        Dim ct4 As Object
        Dim cp As ModuleChart.ChartPropertyType

        Dim tb As TalmeTix.TBhtml = New TalmeTix.TBhtml
        tm1 = getMeasure(Me.Panel_measure)
        tm2 = getMeasure(Me.Panel_measure2)
        tm3 = getMeasure(Me.Panel_measure3)
        tm4 = getMeasure(Me.Panel_measure4)
        tm5 = getMeasure(Me.Panel_measure5)
        d1 = getDimension1()
        d2 = getDimension2()

        nodeInfo = getForEachNodeName()

        If isGauge Then
            ci = New ChartXMLGauge
        Else
            ci = New ChartXML
        End If
        ' The value setMeasure returns picks the layout: 2 or more gives TYPE_CHART4 with grouping
        ' or TYPE_CHART5 without. Below 2, a series dimension gives TYPE_CHART2, grouping
        ' TYPE_CHART3, and otherwise TYPE_CHART1.
        ct4 = ci.setMeasure(tm1, tm2, tm3, tm4, tm5)
        ci.setDimensions(d1, d2)
        ' caluculate the chart type
        If ct4 >= 2 Then
            ci.setChartType(ModuleChart.ChartType.TYPE_CHART4)
            If CheckBox_grouping.Checked Then
                ci.setChartType(ModuleChart.ChartType.TYPE_CHART4)
            Else
                ci.setChartType(ModuleChart.ChartType.TYPE_CHART5)
            End If
        Else
            If Len(d2) > 0 Then
                ci.setChartType(ModuleChart.ChartType.TYPE_CHART2)
            ElseIf CheckBox_grouping.Checked Then
                ci.setChartType(ModuleChart.ChartType.TYPE_CHART3)
            Else
                ci.setChartType(ModuleChart.ChartType.TYPE_CHART1)
            End If
        End If

        ' caluculate the graph type
        Dim cti As ModuleChart.ChartTypeIndex = getTypeID()
        Select Case cti
            Case ModuleChart.ChartTypeIndex.BAR_VER
                ' Direction 0 is used by the vertical bar, line, area and 3D cases and 1 by the
                ' horizontal bar cases.
                ci.setDirection(0)
                ci.setGraphType(ModuleChart.GraphType.TYPE_BAR)
            Case ModuleChart.ChartTypeIndex.BAR_VER_PERCENT
                ci.setDirection(0)
                ci.setGraphType(ModuleChart.GraphType.TYPE_BAR)
                ci.setGraphSubType(ModuleChart.GraphSubType.TYPE_PERCENT)
            Case ModuleChart.ChartTypeIndex.BAR_VER_STACKED
                ci.setDirection(0)
                ci.setGraphType(ModuleChart.GraphType.TYPE_BAR)
                ci.setGraphSubType(ModuleChart.GraphSubType.TYPE_STACKED)
            Case ModuleChart.ChartTypeIndex.BAR_VER_DUALY
                ci.setDirection(0)
                ci.setGraphType(ModuleChart.GraphType.TYPE_BAR)
                ci.setGraphSubType(ModuleChart.GraphSubType.TYPE_DUALY)
            Case ModuleChart.ChartTypeIndex.BAR_VER_DUALY_SPLIT
                ci.setDirection(0)
                ci.setGraphType(ModuleChart.GraphType.TYPE_BAR)
                ci.setGraphSubType(ModuleChart.GraphSubType.TYPE_DUALY_SPLIT)
            Case ModuleChart.ChartTypeIndex.BAR_VER_STACKED_DUALY
                ci.setDirection(0)
                ci.setGraphType(ModuleChart.GraphType.TYPE_BAR)
                ci.setGraphSubType(ModuleChart.GraphSubType.TYPE_STACKED_DUALY)
            Case ModuleChart.ChartTypeIndex.BAR_VER_STACKED_DUALY_SPLIT
                ci.setDirection(0)
                ci.setGraphType(ModuleChart.GraphType.TYPE_BAR)
                ci.setGraphSubType(ModuleChart.GraphSubType.TYPE_STACKED_DUALY_SPLIT)
            Case ModuleChart.ChartTypeIndex.BAR_VER_STACKED_FLOAT
                ci.setDirection(0)
                ci.setGraphType(ModuleChart.GraphType.TYPE_BAR)
                ci.setGraphSubType(ModuleChart.GraphSubType.TYPE_STACKED_FLOAT)

            Case ModuleChart.ChartTypeIndex.BAR_HOR
                ci.setDirection(1)
                ci.setGraphType(ModuleChart.GraphType.TYPE_BAR)
            Case ModuleChart.ChartTypeIndex.BAR_HOR_PERCENT
                ci.setDirection(1)
                ci.setGraphType(ModuleChart.GraphType.TYPE_BAR)
                ci.setGraphSubType(ModuleChart.GraphSubType.TYPE_PERCENT)
            Case ModuleChart.ChartTypeIndex.BAR_HOR_STACKED
                ci.setDirection(1)
                ci.setGraphType(ModuleChart.GraphType.TYPE_BAR)
                ci.setGraphSubType(ModuleChart.GraphSubType.TYPE_STACKED)
            Case ModuleChart.ChartTypeIndex.BAR_HOR_DUALY
                ci.setDirection(1)
                ci.setGraphType(ModuleChart.GraphType.TYPE_BAR)
                ci.setGraphSubType(ModuleChart.GraphSubType.TYPE_DUALY)
            Case ModuleChart.ChartTypeIndex.BAR_HOR_DUALY_SPLIT
                ci.setDirection(1)
                ci.setGraphType(ModuleChart.GraphType.TYPE_BAR)
                ci.setGraphSubType(ModuleChart.GraphSubType.TYPE_DUALY_SPLIT)
            Case ModuleChart.ChartTypeIndex.BAR_HOR_STACKED_DUALY
                ci.setDirection(1)
                ci.setGraphType(ModuleChart.GraphType.TYPE_BAR)
                ci.setGraphSubType(ModuleChart.GraphSubType.TYPE_STACKED_DUALY)
            Case ModuleChart.ChartTypeIndex.BAR_HOR_STACKED_DUALY_SPLIT
                ci.setDirection(1)
                ci.setGraphType(ModuleChart.GraphType.TYPE_BAR)
                ci.setGraphSubType(ModuleChart.GraphSubType.TYPE_STACKED_DUALY_SPLIT)
            Case ModuleChart.ChartTypeIndex.PIE
                ci.setGraphType(ModuleChart.GraphType.TYPE_PIE)
            Case ModuleChart.ChartTypeIndex.LINE_CHART
                ci.setDirection(0)
                ci.setGraphType(ModuleChart.GraphType.TYPE_LINE)
            Case ModuleChart.ChartTypeIndex.LINE_PERCENT
                ci.setDirection(0)
                ci.setGraphType(ModuleChart.GraphType.TYPE_LINE)
                ci.setGraphSubType(ModuleChart.GraphSubType.TYPE_PERCENT)
            Case ModuleChart.ChartTypeIndex.LINE_STACKED
                ci.setDirection(0)
                ci.setGraphType(ModuleChart.GraphType.TYPE_LINE)
                ci.setGraphSubType(ModuleChart.GraphSubType.TYPE_STACKED)
            Case ModuleChart.ChartTypeIndex.LINE_DUALY
                ci.setDirection(0)
                ci.setGraphType(ModuleChart.GraphType.TYPE_LINE)
                ci.setGraphSubType(ModuleChart.GraphSubType.TYPE_DUALY)
            Case ModuleChart.ChartTypeIndex.LINE_DUALY_SPLIT
                ci.setDirection(0)
                ci.setGraphType(ModuleChart.GraphType.TYPE_LINE)
                ci.setGraphSubType(ModuleChart.GraphSubType.TYPE_DUALY_SPLIT)
            Case ModuleChart.ChartTypeIndex.LINE_STACKED_DUALY
                ci.setDirection(0)
                ci.setGraphType(ModuleChart.GraphType.TYPE_LINE)
                ci.setGraphSubType(ModuleChart.GraphSubType.TYPE_STACKED_DUALY)
            Case ModuleChart.ChartTypeIndex.LINE_STACKED_DUALY_SPLIT
                ci.setDirection(0)
                ci.setGraphType(ModuleChart.GraphType.TYPE_LINE)
                ci.setGraphSubType(ModuleChart.GraphSubType.TYPE_STACKED_DUALY_SPLIT)

            Case ModuleChart.ChartTypeIndex.AREA_VER
                ci.setDirection(0)
                ci.setGraphType(ModuleChart.GraphType.TYPE_AREA)
            Case ModuleChart.ChartTypeIndex.AREA_VER_PERCENT
                ci.setDirection(0)
                ci.setGraphType(ModuleChart.GraphType.TYPE_AREA)
                ci.setGraphSubType(ModuleChart.GraphSubType.TYPE_PERCENT)
            Case ModuleChart.ChartTypeIndex.AREA_VER_STACKED
                ci.setDirection(0)
                ci.setGraphType(ModuleChart.GraphType.TYPE_AREA)
                ci.setGraphSubType(ModuleChart.GraphSubType.TYPE_STACKED)
            Case ModuleChart.ChartTypeIndex.AREA_VER_DUALY_SPLIT
                ci.setDirection(0)
                ci.setGraphType(ModuleChart.GraphType.TYPE_AREA)
                ci.setGraphSubType(ModuleChart.GraphSubType.TYPE_STACKED_DUALY)
            Case ModuleChart.ChartTypeIndex.AREA_VER_STACKED_DUALY_SPLIT
                ci.setDirection(0)
                ci.setGraphType(ModuleChart.GraphType.TYPE_AREA)
                ci.setGraphSubType(ModuleChart.GraphSubType.TYPE_STACKED_DUALY_SPLIT)

            Case ModuleChart.ChartTypeIndex.RING
                ci.setGraphType(ModuleChart.GraphType.TYPE_RING)
            Case ModuleChart.ChartTypeIndex.THREE_D
                ci.setDirection(0)
                ci.setGraphType(ModuleChart.GraphType.TYPE_THREE_D)
            Case ModuleChart.ChartTypeIndex.THREE_D_AREA
                ci.setDirection(0)
                ci.setGraphType(ModuleChart.GraphType.TYPE_THREE_D)
                ci.setGraphSubType(ModuleChart.GraphSubType.TYPE_AREA)
            Case ModuleChart.ChartTypeIndex.THREE_D_CUBE
                ci.setDirection(0)
                ci.setGraphType(ModuleChart.GraphType.TYPE_THREE_D)
                ci.setGraphSubType(ModuleChart.GraphSubType.TYPE_CUBE)
            Case ModuleChart.ChartTypeIndex.THREE_D_RIBBON
                ci.setDirection(0)
                ci.setGraphType(ModuleChart.GraphType.TYPE_THREE_D)
                ci.setGraphSubType(ModuleChart.GraphSubType.TYPE_RIBBON)
            Case ModuleChart.ChartTypeIndex.THREE_D_SURFACE
                ci.setDirection(0)
                ci.setGraphType(ModuleChart.GraphType.TYPE_THREE_D)
                ci.setGraphSubType(ModuleChart.GraphSubType.TYPE_SURFASE)
            Case ModuleChart.ChartTypeIndex.RADAR
                ci.setGraphType(ModuleChart.GraphType.TYPE_RADAR)
            Case ModuleChart.ChartTypeIndex.PARETO
                ci.setGraphType(ModuleChart.GraphType.TYPE_PARETO)
            Case ModuleChart.ChartTypeIndex.COMBINATION
                ci.setGraphType(ModuleChart.GraphType.TYPE_COMBINATION)
                ' Combination, scatter and bubble keep only the first three, two and three
                ' measures. The layout above was already chosen from all five.
                ci.setMeasure(tm1, tm2, tm3, "", "")
            Case ModuleChart.ChartTypeIndex.COMBINATION_DUALY
                ci.setGraphType(ModuleChart.GraphType.TYPE_COMBINATION)
                ci.setMeasure(tm1, tm2, tm3, "", "")
                ci.setGraphSubType(ModuleChart.GraphSubType.TYPE_DUALY)
            Case ModuleChart.ChartTypeIndex.SCATTER
                ci.setGraphType(ModuleChart.GraphType.TYPE_SCATTER)
                ci.setMeasure(tm1, tm2, "", "", "")
            Case ModuleChart.ChartTypeIndex.SCATTER_DUALY
                ci.setGraphType(ModuleChart.GraphType.TYPE_SCATTER)
                ci.setMeasure(tm1, tm2, "", "", "")
                ci.setGraphSubType(ModuleChart.GraphSubType.TYPE_DUALY)
            Case ModuleChart.ChartTypeIndex.BUBBLE
                ci.setGraphType(ModuleChart.GraphType.TYPE_BUBLLE)
                ci.setMeasure(tm1, tm2, tm3, "", "")
            Case ModuleChart.ChartTypeIndex.BUBBLE_DUALY
                ci.setGraphType(ModuleChart.GraphType.TYPE_BUBLLE)
                ci.setMeasure(tm1, tm2, tm3, "", "")
                ci.setGraphSubType(ModuleChart.GraphSubType.TYPE_DUALY)
            Case ModuleChart.ChartTypeIndex.STOCK
                ci.setGraphType(ModuleChart.GraphType.TYPE_STOCK)
            Case ModuleChart.ChartTypeIndex.STOCK_CANDLE
                ci.setGraphType(ModuleChart.GraphType.TYPE_STOCK_CANDLE)
            Case ModuleChart.ChartTypeIndex.FUNNEL
                ci.setGraphType(ModuleChart.GraphType.TYPE_FUNNEL)
            Case ModuleChart.ChartTypeIndex.GAUGE_DIAL
                ci.setGraphType(ModuleChart.GraphType.TYPE_GAUGE)
                ci.setGaugeSubType(ModuleChart.GaugeSubType.TYPE_DIAL)
            Case ModuleChart.ChartTypeIndex.GAUGE_STATUSMETER
                ci.setGraphType(ModuleChart.GraphType.TYPE_GAUGE)
                ci.setGaugeSubType(ModuleChart.GaugeSubType.TYPE_STATUSMETER)
        End Select
        ' When grouping is on, the labels field is also the group-by field.
        If CheckBox_grouping.Checked = False Then
            ci.setIsGrouping(False)
        Else
            ci.setIsGrouping(True)
            ci.setGroupby(d1)
        End If
        ci.setCalcType(getCalcID())
        ci.setNodeInfo(nodeInfo)
        ci.setStyle(getStyleID())
        ci.IsOnGrouping = Me.CheckBox_on_group.Checked
        cp = ModuleChart.getChartPropertyType(cti)
        ' Hands over the same object the property grid edits, so grid changes reach the chart XML.
        ci.ChartPropertyClass = mCpAr(cp)
        Return ci
    End Function
    ''' <summary>
    ''' Writes the chart file and returns its path, or an empty string on failure. Hand-edited code
    ''' is passed to generateFile and the result is reloaded to detect gauge XML from its root
    ''' element: Gaugeset or Gauge means gauge, Graph means not, and none of them gives the mMes2
    ''' warning. Malformed XML shows the parser message. Otherwise the builder state goes through
    ''' setChartItems.
    ''' </summary>
    Private Function createChartXMLFiles() As String
        Dim ci As ChartXML = New ChartXML
        If _codeUpdated Then
            ci.generateFile((TextBox_code.Text.Trim))
            Dim xmlDoc As New System.Xml.XmlDocument
            xmlDoc.XmlResolver = Nothing
            Try
                xmlDoc.Load(ci.getFilePath)
                Dim ndSel As System.Xml.XmlNode = Nothing
                ndSel = xmlDoc.SelectSingleNode("//Gaugeset")
                If ndSel Is Nothing Then
                    ndSel = xmlDoc.SelectSingleNode("//Gauge")
                    If ndSel Is Nothing Then
                        ndSel = xmlDoc.SelectSingleNode("//Graph")
                        If ndSel Is Nothing Then
                            System.Windows.Forms.MessageBox.Show(mMes2, "Template Builder for Word", Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning)
                            Return ""
                        End If
                        _isGaugeAdvanced = False
                    Else
                        _isGaugeAdvanced = True
                    End If
                Else
                    _isGaugeAdvanced = True
                End If
            Catch ex As Exception
                System.Windows.Forms.MessageBox.Show(ex.Message, "Template Builder for Word", Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning)
                Return ""
            End Try
        Else
            ci = setChartItems()
            If isGauge Then
                CType(ci, ChartXMLGauge).generateFile()
            Else
                ci.generateFile("")
            End If
        End If

        Return ci.getFilePath

    End Function
    ''' <summary>
    ''' Same XML that compareCode regenerates, without the stylesheet wrapper, used to fill the code
    ''' tab.
    ''' </summary>
    Private Function getChartXMLString() As String
        Dim ci As ChartXML = setChartItems()
        If isGauge Then
            Return (CType(ci, ChartXMLGauge)).createChart_gauge()
        Else
            Return ci.createChart
        End If
    End Function
    ''' <summary>
    ''' Refreshes the code text from the builder unless the user has edited it. When OK is disabled
    ''' the selection is incomplete, so the text is cleared. _updatingCode keeps TextChanged from
    ''' treating this write as a user edit, and errors leave the text unchanged.
    ''' </summary>
    Private Sub setCode()
        _updatingCode = True
        Try
            If Me.OK_Button.Enabled Then
                If _codeUpdated = False Then
                    Me.TextBox_code.Text = getChartXMLString()
                End If
            Else
                If _codeUpdated = False Then
                    Me.TextBox_code.Text = ""
                End If
            End If
        Catch e As Exception

        End Try
        _updatingCode = False
    End Sub
    ''' <summary>
    ''' Renders the real chart as a preview. Controls are locked, the chart file is written and
    ''' checked for content, and the previous temp image is deleted so a stale file cannot pass as
    ''' new output. Render exceptions are ignored; success is judged only by the temp image existing
    ''' with more than one byte.
    ''' </summary>
    Private Sub updatePreview2()
        Dim tb As TalmeTix.TBhtml = New TalmeTix.TBhtml
        disableDD()
        Dim strsqlXML As String = createChartXMLFiles()
        Me.PB_preview.clearImage()
        System.Windows.Forms.Application.DoEvents()
        If strsqlXML.Length <= 0 Then
            Me.PB_preview.setMessage(mMes2)
            enableDD()
            Return
        End If
        Dim fi As FileInfo = New FileInfo(strsqlXML)
        If fi.Length <= 0 Then
            Me.PB_preview.setMessage(mMes2)
            enableDD()
            Return
        End If
        ' delete previous Chart.png
        Dim tbp As TalmeTix.TBPath = New TalmeTix.TBPath
        Dim dummyChart As String = tbp.getTMPPath() & "\" & ModuleChart.chartFileName
        Try
            File.Delete(dummyChart)
        Catch e As Exception
        End Try

        Dim sts As Boolean
        Try
            Dim ci As ChartImage = New ChartImage(strsqlXML, mDataXMLPath, mLocale, isGauge)
            ci.setJavahome(mJavaHome)
            ci.isPreview = True
            ci.generate()
        Catch e As Exception
        End Try
        If File.Exists(dummyChart) Then
            Dim fif As FileInfo = New FileInfo(dummyChart)
            If fif.Length > 1 Then
                PB_preview.loadImage(fif.FullName)
                mLastLoadedImage = dummyChart
            Else
                Me.PB_preview.clearImage()
                Me.PB_preview.setMessage(mMes2)
            End If
        Else
            Me.PB_preview.clearImage()
            Me.PB_preview.setMessage(mMes2)
            mLastLoadedImage = ""
        End If
        System.Windows.Forms.Application.DoEvents()
        enableDD()
    End Sub
    Private Sub Button_preview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_preview.Click
        updatePreview2()
    End Sub

    ''' <summary>
    ''' Dragging an item back onto the tree removes it from its panel; measure panels go through
    ''' handleMeasures, whose clear or shift also removes the dragged item.
    ''' </summary>
    Private Sub TreeView_all_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TreeView_all.DragDrop
        If e.Data.GetDataPresent(GetType(TalmeTix.dItem)) = False Then
            Return
        End If

        Dim ti As TalmeTix.dItem = CType(e.Data.GetData(GetType(TalmeTix.dItem)), TalmeTix.dItem)
        Dim p As Panel = CType(ti.Parent, Panel)
        If p.Name.StartsWith("Panel_measure") Then
            handleMeasures(p.Name)
        Else
            p.Controls.RemoveAt(p.Controls.IndexOf(ti))
        End If
        checkStatus4UI()
    End Sub
    ''' <summary>
    ''' Central rule engine, run after every change. Hand-edited code locks the builder and leaves
    ''' only OK and Cancel. Otherwise OK needs the first measure and a labels field, with per-type
    ''' overrides below. Grouping is disabled once a series field is set, and aggregation is only
    ''' offered with a series or grouping.
    ''' </summary>
    Public Sub checkStatus4UI()
        If _codeUpdated = True Then
            disableDD()
            enableOK(True)
            Cancel_Button.Enabled = True
            Return
        End If

        enableStyle(True)
        '  buid 2 arrays, one is panels for checking condtion, the other is all measure panels
        Dim mArr(4) As Panel
        mArr(0) = Me.Panel_measure
        mArr(1) = Me.Panel_measure2
        mArr(2) = Me.Panel_measure3
        mArr(3) = Me.Panel_measure4
        mArr(4) = Me.Panel_measure5
        Dim mps() As Panel = mArr
        Dim tgt(mps.Length - 1) As Boolean
        ' Index of the first empty measure slot, or 5 when all are filled. For [A,B,_,_,_] it is
        ' 2, and the default branch then shows panels 0 to 2: the filled ones plus one empty drop
        ' target.
        Dim empty_j As Integer = 5
        Dim empy_flg As Boolean = True
        For i As Integer = 0 To mps.Length - 1
            If mps(i).Controls.Count > 0 Then
                tgt(i) = True
            Else
                tgt(i) = False
                If empy_flg = True Then
                    empty_j = i
                    empy_flg = False
                End If
            End If
        Next
        Dim d1 As Boolean = False
        If Me.Panel_dimension1.Controls.Count > 0 Then
            d1 = True
        End If
        Dim d2 As Boolean = False
        If Me.Panel_dimension2.Controls.Count > 0 Then
            d2 = True
        End If
        ' OK button status
        If tgt(0) = True And d1 = True Then
            enableOK(True)
        Else
            enableOK(False)
        End If
        ' grouping status
        If d1 = True And d2 = True Then
            CheckBox_grouping.Enabled = False
        Else
            CheckBox_grouping.Enabled = True
        End If
        ' calc status
        Dim ct As ModuleChart.ChartTypeIndex = getTypeID()
        If d2 Then
            enableCalc(True)
        ElseIf CheckBox_grouping.Checked Then
            enableCalc(True)
        Else
            Me.Combobox_calc.Enabled = False
            enableCalc(False)
        End If

        Me.Label_measure.Text = mValue_str
        If ct = ModuleChart.ChartTypeIndex.COMBINATION Or ct = ModuleChart.ChartTypeIndex.COMBINATION_DUALY Then
            changeMeasureVisible(4)
        ElseIf ct = ModuleChart.ChartTypeIndex.SCATTER Or ct = ModuleChart.ChartTypeIndex.SCATTER_DUALY Then
            changeMeasureVisible(3)
            enableDimension2(False)
            Me.Label_measure.Text = mXY_str
            ' Scatter needs X and Y in the first two slots.
            If tgt(0) = True And tgt(1) = True And d1 = True Then
                enableOK(True)
            Else
                enableOK(False)
            End If
        ElseIf ct = ModuleChart.ChartTypeIndex.BUBBLE Or ct = ModuleChart.ChartTypeIndex.BUBBLE_DUALY Then
            changeMeasureVisible(4)
            enableDimension2(False)
            Me.Label_measure.Text = mXYSize_str
            If tgt(0) = True And tgt(1) = True And tgt(2) = True And d1 = True Then
                enableOK(True)
            Else
                enableOK(False)
            End If
        ElseIf ct = ModuleChart.ChartTypeIndex.STOCK Then
            changeMeasureVisible(6)
            Me.Label_measure.Text = mStockLabel_str
            enableDimension2(False)
            ' Stock needs slots 2 to 4 and labels; slot 1 is optional.
            If tgt(1) = True And tgt(2) = True And tgt(3) = True And d1 = True Then
                enableOK(True)
            Else
                enableOK(False)
            End If
        ElseIf ct = ModuleChart.ChartTypeIndex.STOCK_CANDLE Then
            changeMeasureVisible(6)
            Me.Label_measure.Text = mStockCandleLabel_str
            enableDimension2(False)
            enableOK(True)
            If d1 = True Then
                ' Candle accepts slots 1 and 4 with 2 and 3 empty, or all four filled; any other
                ' pattern disables OK.
                If (tgt(0) = True And tgt(1) = False And tgt(2) = False And tgt(3) = True) Then

                ElseIf (tgt(0) = True And tgt(1) = True And tgt(2) = True And tgt(3) = True) Then

                Else
                    enableOK(False)
                End If
            Else
                enableOK(False)
            End If
        ElseIf ct = ModuleChart.ChartTypeIndex.FUNNEL Then
            Me.Label_measure.Text = mFunnelLabel_str
            changeMeasureVisible(3)
            enableDimension2(False)
            If d1 = True And tgt(0) = True And tgt(1) = True Then
                enableOK(True)
            Else
                enableOK(False)
            End If
        ElseIf ct = ModuleChart.ChartTypeIndex.GAUGE_DIAL Or ct = ModuleChart.ChartTypeIndex.GAUGE_STATUSMETER Then
            enableStyle(False)
            If tgt(0) = True Then
                enableOK(True)
            End If
            ' The series panel is offered only with a labels field and no second measure, so
            ' multiple measures and a series never combine.
            If tgt(1) = True Then
                enableDimension2(False)
            ElseIf d1 = True Then
                enableDimension2(True)
            Else
                enableDimension2(False)
            End If
            For j As Integer = 1 To mps.Length - 1
                mps(j).Visible = False
            Next
        ElseIf ct = ModuleChart.ChartTypeIndex.PARETO Then
            enableDimension2(False)
        Else
            changeMeasureVisible(empty_j + 2)
            If tgt(1) = True Then
                enableDimension2(False)
            ElseIf d1 = True Then
                enableDimension2(True)
            Else
                enableDimension2(False)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Preview follows OK, but stays off with "on group" checked, because that mode copies the
    ''' sample image instead of rendering.
    ''' </summary>
    Private Sub enableOK(ByVal pFlg As Boolean)
        OK_Button.Enabled = pFlg
        Me.Button_preview.Enabled = pFlg
        If Me.CheckBox_on_group.Checked = True Then
            Me.Button_preview.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Shows the first pIndex minus 1 measure panels; for example 4 shows three and 6 shows all
    ''' five. Values above 4 switch to the wide layout.
    ''' </summary>
    Private Sub changeMeasureVisible(Optional ByVal pIndex As Integer = 6)
        Dim i As Integer
        Dim mArr(4) As Panel
        mArr(0) = Me.Panel_measure
        mArr(1) = Me.Panel_measure2
        mArr(2) = Me.Panel_measure3
        mArr(3) = Me.Panel_measure4
        mArr(4) = Me.Panel_measure5
        Dim mps() As Panel = mArr
        For i = 0 To mps.Length - 1
            If i < (pIndex - 1) Then
                mps(i).Visible = True
            Else
                mps(i).Visible = False
            End If
        Next
        If pIndex > 4 Then
            changeMeasurePosition(True)
        Else
            changeMeasurePosition(False)
        End If
    End Sub
    ''' <summary>
    ''' Wide mode gives all five panels the fifth panel's original width; narrow mode resizes only
    ''' the first three. The panels are then chained left to right with a 2-pixel gap.
    ''' </summary>
    Private Sub changeMeasurePosition(ByVal pMax As Boolean)
        Dim i As Integer
        If pMax = True Then
            Me.Panel_measure.Width = mOriginalMesureWidth2
            Me.Panel_measure2.Width = mOriginalMesureWidth2
            Me.Panel_measure3.Width = mOriginalMesureWidth2
            Me.Panel_measure4.Width = mOriginalMesureWidth2
            Me.Panel_measure5.Width = mOriginalMesureWidth2
        Else
            Me.Panel_measure.Width = mOriginalMesureWidth1
            Me.Panel_measure2.Width = mOriginalMesureWidth1
            Me.Panel_measure3.Width = mOriginalMesureWidth1
        End If
        Me.Panel_measure2.Left = Me.Panel_measure.Left + Me.Panel_measure.Width + 2
        Me.Panel_measure3.Left = Me.Panel_measure2.Left + Me.Panel_measure2.Width + 2
        Me.Panel_measure4.Left = Me.Panel_measure3.Left + Me.Panel_measure3.Width + 2
        Me.Panel_measure5.Left = Me.Panel_measure4.Left + Me.Panel_measure4.Width + 2
    End Sub
    Private Sub enableChartProperty(ByVal pFlg As Boolean)
        If pFlg Then
            Me.ChartProperty.CategoryForeColor = SystemColors.ControlText
            Me.GroupBox_properties.ForeColor = SystemColors.ControlText
        Else
            Me.ChartProperty.CategoryForeColor = SystemColors.GrayText
            Me.GroupBox_properties.ForeColor = SystemColors.GrayText
        End If
        Me.ChartProperty.Enabled = pFlg
    End Sub
    Private Sub enableMeasure(ByVal pFlg As Boolean)
        If pFlg Then
            Me.Panel_measure.Enabled = True
            Me.Label_measure.ForeColor = SystemColors.ControlText
            Me.Panel_measure.BackColor = Color.White

            Me.Panel_measure2.Enabled = True
            Me.Panel_measure2.BackColor = Color.White

            Me.Panel_measure3.Enabled = True
            Me.Panel_measure3.BackColor = Color.White

            Me.Panel_measure4.Enabled = True
            Me.Panel_measure4.BackColor = Color.White

            Me.Panel_measure5.Enabled = True
            Me.Panel_measure5.BackColor = Color.White
        Else
            Me.Panel_measure.Enabled = False
            Me.Label_measure.ForeColor = SystemColors.GrayText
            Me.Panel_measure.BackColor = SystemColors.Control
            Me.Panel_measure2.Enabled = False
            Me.Panel_measure2.BackColor = SystemColors.Control
            Me.Panel_measure3.Enabled = False
            Me.Panel_measure3.BackColor = SystemColors.Control
            Me.Panel_measure4.Enabled = False
            Me.Panel_measure4.BackColor = SystemColors.Control
            Me.Panel_measure5.Enabled = False
            Me.Panel_measure5.BackColor = SystemColors.Control


        End If
    End Sub
    Private Sub enableDimension1(ByVal pFlg As Boolean)
        If pFlg Then
            Me.Panel_dimension1.Enabled = True
            Me.Label_dimension1.ForeColor = SystemColors.ControlText
            Me.Panel_dimension1.BackColor = Color.White
        Else
            Me.Panel_dimension1.Enabled = False
            Me.Label_dimension1.ForeColor = SystemColors.GrayText
            Me.Panel_dimension1.BackColor = SystemColors.Control
        End If
    End Sub
    Private Sub enableDimension2(ByVal pFlg As Boolean)
        If pFlg Then
            Me.Panel_dimension2.Enabled = True
            Me.Label_dimension2.ForeColor = SystemColors.ControlText
            Me.Panel_dimension2.BackColor = Color.White
        Else
            Me.Panel_dimension2.Enabled = False
            Me.Label_dimension2.ForeColor = SystemColors.GrayText
            Me.Panel_dimension2.BackColor = SystemColors.Control
        End If
    End Sub
    Private Sub enableType(ByVal pFlg As Boolean)
        If pFlg Then
            Me.Combobox_type.Enabled = True
            Me.Label_type.ForeColor = SystemColors.ControlText
        Else
            Me.Combobox_type.Enabled = False
            Me.Label_type.ForeColor = SystemColors.GrayText
        End If
    End Sub
    Private Sub enableTitle(ByVal pFlg As Boolean)
        If pFlg Then
        End If
    End Sub
    Private Sub enableStyle(ByVal pFlg As Boolean)
        If pFlg Then
            Me.Combobox_style.Enabled = True
            Me.Label_style.ForeColor = SystemColors.ControlText
        Else
            Me.Combobox_style.Enabled = False
            Me.Label_style.ForeColor = SystemColors.GrayText
        End If
    End Sub
    Private Sub enableLegend(ByVal pFlg As Boolean)
        If pFlg Then
        End If
    End Sub
    ''' <summary>
    ''' Enabling fills an empty selection with the first item (sum); disabling clears the shown
    ''' text.
    ''' </summary>
    Private Sub enableCalc(ByVal pFlg As Boolean)
        If pFlg Then
            Me.Combobox_calc.Enabled = True
            Me.Label_calc.ForeColor = SystemColors.ControlText
            If Me.Combobox_calc.Text = "" Then
                Me.Combobox_calc.SelectedIndex = 0
            End If
        Else
            Me.Combobox_calc.Enabled = False
            Me.Label_calc.ForeColor = SystemColors.GrayText
            Me.Combobox_calc.Text = ""
        End If
    End Sub

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' Copies every public property of the source that is not Nothing onto the same-named property
    ''' of the target, so settings shared between chart classes survive a type change. An exception
    ''' stops the copy at that property, and the properties copied before it are kept.
    ''' </summary>
    Private Sub copyPropertyGriditems(ByVal pOrg As ChartProperties, ByVal pNew As ChartProperties)
        Try
            Dim pis() As Reflection.PropertyInfo = pOrg.GetType.GetProperties()
            Dim pi As Reflection.PropertyInfo
            For Each pi In pis
                If pi.GetValue(pOrg, Nothing) IsNot Nothing Then
                    Dim pi2 As Reflection.PropertyInfo = pNew.GetType.GetProperty(pi.Name)
                    If pi2 IsNot Nothing Then
                        pi2.SetValue(pNew, pi.GetValue(pOrg, Nothing), Nothing)
                    End If
                End If
            Next
        Catch e As Exception

        End Try
    End Sub
    ''' <summary>
    ''' When the new type uses a different property class, the current object's values are copied
    ''' into every other slot, not just the new one, then the grid switches. The same class needs no
    ''' change.
    ''' </summary>
    Private Sub setPropertyGrid()
        Dim i As Integer

        Dim tid As ModuleChart.ChartTypeIndex = getTypeID()

        Try
            Dim cp As ModuleChart.ChartPropertyType = ModuleChart.getChartPropertyType(tid)
            If cp = mPrevPropertyType Then
                Return
            End If
            For i = 0 To mCpAr.Length - 1
                If mPrevPropertyType <> i Then
                    copyPropertyGriditems(mCpAr(mPrevPropertyType), mCpAr(i))
                End If
            Next
            Me.ChartProperty.SelectedObject = mCpAr(cp)
            mPrevPropertyType = cp
        Catch e As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Ignored during setup; otherwise it switches the property object, shows the type's sample
    ''' image and re-runs the UI rules.
    ''' </summary>
    Private Sub Combobox_type_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combobox_type.SelectedIndexChanged
        If mSetUpDone = False Then
            Return
        End If

        setPropertyGrid()
        loadSamplePreview()
        checkStatus4UI()
    End Sub

    Private Sub CheckBox_grouping_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox_grouping.CheckedChanged
        If mSetUpDone = False Then
            Return
        End If
        checkStatus4UI()
    End Sub
    ''' <summary>
    ''' Sample image for the current type in the image folder. Gauges always use the default style,
    ''' since their style combo is disabled.
    ''' </summary>
    Private Function getSampleFilePath() As String
        Dim tp As TalmeTix.TBPath = New TalmeTix.TBPath
        Dim fn As String = getFileName(getTypeID(), getStyleID(), True, True)
        If isGauge Then
            fn = getFileName(getTypeID(), ModuleChart.ChartStyle.sDEFAULT, True, True)
        End If
        Dim path As String = tp.getIMGPath() & "\" & fn
        Return path
    End Function
    ''' <summary>
    ''' A missing sample file is ignored and leaves the previous image and mLastLoadedImage in
    ''' place.
    ''' </summary>
    Private Sub loadSamplePreview()
        Try
            Dim path As String = getSampleFilePath()
            Me.PB_preview.loadImage(path)
            mLastLoadedImage = path
        Catch e As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Builds "chart_&lt;type&gt;_&lt;style&gt;_&lt;3D&gt;_&lt;gradient&gt;.png" with t or f for
    ''' the flags; for example BAR_VER with sDEFAULT and both flags True gives
    ''' chart_BAR_VER_sDEFAULT_t_t.png.
    ''' </summary>
    Private Function getFileName(ByVal pType As ModuleChart.ChartTypeIndex, ByVal pStyle As ModuleChart.ChartStyle, ByVal p3D As Boolean, ByVal pGradient As Boolean) As String
        Dim fn As String = "chart"
        Dim a As String
        fn = fn & "_" & pType.ToString & "_" & pStyle.ToString & "_"
        If p3D Then
            a = "t"
        Else
            a = "f"
        End If
        fn = fn & a & "_"
        If pGradient Then
            a = "t"
        Else
            a = "f"
        End If
        fn = fn & a & ".png"
        Return fn
    End Function

    Private Sub Combobox_style_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combobox_style.SelectedIndexChanged
        If mSetUpDone = False Then
            Return
        End If

        loadSamplePreview()
    End Sub
    Private Sub CheckBox_3D_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If mSetUpDone = False Then
            Return
        End If

        loadSamplePreview()
    End Sub

    Private Sub CheckBox_gradient_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If mSetUpDone = False Then
            Return
        End If

        loadSamplePreview()
    End Sub

    Private Sub CheckBox_on_group_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox_on_group.CheckedChanged
        checkStatus4UI()
    End Sub

    Private Sub TextBox_title_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub ChartDialog2_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        reloadImage()
    End Sub

    Private Sub ChartDialog2_ImeModeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ImeModeChanged
        reloadImage()
    End Sub
    ''' <summary>
    ''' Loads the remembered image again only if its file still exists.
    ''' </summary>
    Private Sub reloadImage()
        If File.Exists(mLastLoadedImage) Then
            PB_preview.loadImage(mLastLoadedImage)
        End If
    End Sub

    Private Sub GroupBox_chart_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupBox_chart.Enter

    End Sub
    ''' <summary>
    ''' Fades the form in over eleven opacity steps from 0 to 1.0 with 50 ms pauses, about half a
    ''' second, blocking the UI thread while messages are pumped.
    ''' </summary>
    Private Sub ChartDialog3_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        For i As Integer = 0 To 10

            Windows.Forms.Application.DoEvents()
            Windows.Forms.Application.DoEvents()

            Me.Opacity = 0.1 * i

            Windows.Forms.Application.DoEvents()
            Windows.Forms.Application.DoEvents()
            System.Threading.Thread.Sleep(50)
        Next
    End Sub

    ''' <summary>
    ''' Redraws the tree with or without the business view; it is ignored during setup.
    ''' </summary>
    Private Sub UpdateTreeview(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox_bv.CheckedChanged
        If mSetUpDone = False Then
            Return
        End If
        _xml2t.redrawTree(CheckBox_bv.Checked)
    End Sub

    Private Sub Label_Title_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Label_legend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub TextBox_legend_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Only text changes on the code tab count as user edits. Non-empty text switches to code mode,
    ''' and clearing the text hands control back to the builder.
    ''' </summary>
    Private Sub TextBox_code_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox_code.TextChanged
        If mSetUpDone = False Then
            Return
        End If
        If _updatingCode Then
            Return
        End If
        If Me.Tab_chart.SelectedIndex = 1 Then
            If Me.TextBox_code.Text.Length > 0 Then
                _codeUpdated = True
            Else
                _codeUpdated = False
            End If
        End If
        checkStatus4UI()
    End Sub

    ''' <summary>
    ''' Switching tabs refreshes the generated code, re-applies the UI rules and shows the last
    ''' image again.
    ''' </summary>
    Private Sub Tab_chart_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tab_chart.SelectedIndexChanged
        setCode()
        checkStatus4UI()
        reloadImage()
    End Sub

    Private Sub Combobox_calc_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Combobox_calc.DropDownClosed
        reloadImage()
    End Sub
End Class
