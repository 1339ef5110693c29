' Generates the layout of a crosstab template table. Cell by cell it writes form fields that hold
' template loop and value tags, then it shades cells, clears borders and merges cells. create
' picks between the inherited standard layout and an OUTLINE layout, in which each row-item level
' occupies its own table row and is indented one column further than its parent. Cells are
' addressed by one running index, (row-1)*mTColNum + column, so every step depends on mTRowNum,
' mTColNum and _ColHeaderEndCell being set first. Merges run last, because merging changes the
' index of every later cell. tRange carries the current cell range from one putFFr call to the
' next.
Imports System.Windows.Forms
Imports System.Text
Public Class Crosstab3 : Inherits Crosstab2

    ''' <summary>
    ''' Chooses the layout used by create: only the OUTLINE value switches to the _outline methods,
    ''' and any other value uses the inherited layout.
    ''' </summary>
    Public Property RowStyle() As CROSSTAB_ROW_STYLE
        Get
            Return _row_style
        End Get
        Set(ByVal value As CROSSTAB_ROW_STYLE)
            _row_style = value
        End Set
    End Property

    Public Sub New(ByVal pfile As String)
        MyBase.New(pfile)
    End Sub
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Counts and the header end cell are fixed before createTable, then content is written into
    ''' cells by index, and border clearing and merges come last so merged cells cannot shift the
    ''' indices the earlier steps rely on.
    ''' </summary>
    Protected Sub create_outline()
        mTRowNum = getRowNum_outline()
        mTColNum = getColNum_outline()
        setColHeaderEndCell()
        createTable()
        createColHeaders_outline() 'OUTLINE
        If _IsMultiMeasure Then createMultiMeasureColHeaders_outline() 'OUTLINE
        createRowHeaders_outline() 'OUTLINE
        putHorizontalBreak()
        If mRowTotalFlg Then
            createTotalCol_outline() 'OUTLINE
        End If
        If mColTotalFlg Then createTotalRow_outline() 'OUTLINE
        createDataField_outline() 'OUTLINE
        createSubTotalArea()
        ' Border blocks go in the indent cells of the deepest row level, and with a single row
        ' item there are no indent columns.
        If rowItemNum > 1 Then putBorderBlock()
        eraceBorders_outline() 'OUTLINE
        mergeRowHeader_outline() 'OUTLINE
        If _IsMultiMeasure Then mergeColHeaders_outline() 'OUTLINE
        If mRowTotalFlg Then mergeTotalColHeaders()

    End Sub
    Public Sub create(Optional ByVal pPreviewFlg As Boolean = False)

        mPreview_flg = pPreviewFlg
        refreshFFArr()
        ' More than one measure needs an extra header row of measure names and merged column
        ' headers.
        If Me.measureItemNum > 1 Then
            _IsMultiMeasure = True
        End If
        If _row_style = CROSSTAB_ROW_STYLE.OUTLINE Then 'OUTLINE
            create_outline()
            Return 'OUTLINE
        End If
        mTRowNum = getRowNum()
        mTColNum = getColNum()
        setColHeaderEndCell()
        createTable()
        createColHeaders()
        If _IsMultiMeasure Then createMultiMeasureColHeaders()
        createRowHeaders()
        putHorizontalBreak()
        If mRowTotalFlg Then createTotalCol()
        If mColTotalFlg Then createTotalRow()
        createDataField()
        eraceBorders()
        If mColSubTotalFlg Then mergeRowHeaders()
        mergeColHeaders()
        If mRowTotalFlg Then mergeTotalColHeaders()

    End Sub
    'OUTLINE row style version of getColNum
    Protected Function getColNum_outline() As Integer
        ' One column per row level for the outline indent, one per measure, and one per measure
        ' again for totals. Example: 2 row items, 3 measures and a row total give 2 + 3 + 3 = 8
        ' columns.
        getColNum_outline = rowItemNum + measureItemNum
        If mRowTotalFlg Then getColNum_outline = getColNum_outline + Me.measureItemNum
    End Function
    'OUTLINE
    Private Function getRowNum_outline() As Integer
        ' One header row per column level, one row per row level, plus the total row and the
        ' measure-name row. Example: 2 column items, 3 row items, a column total and several
        ' measures give 2 + 3 + 1 + 1 = 7 rows.
        getRowNum_outline = colItemNum + rowItemNum
        If mColTotalFlg Then getRowNum_outline = getRowNum_outline + 1
        If _IsMultiMeasure Then
            getRowNum_outline = getRowNum_outline + 1
        End If
    End Function
    'OUTLINE
    Protected Sub createMultiMeasureColHeaders_outline()
        ' Starts one cell before column rowItemNum+1 of row colItemNum+1, the row just below the
        ' column-level headers, because the loop increments before use.
        Dim iRow As Integer = rowItemNum + (mTColNum * colItemNum)
        Dim i As Integer, j As Integer
        Dim sFF As String
        Dim FORM_ENDF As New System.Text.StringBuilder
        sFF = ""

        For i = 1 To Me.measureItemNum
            iRow = iRow + 1
            tRange = getCellRange(iRow)
            ' Only the first measure cell opens the nested column loops, from the group variable's
            ' C1 down to C{colItemNum}. One closing field per loop is collected so the last
            ' measure cell closes them all, and the whole run of measure names repeats per column.
            If i = 1 Then
                For j = 1 To colItemNum
                    If j = 1 Then
                        sFF = "<?for-each@column:$" & mGVName & " //C1?>"
                    Else
                        sFF = "<?for-each@column:.//C" & j.ToString & "?>"
                    End If
                    tRange = putFFr(tRange, "G", sFF)
                    FORM_ENDF.Append(ENDF)
                Next
            End If
            insertTextAfter(tRange, Me._MeasureItems(i - 1))
            If i = Me.measureItemNum Then
                tRange = putFFr(tRange, "E", FORM_ENDF.ToString)
            End If
            tRange.ParagraphFormat.Alignment = 1
            tRange.Cells.VerticalAlignment = 1

        Next

        ' With a row total, the measure names are written again in the total columns that follow,
        ' outside any column loop.
        If mRowTotalFlg Then
            For i = 1 To Me.measureItemNum
                iRow = iRow + 1
                tRange = getCellRange(iRow, False)
                insertTextAfter(tRange, Me._MeasureItems(i - 1))
                tRange.ParagraphFormat.Alignment = 1
                tRange.Cells.VerticalAlignment = 1
            Next
        End If
    End Sub
    'OUTLINE row style
    Protected Sub createColHeaders_outline()
        Dim i As Integer

        For i = 1 To Me.colItemNum
            putColHeader_outline(i)
        Next 'i
    End Sub
    'OUTLINE
    Protected Sub putColHeader_outline(ByVal pLevel As Integer)

        ' Column level pLevel goes in header row pLevel, at the first column after the rowItemNum
        ' outline columns. Example: with rowItemNum 2 and mTColNum 6, level 2 lands at cell 3 + 6
        ' = 9.
        Dim iRow As Integer = rowItemNum + 1
        tRange = getCellRange(iRow + (Me.mTColNum * (pLevel - 1)))
        Dim sCmd As String
        Dim i As Integer
        Dim sFF As String = ""
        Dim FORM_ENDF As New System.Text.StringBuilder

        For i = 1 To pLevel
            ' Only the deepest level of a single-measure table uses FORCOLUMN. Upper levels use
            ' FORCELL, and so does every level when a measure-name row sits below.
            If colItemNum = pLevel And Not _IsMultiMeasure Then
                sCmd = FORCOLUMN
            Else
                sCmd = FORCELL
            End If
            If i = 1 Then
                sFF = "<?" & sCmd & "$" & mGVName & "//C1?>"
            Else
                sFF = "<?" & sCmd & ".//C" & i.ToString & "?>"
            End If
            tRange = putFFr(tRange, "G", sFF)
            FORM_ENDF.Append(ENDF)
        Next

        sFF = "<?./H?>"
        tRange = putFFr(tRange, Me.mColItems(pLevel - 1), sFF)
        ' Upper levels get a column span read from the data, while the deepest level keeps a
        ' single column.
        If colItemNum > pLevel Then
            tRange = putFFr(tRange, "NC", getColmunSpannedString_outline(pLevel))
        End If
        tRange = putFFr(tRange, "E", FORM_ENDF.ToString)
        tRange.ParagraphFormat.Alignment = 1

    End Sub
    'OUTLINE
    Protected Function getColmunSpannedString_outline(Optional ByVal pLevel As Integer = 0) As String
        ' Builds an XSL attribute that sets number-columns-spanned from the ./CS value of the
        ' current node.
        Dim sb As New System.Text.StringBuilder
        sb.Append("<xsl:attribute name=" & Chr(34) & "number-columns-spanned" & Chr(34) & " xdofo:ctx=" & Chr(34) & "block" & Chr(34) & _
                  "><xsl:value-of select=" & Chr(34))

        sb.Append("./CS")

        sb.Append(Chr(34) & "/>")
        sb.Append("</xsl:attribute>")
        getColmunSpannedString_outline = sb.ToString

    End Function
    'OUTLINE
    Protected Sub createRowHeaders_outline()
        Dim i As Integer
        Dim sb As New System.Text.StringBuilder
        ' Each level opens its own row loop in its own row. The closing fields for all levels are
        ' collected and placed together after the deepest row, so lower-level rows repeat inside
        ' their parents.
        For i = 1 To rowItemNum
            putRowHeader_outline(i)
            sb.Append(ENDF)
        Next
        ' The closing cell is rowItemNum rows below _ColHeaderEndCell, in the same column.
        tRange = getCellRange(_ColHeaderEndCell + (Me.mTColNum * rowItemNum))
        tRange = putFFr(tRange, "E", sb.ToString)
    End Sub
    'OUTLINE
    Protected Sub putRowHeader_outline(ByVal pLevel As Integer)

        Dim i As Integer
        ' Staircase placement: level pLevel sits pLevel-1 rows below the first body row, in column
        ' pLevel. Example: with mTColNum 7, levels 1, 2 and 3 land at _ColHeaderEndCell + 1, + 9
        ' and + 17.
        Dim iRow As Integer = _ColHeaderEndCell + (Me.mTColNum * (pLevel - 1)) + pLevel
        Dim sb As New System.Text.StringBuilder
        tRange = getCellRange(iRow)
        ' Only the top level iterates over the group variable, and deeper levels iterate relative
        ' to the enclosing loop's node.
        If pLevel = 1 Then
            sb.Append("<?for-each:$" & mGVName & "//R" & pLevel.ToString & "?>")
        Else
            sb.Append("<?for-each:.//R" & pLevel.ToString & "?>")
        End If
        tRange = putFFr(tRange, "G", sb.ToString)
        tRange = putFFr(tRange, Me.mRowItems(pLevel - 1), "<?./H?>")
    End Sub
    'OUTLINE
    Protected Sub createDataField_outline()
        Dim i As Integer, j As Integer
        Dim sFF As String
        ' Data cells sit on the deepest row level's row, starting at the first column after the
        ' outline columns. Example: rowItemNum 2 and mTColNum 6 give _ColHeaderEndCell + 6 + 3.
        Dim iTargetCell As Integer = _ColHeaderEndCell + (Me.mTColNum * (rowItemNum - 1)) + rowItemNum + 1
        tRange = getCellRange(iTargetCell)

        Dim FORM_ENDF As New System.Text.StringBuilder

        ' Opens one cell loop per column level over R{rowItemNum}C{i}. The closing fields are
        ' attached after the last measure so all measure cells repeat together.
        For i = 1 To colItemNum
            sFF = "<?for-each@cell:.//R" & rowItemNum.ToString & "C" & i.ToString & "?>"
            tRange = putFFr(tRange, "G", sFF)
            FORM_ENDF.Append(ENDF)

        Next
        ' Measures fill consecutive cells M1..Mn, each shaded white.
        For i = 1 To measureItemNum
            tRange = putFFr(tRange, "999", "<?./M" & i.ToString & "?>", True)
            If i = measureItemNum Then tRange = putFFr(tRange, "E", FORM_ENDF.ToString)
            tRange.ParagraphFormat.Alignment = 2
            mTbl.Range.Cells.Item(iTargetCell).Shading.BackgroundPatternColor = wdColorWhite
            iTargetCell = iTargetCell + 1
            tRange = getCellRange(iTargetCell)
        Next

    End Sub
    'OUTLINE
    Protected Sub createSubTotalArea()
        Dim i As Integer, j As Integer
        Dim sFF As String
        Dim iTargetCell As Integer
        ' Every row level above the deepest gets subtotal cells beside its header, inside one loop
        ' over the deepest column level. The loop field, closing field and white shading are
        ' written even when mColSubTotalFlg is off, and then the cells hold no value fields.
        For i = 1 To rowItemNum - 1
            iTargetCell = _ColHeaderEndCell + (Me.mTColNum * (i - 1)) + rowItemNum + 1
            tRange = getCellRange(iTargetCell)

            sFF = "<?for-each@cell:.//R" & i.ToString & "C" & colItemNum.ToString & "?>"
            tRange = putFFr(tRange, "G", sFF)
            For j = 1 To measureItemNum
                If mColSubTotalFlg Then
                    tRange = putFFr(tRange, "999", "<?./T" & j.ToString & "?>", True)
                End If

                If j = measureItemNum Then
                    tRange = putFFr(tRange, "E", ENDF)
                End If
                tRange.ParagraphFormat.Alignment = 2
                mTbl.Range.Cells.Item(iTargetCell).Shading.BackgroundPatternColor = wdColorWhite
                iTargetCell = iTargetCell + 1
                tRange = getCellRange(iTargetCell)
            Next
        Next
    End Sub

    '--------------------------------------------
    Protected Sub putBorderBlock()
        ' Each indent cell, columns 1 to rowItemNum-1, of the deepest row-level row gets the same
        ' conditional border field.
        Dim tStr As String = getBorderBlockString
        Dim j, iTargetCell As Integer
        For j = 1 To rowItemNum - 1
            iTargetCell = _ColHeaderEndCell + (Me.mTColNum * (rowItemNum - 1)) + j
            tRange = getCellRange(iTargetCell)
            tRange = putFFr(tRange, "B", tStr)
        Next
    End Sub
    Protected Function getBorderBlockString() As String
        Dim i As Integer
        Dim FF As New System.Text.StringBuilder
        FF.Append("<?if@block:")
        ' Example with rowItemNum 3: "<?if@block:ancestor::R1/RS!=./R1N or
        ' ancestor::R2/RS!=./R2N?>". If any of these comparisons differs, the block's bottom
        ' border is set to none.
        For i = 1 To rowItemNum - 1
            If i > 1 Then FF.Append(" or ")
            FF.Append("ancestor::R" & i.ToString & "/RS!=./R" & i.ToString & "N")
        Next
        FF.Append("?>")
        FF.Append("<?attribute@block:border-bottom;'0.5pt none #000000'?><?end if?>")
        Return FF.ToString
    End Function
    'OUTLINE
    Protected Sub eraceBorders_outline() ''OUTLINE
        eraceSharedHeaderBorders_outline()
        eraceRowHeaderBorders()
        If mColTotalFlg Then eraceTotalRowHeaderBorders()
    End Sub
    'OUTLINE
    Protected Sub eraceSharedHeaderBorders_outline()
        ' Covers the corner above the row headers, which is the first rowItemNum cells of each
        ' header row, with one extra header row in multi-measure mode. Border -4 is cleared on all
        ' but the last corner column and border 3 on all but the last header row.
        Dim i, j, iBasePos, iTargetPos As Integer

        Dim iColNum As Integer = colItemNum
        If _IsMultiMeasure Then iColNum = iColNum + 1

        For j = 1 To iColNum
            iBasePos = mTColNum * (j - 1)
            For i = 1 To rowItemNum
                iTargetPos = iBasePos + i
                With mTbl.Range.Cells.Item(iTargetPos)
                    If j <= iColNum And i < rowItemNum Then
                        .Borders.Item(-4).LineStyle = 0
                    End If
                    If j < iColNum Then
                        .Borders.Item(3).LineStyle = 0
                    End If
                End With
            Next
        Next
    End Sub
    'OUTLINE
    Protected Sub eraceRowHeaderBorders() 'OUTLINE
        Dim i, j, iBasePos, iTargetPos As Integer
        ' For each upper row level, clears border 3 on its header cell and on the cells straight
        ' below it, down to the row above the deepest level. Example with rowItemNum 3: level 1
        ' clears two cells and level 2 clears one.
        For i = 1 To rowItemNum - 1
            iBasePos = _ColHeaderEndCell + (Me.mTColNum * (i - 1)) + i
            For j = 1 To rowItemNum - i

                iTargetPos = iBasePos + (mTColNum * (j - 1))
                With mTbl.Range.Cells.Item(iTargetPos)
                    .Borders.Item(3).LineStyle = 0
                End With
            Next
        Next
    End Sub
    'OUTLINE
    Protected Sub mergeColHeaders_outline() 'OUTLINE
        Dim i, j As Integer, iTargetCell As Integer
        ' Works bottom-up because merging leaves fewer cells in a row and shifts the index of
        ' every later cell, so going upward keeps the indices of rows still to be merged valid.
        ' Each header is merged with the measureItemNum-1 cells to its right so it spans all
        ' measures.
        For i = colItemNum To 1 Step -1
            iTargetCell = (Me.mTColNum * (i - 1)) + rowItemNum + 1
            j = measureItemNum - 1
            mTbl.Range.Cells.Item(iTargetCell).Select()
            tSelection.MoveRight(Unit:=1, Count:=j, Extend:=1)
            tSelection.Cells.Merge()
            tSelection.Range.ParagraphFormat.Alignment = 1
        Next

    End Sub
    'OUTLINE
    Protected Sub mergeRowHeader_outline() 'OUTLINE
        Dim i, j As Integer
        Dim iTargetCell As Integer
        ' Uses the same bottom-up order. Each upper row-level header is merged with the
        ' rowItemNum-i indent cells to its right, so with rowItemNum 3, level 2 spans columns 2-3
        ' and level 1 spans columns 1-3. The deepest level is not merged.
        For i = rowItemNum - 1 To 1 Step -1
            iTargetCell = _ColHeaderEndCell + (Me.mTColNum * (i - 1)) + i
            j = rowItemNum - i
            mTbl.Range.Cells.Item(iTargetCell).Select()
            tSelection.MoveRight(Unit:=1, Count:=j, Extend:=1)
            tSelection.Cells.Merge()
        Next
    End Sub
    'OUTLINE
    Protected Sub createTotalCol_outline() 'OUTLINE
        Dim i, j As Integer
        Dim iStartPos As Integer, iBasePos As Integer, iTargetCell As Integer
        ' iBasePos for level i is mTColNum*i cells after _ColHeaderEndCell, in the same column and
        ' i rows down. The total cells are the measureItemNum cells ending there.
        iStartPos = _ColHeaderEndCell + mTColNum
        For i = 1 To Me.rowItemNum
            iBasePos = iStartPos + (Me.mTColNum * (i - 1))
            ' Without row subtotals or without column subtotals only the deepest level gets
            ' total cells.
            If Not mRowSubTotalFlg And i <> Me.rowItemNum Then Continue For
            If Not mColSubTotalFlg And i <> Me.rowItemNum Then Continue For

            ' Cells are filled right to left: measure j goes measureItemNum-j cells before
            ' iBasePos, so with 3 measures T3, T2 and T1 land at iBasePos, -1 and -2.
            For j = measureItemNum To 1 Step -1
                iTargetCell = iBasePos - (Me.measureItemNum - j)
                tRange = getCellRange(iTargetCell)
                tRange = putFFr(tRange, "999", "<?./T" & j.ToString & "?>", True)
                tRange.ParagraphFormat.Alignment = 2
                mTbl.Range.Cells.Item(iTargetCell).Shading.BackgroundPatternColor = wdColorGray10
            Next
        Next
        createTotalColLabel()
    End Sub
    'OUTLINE
    Protected Sub createTotalRow_outline()
        ' Starts on the last table row, at the first column after the outline columns.
        Dim iTargetCell As Integer = Me.mTColNum * (Me.mTRowNum - 1) + (Me.rowItemNum + 1)
        tRange = getCellRange(iTargetCell)
        Dim sFF As String
        Dim j, i As Integer
        Dim iBasePos As Integer
        Dim FORM_ENDF As New System.Text.StringBuilder

        ' Column loops wrap the total cells so one set of per-measure totals repeats per deepest
        ' column value, with the closing fields after the last measure.
        For i = 1 To colItemNum
            If i = 1 Then
                sFF = "<?for-each@cell:$" & mGVName & "//C1?>"
            Else
                sFF = "<?for-each@cell:.//C" & i.ToString & "?>"
            End If
            tRange = putFFr(tRange, "G", sFF)
            FORM_ENDF.Append(ENDF)
        Next

        For i = 1 To Me.measureItemNum
            tRange = putFFr(tRange, "999", "<?./T" & i.ToString & "?>", True)
            tRange.ParagraphFormat.Alignment = 2
            mTbl.Range.Cells.Item(iTargetCell).Shading.BackgroundPatternColor = wdColorGray10
            If i = measureItemNum Then
                tRange = putFFr(tRange, "E", FORM_ENDF.ToString)
            End If
            iTargetCell = iTargetCell + 1
            tRange = getCellRange(iTargetCell)
        Next

        ' Grand totals take the last measureItemNum cells of the table. They are filled right to
        ' left like the total column and shaded wdColorGray20 instead of wdColorGray10.
        If Me.mRowTotalFlg Then
            iBasePos = mTColNum * mTRowNum
            For j = measureItemNum To 1 Step -1
                iTargetCell = iBasePos - (Me.measureItemNum - j)
                tRange = getCellRange(iTargetCell)
                tRange = putFFr(tRange, "999", "<?$" & mGVName & "//M0/M" & j.ToString & "/T?>", True)
                tRange.ParagraphFormat.Alignment = 2
                mTbl.Range.Cells.Item(iTargetCell).Shading.BackgroundPatternColor = wdColorGray20
            Next
        End If

    End Sub
End Class
