''' <summary>
''' Runs the cross-tab dialog and, when the user confirms, turns the selections into a Crosstab3 and
''' creates it. startModule builds a translator for the UI locale, configures the dialog, then reads
''' back columns, rows, measures, the for-each node and CrossTabProperties. Aggregation, sort and
''' row-layout values are mapped to IDs through the list classes. setDataPath and setbvFile must be
''' called before startModule, because their values are read only when the dialog is configured.
''' </summary>
Public Class CrossTab
    Inherits TBWordObjectsStart

    ''' <summary>
    ''' Return codes of startModule: -1 for any caught exception, 0 when the cross tab was created,
    ''' and 1 when the dialog was not confirmed.
    ''' </summary>
    Const ERROREND = -1
    Const CLICKEDOK = 0
    Const CLICKEDCANCEL = 1
    Private mDataFilePath As String = ""
    Private _bvFile As String = ""
    ''' <summary>
    ''' When a file exists at this path, startModule shows a message and uses this path instead of
    ''' the one given to setbvFile.
    ''' </summary>
    Private _bvDebug As String = "C:\out.xml"
    Private _word2007flg As Boolean = False

    ''' <summary>
    ''' Chooses how the dialog is made: True creates it with New, and False creates it through
    ''' CreateObject by its ProgID.
    ''' </summary>
    Public Property word2007flg() As Boolean
        Get
            Return _word2007flg
        End Get
        Set(ByVal value As Boolean)
            _word2007flg = value
        End Set
    End Property

    Public Overrides Sub setbvFile(ByVal pPath As String)
        _bvFile = pPath
    End Sub
    Public Overrides Sub setDataPath(ByVal pPath As String)
        mDataFilePath = pPath
    End Sub
    Public Overrides Function startModule() As Integer
        Try
            Dim lTPProp As TalmeTix.TBProperty = New TalmeTix.TBProperty
            Dim lTranslator As TelvaNia.XliffTranslator
            lTranslator = New TelvaNia.XliffTranslator
            Dim lFTAgent As TelvaNia.FileTranslationAgent = New TelvaNia.FileTranslationAgent
            lTranslator.addTranslationAgent(lFTAgent)
            lTranslator.setCurrentLocale(lTPProp.UILocale)

            Dim lCrossTabDialog As TBCrossTab.CrossTabDialog4
            If _word2007flg Then
                lCrossTabDialog = New TBCrossTab.CrossTabDialog4()
            Else
                lCrossTabDialog = CreateObject("TBCrossTab.CrossTabDialog4")
            End If
            lCrossTabDialog.setTranslator(lTranslator)
            lCrossTabDialog.setDataPath(mDataFilePath)
            If System.IO.File.Exists(_bvDebug) Then
                System.Windows.Forms.MessageBox.Show(_bvDebug & "for BV debug")
                _bvFile = _bvDebug
            End If

            lCrossTabDialog.bvFile = _bvFile

            lCrossTabDialog.setDispalyChange(lTPProp.ChangeDisplay)
            lCrossTabDialog.setLocale(lTPProp.RunLocale)

            If Len(lTPProp.JavaHome) > 1 Then
            End If

            ' Selections are read only when getIsOKClicked reports True. Otherwise the method
            ' returns CLICKEDCANCEL without creating anything.
            lCrossTabDialog.showDlg()
            Dim lProp As TBCrossTab.CrossTabProperties
            If lCrossTabDialog.getIsOKClicked Then
                Dim lDoCrosstab3 As TBRTFTemplate.Crosstab3
                Try
                    lProp = lCrossTabDialog.CrossTabPropertiesObject
                    lDoCrosstab3 = New TBRTFTemplate.Crosstab3()
                    lDoCrosstab3.TableHeaderColor = lTPProp.TableHeaderColor
                    lDoCrosstab3.setColItems(lCrossTabDialog.getColItems())
                    lDoCrosstab3.setRowItems(lCrossTabDialog.getRowItems())

                    Dim lm() As String = lCrossTabDialog.getMeasures()
                    lDoCrosstab3.setMeasureItems(lm)
                    lDoCrosstab3.setForeachNode(lCrossTabDialog.getForEachNodeName())

                    Dim lCrossTabAggList As TBCrossTab.CrosstabAggregationList
                    lCrossTabAggList = New TBCrossTab.CrosstabAggregationList
                    ' getID converts the dialog's aggregation value into the ID Crosstab3 expects.
                    ' The sort options and the row style below follow the same pattern with their
                    ' own lists.
                    lDoCrosstab3.setCalc(lCrossTabAggList.getID(lProp.Aggregation()))


                    lDoCrosstab3.ColTotal = lProp.Column_TotalEx
                    lDoCrosstab3.RowTotal = lProp.Row_TotalEx
                    lDoCrosstab3.ColSubTotal = lProp.Column_SubTotalEx
                    lDoCrosstab3.RowSubTotal = lProp.Row_SubTotalEx
                    lDoCrosstab3.FormatString = lProp.Format

                    Dim lCrosstabSortOptionList As TBCrossTab.CrosstabSortOptionList
                    lCrosstabSortOptionList = New TBCrossTab.CrosstabSortOptionList
                    lDoCrosstab3.SortCol1 = lCrosstabSortOptionList.getID(lProp.SortCol1())
                    lDoCrosstab3.SortCol2 = lCrosstabSortOptionList.getID(lProp.SortCol2())
                    lDoCrosstab3.SortCol3 = lCrosstabSortOptionList.getID(lProp.SortCol3())
                    lDoCrosstab3.SortCol4 = lCrosstabSortOptionList.getID(lProp.SortCol4())
                    lDoCrosstab3.SortRow1 = lCrosstabSortOptionList.getID(lProp.SortRow1())
                    lDoCrosstab3.SortRow2 = lCrosstabSortOptionList.getID(lProp.SortRow2())
                    lDoCrosstab3.SortRow3 = lCrosstabSortOptionList.getID(lProp.SortRow3())
                    lDoCrosstab3.SortRow4 = lCrosstabSortOptionList.getID(lProp.SortRow4())
                    lDoCrosstab3.SortRow5 = lCrosstabSortOptionList.getID(lProp.SortRow5())

                    Dim lCrosstabRowLayoutList As TBCrossTab.CrosstabRowLayoutList
                    lCrosstabRowLayoutList = New TBCrossTab.CrosstabRowLayoutList
                    lDoCrosstab3.RowStyle = lCrosstabRowLayoutList.getID(lProp.RowStyle)

                    ' The XSLT 2.0 property is saved through the base class before create(False)
                    ' builds the crosstab.
                    Me.saveXSLT20Property()
                    lDoCrosstab3.create(False)
                    lDoCrosstab3 = Nothing

                Catch exception As TBRTFTemplate.TBCodeTooLongException
                    MsgBox(lTranslator.GetTranslation("message3"), , "Template Builder for Word")
                    Return ERROREND

                Catch ex As Exception
                    MsgBox(ex.Message, , "Template Builder for Word")
                    Return ERROREND
                End Try
            Else
                Return CLICKEDCANCEL
            End If
            Return CLICKEDOK
        Catch ex As Exception
            MsgBox(ex.Message, , "Template Builder for Word")
            Return ERROREND
        End Try


    End Function
End Class
