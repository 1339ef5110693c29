''' <summary>
''' Lays out a crosstab as a Word table and fills its cells with form fields whose tags are template
''' instructions. Column items group the source records across the page, row items group them down
''' the page, and each data cell aggregates one measure. create is the entry point and runs a fixed
''' sequence: it sizes and adds the table, writes the header and data loops, then adds totals,
''' hidden helpers, border removal, shading, width changes and merges. The steps address cells by a
''' one-based row-major index over the unmerged mTColNum by mTRowNum grid. All setters therefore
''' need to run before create, and merging has to come last. Most writes go through getCellRange and
''' putFFr, which share tRange.
''' </summary>
Public Class Crosstab
    Inherits TBWordObjects

#Region "プロパティー"
    ''' <summary>
    ''' Name of the template variable that holds the column groups, set at construction as "c" plus
    ''' clock digits. putHorizontalBreak defines it in cell 1, and the first column level in the
    ''' headers, data rows and total row iterates it.
    ''' </summary>
    Protected mGVName As String

    ''' <summary>
    ''' Width in points given to each column when the table is added. Later steps narrow single
    ''' cells to 36, 32 or 22.
    ''' </summary>
    Protected Const CELLWIDTH = 72

    ''' <summary>
    ''' Loop tag prefixes. FORCELL and FORCOLUMN are the values that getGroupXsl receives from the
    ''' header and data builders.
    ''' </summary>
    Protected Const FORGCELL As String = "for-each-group@cell:"
    Protected Const FORCELL As String = "for-each@cell:"
    Protected Const FORCOLUMN As String = "for-each@column:"
    Protected Const FORGCOLUMN As String = "for-each-group@column:"
    Protected Const FORG As String = "for-each-group:"

    ''' <summary>
    ''' Closing tags. Nested loops are closed by concatenating one copy per open loop, so ColItemNum
    ''' = 3 gives three ENDF in a row.
    ''' </summary>
    Protected Const ENDF = "<?end for-each?>"
    Protected Const ENDFG = "<?end for-each-group?>"

    ''' <summary>
    ''' The expression that deeper row levels regroup, so each row level groups only the records of
    ''' its parent group.
    ''' </summary>
    Protected Const CG = "current-group()"

    ''' <summary>
    ''' Item names supplied by the setters. If left unassigned, colItemNum or rowItemNum returns -1.
    ''' </summary>
    Protected mColItems() As String
    Protected mRowItems() As String
    Protected mMeasure As String
    ''' <summary>
    ''' Path of the repeating source element. Level-one rows, the column groups, single-level
    ''' columns and the totals all group or select from it.
    ''' </summary>
    Protected mForeachNode As String
    ''' <summary>
    ''' Aggregation chosen through setCalc. getMeasureTag turns it into sum, count, or sum div
    ''' count.
    ''' </summary>
    Protected mCalc As CROSSTAB_CALC_INDEX

    ''' <summary>
    ''' Set by create. When true, loop sources get the position()=1 predicate from getPrvXsl, and
    ''' inserted text is set to 8-point Arial.
    ''' </summary>
    Protected mPreview_flg As Boolean

    ''' <summary>
    ''' Grid size computed by createTable. Cell indexes are row-major over this unmerged grid: in a
    ''' 6-column table, row 3 column 2 is 6*2+2 = 14.
    ''' </summary>
    Protected mTColNum As Integer
    Protected mTRowNum As Integer

    ''' <summary>
    ''' Hex color digits without a prefix, parsed by putCellColors into the header shading.
    ''' </summary>
    Protected mHeaderColor As String

    ''' <summary>
    ''' All four switches default to on. The Col flags drive the right-hand total column and
    ''' column-level subtotals; the Row flags drive the bottom total row and row-level subtotals.
    ''' </summary>
    Protected mColTotalFlg As Boolean = True
    Protected mRowTotalFlg As Boolean = True
    Protected mColSubTotalFlg As Boolean = True
    Protected mRowSubTotalFlg As Boolean = True

    ''' <summary>
    ''' Number format that putFFr gives numeric fields. When empty, the format "0" is used instead.
    ''' </summary>
    Protected mFormatString As String = ""

    Public Property FormatString() As String
        Set(ByVal Value As String)
            mFormatString = Value
        End Set
        Get
            Return mFormatString
        End Get
    End Property

    Public Property ColTotal() As Boolean
        Set(ByVal value As Boolean)
            Me.mColTotalFlg = value
        End Set
        Get
            Return Me.mColTotalFlg
        End Get
    End Property

    Public Property RowTotal() As Boolean
        Set(ByVal value As Boolean)
            Me.mRowTotalFlg = value
        End Set
        Get
            Return Me.mRowTotalFlg
        End Get
    End Property

    Public Property ColSubTotal() As Boolean
        Set(ByVal value As Boolean)
            Me.mColSubTotalFlg = value
        End Set
        Get
            Return Me.mColSubTotalFlg
        End Get
    End Property

    Public Property RowSubTotal() As Boolean
        Set(ByVal value As Boolean)
            Me.mRowSubTotalFlg = value
        End Set
        Get
            Return Me.mRowSubTotalFlg
        End Get
    End Property

    Public Property TableHeaderColor() As String
        Set(ByVal value As String)
            Me.mHeaderColor = value
        End Set
        Get
            Return Me.mHeaderColor
        End Get
    End Property

    Public Sub setCalc(ByVal pIndex As CROSSTAB_CALC_INDEX)
        mCalc = pIndex
    End Sub

    ''' <summary>
    ''' UBound throws on an unassigned array, and the catch turns that into -1; an array of n items
    ''' gives n. The code also spells this ColItemNum, which Visual Basic treats as the same
    ''' property.
    ''' </summary>
    Protected ReadOnly Property colItemNum() As Integer
        Get
            Dim tNum As Integer
            Try
                tNum = UBound(mColItems) + 1
            Catch ex As Exception
                tNum = -1
            End Try
            Return tNum
        End Get
    End Property
    ''' <summary>
    ''' Counterpart of colItemNum for the row items, with the same -1 result when the array is
    ''' unassigned.
    ''' </summary>
    Protected ReadOnly Property rowItemNum() As Integer
        Get
            Dim tNum As Integer
            Try
                tNum = UBound(mRowItems) + 1
            Catch ex As Exception
                tNum = -1
            End Try
            Return tNum
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Keeps the caller's array object, so later changes to its elements are seen by create.
    ''' </summary>
    Public Sub setColItems(ByRef pItems() As String)
        mColItems = pItems
    End Sub

    Public Sub setRowItems(ByRef pItems() As String)
        mRowItems = pItems
    End Sub

    Public Sub setMeasure(ByVal pItem As String)
        mMeasure = pItem
    End Sub
    Public Sub setForeachNode(ByVal pItem As String)
        mForeachNode = pItem
    End Sub

    ''' <summary>
    ''' Field and border steps locate cells by index over the full grid. changeRowHeaderWidth and
    ''' mergeRowHeaders change widths and cell counts, so they run last. Within a cell, a later
    ''' step's fields land in front of earlier ones, because getCellRange collapses to the cell
    ''' start. For that reason closing tags are written before the loop and measure fields that
    ''' precede them.
    ''' </summary>
    Public Sub create(Optional ByVal pPreviewFlg As Boolean = False)

        mPreview_flg = pPreviewFlg

        refreshFFArr()
        createTable()
        createColHeaders()
        createRowHeaders()
        createDataField()

        putHorizontalBreak()
        putIfforBorder()

        createTotalCol()
        createTotalRow()
        createVirticalDummy()
        eraceBorders()

        putCellColors()

        changeRowHeaderWidth()

        mergeRowHeaders()

    End Sub

    ''' <summary>
    ''' Fills the helper column just before the total column (or the last column when there is no
    ''' total column). Each cell gets an always-false if, and the column is narrowed. With a single
    ''' column level this column does not exist.
    ''' </summary>
    Private Sub createVirticalDummy()
        If ColItemNum = 1 Then
            Return
        End If

        Dim tI As Integer
        Dim tRow As Integer
        Dim tNum As Integer = 0
        ' With 6 columns and the total column on, row 2 uses cell 6*2-1 = 11 and width 22; without
        ' the total column it uses cell 12 and width 32.
        For tRow = 1 To mTRowNum
            tI = mTColNum * tRow
            If mColTotalFlg Then
                tI = tI - 1
                tNum = 22
            Else
                tNum = 32
            End If
            tRange = getCellRange(tI)
            Dim tXsl As String
            ' The last header row needs the column form of the if, because that row carries the
            ' for-each@column loop; the other rows use the cell form.
            If tRow = ColItemNum Then
                tXsl = "<?if@column:false?><?end if?>"
            Else
                tXsl = "<?if@cell:false?><?end if?>"
            End If
            tRange = putFFr(tRange, "D", tXsl)

            mTbl.Range.Cells.Item(tI).Width = tNum
        Next tRow

    End Sub

    ''' <summary>
    ''' Predicate appended to loop sources and variables so that a preview only takes the first node
    ''' of each selection.
    ''' </summary>
    Protected Function getPrvXsl() As String
        If mPreview_flg Then
            Return "[position()=1]"
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Writes one total per data row into the last column, aggregating that row level's group
    ''' variable $G1, $G2 and so on. These variables are defined by putRowHeader.
    ''' </summary>
    Private Sub createTotalCol()
        If Not mColTotalFlg Then
            Return
        End If
        Dim tI As Integer
        For tI = 1 To rowItemNum
            ' Data row tI is grid row ColItemNum+tI, and its last cell is
            ' mTColNum*(ColItemNum+tI). With 6 columns, 2 column levels and tI = 1, that is cell
            ' 18.
            tRange = getCellRange(mTColNum * (ColItemNum + tI))
            tRange.ParagraphFormat.Alignment = 2
            Dim tMeasureCode As String = "$G" & tI & "/" & mMeasure
            Dim tMeasureTag As String = getMeasureTag(tMeasureCode)
            ' Outer row levels get a total only when row subtotals are on; the innermost level
            ' always gets one.
            If mRowSubTotalFlg Or tI = rowItemNum Then
                tRange = putFFr(tRange, "999", tMeasureTag, True)
            End If
        Next tI

        ' Cell mTColNum is the last cell of row 1, which heads the total column.
        tRange = getCellRange(mTColNum)
        tRange.Text = "Total"
        If mPreview_flg Then
            tRange.Font.Size = 8
            tRange.Font.Name = "Arial"
        End If
    End Sub

    ''' <summary>
    ''' Fills the bottom row. Its first cell defines $T as all source records and carries the
    ''' "Total" label. The column-level cells then aggregate per column group, and the last cell
    ''' holds the grand total.
    ''' </summary>
    Private Sub createTotalRow()
        If Not mRowTotalFlg Then
            Return
        End If
        tRange = getCellRange(mTColNum * (mTRowNum - 1) + 1)
        Dim tMeasureCode As String
        Dim tMeasureTag As String
        Dim tForStr As String
        Dim tI As Integer
        ' $T is declared in the first cell so that the column cells to its right can filter it.
        Dim tXsl As String = "<?variable@incontext:T;.//" & mForeachNode & getPrvXsl() & "?>"
        tRange = putFFr(tRange, "C", tXsl)
        tRange.Text = "Total"
        If mPreview_flg Then
            tRange.Font.Size = 8
            tRange.Font.Name = "Arial"
        End If
        ' Index just before the first column-level cell of the last row; adding tI steps through
        ' the column-level columns.
        Dim tBase As Integer = mTColNum * (mTRowNum - 1) + rowItemNum
        Dim tII As Integer
        ' With a single column level, the data column is the last cell, or the one before it when
        ' a total column follows.
        If ColItemNum = 1 Then
            If mRowTotalFlg Then
                tII = mTbl.Range.Cells.Count
                If mColTotalFlg Then
                    tII = tII - 1
                End If
                tRange = getCellRange(tII)
                tRange.ParagraphFormat.Alignment = 2
                ' Regroups all records by the single column item, so each repeated cell sums one
                ' column group over every row.
                tForStr = "<?for-each-group@cell://" & mForeachNode & getPrvXsl() & ";./" & mColItems(0) & "?>"
                tRange = putFFr(tRange, "G", tForStr)
                tMeasureCode = "current-group()/" & mMeasure
                tMeasureTag = getMeasureTag(tMeasureCode)
                tRange = putFFr(tRange, "999", tMeasureTag, True)
                tRange = putFFr(tRange, "E", ENDFG)
            End If
        Else
            Dim tParentRow As String
            ' Mirrors createDataField with $T in place of a row group. Each outer level narrows
            ' C1, C2 and so on to the current group value, and the last level filters the previous
            ' variable by its own item.
            For tI = 1 To ColItemNum

                tRange = getCellRange(tBase + tI)

                ' The first level iterates the groups variable directly; deeper levels iterate the
                ' groups under the parent level's value through getGroupXsl.
                If tI = 1 Then
                    If mPreview_flg Then
                        tForStr = "<?for-each@cell:" & "$" & mGVName & "[position()=1]" & "?>"
                    Else
                        tForStr = "<?for-each@cell:" & "$" & mGVName & "?>"
                    End If
                Else
                    tForStr = getGroupXsl(mColItems(tI - 2), FORCELL)
                End If
                ' Only levels before the last define a C variable, because the last level filters
                ' $C(n-1) directly in its measure.
                If tI < ColItemNum Then
                    If tI = 1 Then
                        tForStr = tForStr & getVariableCurrentGroup("C" & tI.ToString, "$T", mColItems(tI - 1))
                    Else
                        tForStr = tForStr & getVariableCurrentGroup("C" & tI.ToString, "$C" & (tI - 1).ToString, mColItems(tI - 1))
                    End If
                End If
                tRange = putFFr(tRange, "G", tForStr)
                tRange.ParagraphFormat.Alignment = 2
                ' With items {"A","B"} the last level measures $C1[(./B=current())]/measure, while
                ' level 1 measures $C1/measure.
                If tI = ColItemNum Then
                    tParentRow = "(./" & mColItems(tI - 1) & "=current())"
                    tMeasureCode = "$C" & (tI - 1).ToString & "[" & tParentRow & "]/" & mMeasure
                Else
                    tMeasureCode = "$C" & tI.ToString & "/" & mMeasure
                End If

                tMeasureTag = getMeasureTag(tMeasureCode)
                If mColSubTotalFlg Or tI = ColItemNum Then
                    tRange = putFFr(tRange, "999", tMeasureTag, True)
                End If
                ' The last level's cell closes all ColItemNum loops opened along this row.
                If tI = ColItemNum Then
                    tMeasureTag = ""
                    For tII = 1 To ColItemNum
                        tMeasureTag = tMeasureTag & ENDF
                    Next tII
                    tRange = putFFr(tRange, "E", tMeasureTag)
                End If
            Next tI
        End If
        ' The grand total over $T is placed only when both the total row and the total column
        ' exist.
        If mColTotalFlg And mRowTotalFlg Then
            tRange = getCellRange(mTbl.Range.Cells.Count)
            tMeasureCode = "$T" & "/" & mMeasure
            tMeasureTag = getMeasureTag(tMeasureCode)
            tRange.ParagraphFormat.Alignment = 2
            tRange = putFFr(tRange, "999", tMeasureTag, True)
        End If
    End Sub

    ''' <summary>
    ''' Narrows the outer row-header columns to 36 points, leaving the innermost row-header column
    ''' at full width. A single row level needs nothing.
    ''' </summary>
    Private Sub changeRowHeaderWidth()
        If rowItemNum = 1 Then
            Return
        End If
        Dim tI, tII, tIII, tIV, tJ As Integer
        ' First narrows the cells of the outer row-header columns in every header row.
        For tIII = 1 To ColItemNum
            tII = mTColNum * (tIII - 1)
            For tI = 1 To rowItemNum - 1
                tJ = tII + tI
                mTbl.Range.Cells.Item(tJ).Width = 36.0
            Next tI
        Next tIII

        ' Then narrows the step pattern for each outer level: its label cell at row ColItemNum+tI,
        ' column tI, the cells to its right up to column rowItemNum-1, and the cells below it. For
        ' 1 column level, 3 row levels and a total row (5 columns, 6 rows), tI = 1 starts at cell
        ' 6 and also covers 7, 11, 16, 21 and 26.
        For tI = 1 To rowItemNum - 1
            tIV = rowItemNum - 1 - tI
            tII = (mTColNum * (ColItemNum + tI - 1)) + tI
            tJ = tII
            mTbl.Range.Cells.Item(tJ).Width = 36.0
            For tIII = 1 To tIV
                tJ = tII + tIII
                mTbl.Range.Cells.Item(tJ).Width = 36.0
            Next tIII

            ' tIV+2 cells, plus one for the total row, reach from the label cell down to the last
            ' row.
            Dim tTemp As Integer = tIV + 2
            If mRowTotalFlg Then
                tTemp = tTemp + 1
            End If
            For tIII = 1 To tTemp
                tJ = tII + (mTColNum * tIII)
                mTbl.Range.Cells.Item(tJ).Width = 36.0
            Next tIII
        Next tI

    End Sub
    ''' <summary>
    ''' Merges row-header cells so that each outer level's label spans from its column to the last
    ''' row-header column. The "Total" label in the last row spans all row-header columns.
    ''' </summary>
    Private Sub mergeRowHeaders()
        If rowItemNum = 1 Then
            Return
        End If
        Dim tJ As Integer
        ' The last row is merged first; it follows every other target, so the indexes still to be
        ' used are unaffected.
        tJ = (mTColNum * (mTRowNum - 1)) + 1
        mTbl.Range.Cells.Item(tJ).Select()
        tSelection.MoveRight(Unit:=1, Count:=UBound(mRowItems), Extend:=1)
        tSelection.Cells.Merge()
        Dim tI, tII As Integer
        ' Levels are merged bottom-up because merging removes cells only at and after that row,
        ' which keeps the indexes of rows above valid. With 5 columns and 3 row levels, cell 12 is
        ' merged across 2 cells, then cell 6 across 3.
        For tI = rowItemNum - 1 To 1 Step -1
            tJ = mTColNum * (ColItemNum + tI - 1) + tI
            tII = rowItemNum - tI
            mTbl.Range.Cells.Item(tJ).Select()
            tSelection.MoveRight(Unit:=1, Count:=tII, Extend:=1)
            tSelection.Cells.Merge()
        Next tI
    End Sub

    ''' <summary>
    ''' Removes inner borders so that the header areas read as blocks. LineStyle 0 clears a line.
    ''' </summary>
    Private Sub eraceBorders()
        eraceSharedHeaderBorders()
        eraceColHeaderBorders()
        eraceRowHeaderBorders()

        eraceTotalHeaderBorders()

        eraceColHeaderDummyBorders()

    End Sub

    ''' <summary>
    ''' For each header row except the last, clears the -2 border of that row's helper-column cell.
    ''' </summary>
    Private Sub eraceColHeaderDummyBorders()
        Dim tTi As Integer
        Dim tI As Integer
        For tI = 1 To ColItemNum - 1
            tTi = mTColNum * tI
            If mColTotalFlg Then
                tTi = tTi - 1
            End If
            mTbl.Range.Cells.Item(tTi).Borders(-2).LineStyle = 0
        Next tI
    End Sub
    ''' <summary>
    ''' For each header row except the last, clears border 3 of the last cell, so the "Total"
    ''' heading stands over the full header height.
    ''' </summary>
    Private Sub eraceTotalHeaderBorders()
        Dim tTi As Integer
        Dim tI As Integer
        For tI = 1 To ColItemNum - 1
            tTi = mTColNum * tI
            mTbl.Range.Cells.Item(tTi).Borders(3).LineStyle = 0
        Next tI
    End Sub
    ''' <summary>
    ''' In the top-left corner (header rows by row-header columns), clears the -4 border of every
    ''' cell outside the last row-header column and border 3 of every cell outside the last header
    ''' row.
    ''' </summary>
    Private Sub eraceSharedHeaderBorders()
        Dim tI As Integer
        Dim tII As Integer
        Dim tIII As Integer
        Dim tTi As Integer
        For tI = 1 To colItemNum
            tIII = mTColNum * (tI - 1)
            For tII = 1 To rowItemNum
                tTi = tIII + tII
                With mTbl.Range.Cells.Item(tTi)
                    If tII < rowItemNum Then
                        .Borders(-4).LineStyle = 0
                    End If
                    If tI < colItemNum Then
                        .Borders(3).LineStyle = 0
                    End If
                End With
            Next tII
        Next tI
    End Sub

    ''' <summary>
    ''' Clears borders along the step pattern of the column headers. Level tI's label sits at row
    ''' tI, column rowItemNum+tI; the cells to its right lose border -4 and the cells below it lose
    ''' border 3.
    ''' </summary>
    Private Sub eraceColHeaderBorders()
        Dim tI As Integer
        Dim tII As Integer
        Dim tIII As Integer
        Dim tIV As Integer
        Dim tTi As Integer
        For tI = 1 To ColItemNum - 1
            tIV = (ColItemNum) - 1 - tI
            tIII = (mTColNum * (tI - 1)) + rowItemNum + tI
            tTi = tIII
            With mTbl.Range.Cells.Item(tTi)
                .Borders(-4).LineStyle = 0
                .Borders(3).LineStyle = 0
            End With

            For tII = 1 To tIV
                tTi = tIII + tII
                With mTbl.Range.Cells.Item(tTi)
                    .Borders(-4).LineStyle = 0
                End With
                tTi = tIII + (mTColNum * tII)
                With mTbl.Range.Cells.Item(tTi)
                    .Borders(3).LineStyle = 0
                End With
            Next tII
        Next tI
    End Sub

    ''' <summary>
    ''' Same step pattern for the row headers. Each outer level's label cell, the cells to its right
    ''' up to column rowItemNum-1, and tHeadUp+1 cells below it lose their borders.
    ''' </summary>
    Private Sub eraceRowHeaderBorders()
        Dim tI As Integer
        Dim tHeadUp As Integer
        Dim tHeadDown As Integer
        Dim tTi As Integer
        Dim tII As Integer
        For tI = 1 To rowItemNum - 1
            tHeadUp = (rowItemNum) - 1 - tI
            tHeadDown = tHeadUp + 1
            tII = (mTColNum * (ColItemNum + tI - 1)) + tI
            tTi = tII
            With mTbl.Range.Cells.Item(tTi)
                .Borders(-4).LineStyle = 0
                .Borders(3).LineStyle = 0
            End With
            Dim i As Integer
            For i = 1 To tHeadUp
                tTi = tII + i
                With mTbl.Range.Cells.Item(tTi)
                    .Borders(-4).LineStyle = 0
                End With
            Next i
            For i = 1 To tHeadDown
                tTi = tII + (mTColNum * i)
                With mTbl.Range.Cells.Item(tTi)
                    .Borders(3).LineStyle = 0
                End With
            Next i
        Next tI
    End Sub

    ''' <summary>
    ''' Wraps the row between the last data row and the total row in an always-false if. That row
    ''' only exists when there is more than one row level.
    ''' </summary>
    Private Sub putIfforBorder()
        If rowItemNum > 1 Then
            Dim tHaveTotalRow As Integer = 0
            If mRowTotalFlg Then
                tHaveTotalRow = 1
            End If

            ' Without a total row the wrapped row is the last one. With 6 columns and 7 rows
            ' including a total row, the if opens in cell 31 and closes in cell 36.
            Dim tI As Integer = mTColNum * (mTRowNum - 1 - tHaveTotalRow) + 1

            tRange = getCellRange(tI)
            tRange = putFFr(tRange, "D", "<?if:false?>")
            tI = mTColNum * (mTRowNum - tHaveTotalRow)

            tRange = getCellRange(tI)
            tRange = putFFr(tRange, "E", "<?end if?>")
        End If
    End Sub

    ''' <summary>
    ''' Shades the header areas, alternating c1 and c2 by level for both column and row levels. The
    ''' corner, the total heading cells and the row-header part of the total row get c1.
    ''' </summary>
    Private Sub putCellColors()
        ' The trailing & makes the hex literal a Long, so six-digit colors are not read as a
        ' 16-bit value.
        c1 = Val("&H" & mHeaderColor & "&")
        c2 = wdColorGray10
        c3 = wdColorGray20

        Dim tJ, tII, tI, tTemp As Integer
        For tII = 1 To ColItemNum
            tJ = mTColNum * (tII - 1)
            Dim i As Integer
            For i = 1 To rowItemNum
                Dim tIdx As Integer = tJ + i
                mTbl.Range.Cells.Item(tIdx).Shading.BackgroundPatternColor = c1
            Next i

        Next tII

        ' Level tII colors its label cell, the cells to its right and the same number of cells
        ' below it. With 2 column levels, 1 row level and 5 columns, level 1 colors cells 2, 3, 7
        ' and 4, and level 2 colors cells 8 and 9.
        For tII = 1 To ColItemNum
            If tII Mod 2 = 0 Then
                cColor = c2
            Else
                cColor = c1
            End If
            Dim tHead As Integer
            tHead = ColItemNum - tII
            Dim tLeft As Integer = (mTColNum * (tII - 1)) + rowItemNum + tII
            tTemp = tLeft
            mTbl.Range.Cells.Item(tTemp).Shading.BackgroundPatternColor = cColor
            For tI = 1 To tHead
                tTemp = tLeft + tI
                mTbl.Range.Cells.Item(tTemp).Shading.BackgroundPatternColor = cColor
                tTemp = tLeft + (mTColNum * tI)
                mTbl.Range.Cells.Item(tTemp).Shading.BackgroundPatternColor = cColor
            Next tI

            ' mTColNum*tII - 1 is the next-to-last cell of header row tII.
            If ColItemNum > 1 Then
                tTemp = (mTColNum * tII) - 1
                mTbl.Range.Cells.Item(tTemp).Shading.BackgroundPatternColor = cColor
            End If

        Next tII

        ' Row levels take the same alternating colors, and the label of each level extends tHead+1
        ' cells downward.
        For tI = 1 To rowItemNum
            If tI Mod 2 = 0 Then
                cColor = c2
            Else
                cColor = c1
            End If
            Dim tHead As Integer = rowItemNum - tI
            Dim tFoot As Integer
            ' A single row level colors only its label cell, with nothing below it.
            If rowItemNum > 1 Then
                tFoot = tHead + 1
            Else
                tFoot = 0
            End If

            Dim tLeft As Integer = (mTColNum * (ColItemNum + tI - 1)) + tI
            tTemp = tLeft
            mTbl.Range.Cells.Item(tTemp).Shading.BackgroundPatternColor = cColor
            For tII = 1 To tHead
                tTemp = tLeft + tII
                mTbl.Range.Cells.Item(tTemp).Shading.BackgroundPatternColor = cColor
            Next tII
            For tII = 1 To tFoot
                tTemp = tLeft + (mTColNum * tII)
                mTbl.Range.Cells.Item(tTemp).Shading.BackgroundPatternColor = cColor
            Next tII
        Next tI

        For tII = 1 To ColItemNum
            tTemp = (mTColNum * tII)
            mTbl.Range.Cells.Item(tTemp).Shading.BackgroundPatternColor = c1
        Next tII

        tJ = mTColNum * (mTRowNum - 1)

        For tI = 1 To rowItemNum
            tTemp = tJ + tI
            mTbl.Range.Cells.Item(tTemp).Shading.BackgroundPatternColor = c1
        Next tI

    End Sub
    ''' <summary>
    ''' Adds the grid at selRange with single inside and outside lines, then sets each column to
    ''' CELLWIDTH.
    ''' </summary>
    Private Sub createTable()
        mTRowNum = getRowNum()
        mTColNum = getColNum()

        mTbl = doc.Tables.Add(selRange, NumRows:=mTRowNum, NumColumns:=mTColNum)

        mTbl.Borders.OutsideLineStyle = 1
        mTbl.Borders.InsideLineStyle = 1

        Dim tI As Integer
        For tI = 1 To mTColNum
            mTbl.Columns.Item(tI).Width = CELLWIDTH
        Next tI

    End Sub

    ''' <summary>
    ''' Column count is column levels plus row levels, one helper column when there are two or more
    ''' column levels, and one total column when enabled. For 2, 2 and a total column this gives 6;
    ''' for 1, 1 and no total it gives 2.
    ''' </summary>
    Private Function getColNum() As Integer
        Dim tNum As Integer = 0
        If ColItemNum > 1 Then
            tNum = 1
        End If
        Dim tColNum As Integer = ColItemNum + rowItemNum + tNum
        If mColTotalFlg Then
            tColNum += 1
        End If

        Return tColNum
    End Function

    ''' <summary>
    ''' Row count is column levels plus row levels, one total row when enabled, and one hidden row
    ''' when there are two or more row levels. For 2, 2 and a total row this gives 6.
    ''' </summary>
    Private Function getRowNum() As Integer
        Dim tRowNum As Integer = ColItemNum + rowItemNum

        If mRowTotalFlg Then
            tRowNum = tRowNum + 1
        End If

        If rowItemNum > 1 Then
            tRowNum += 1
        End If

        Return tRowNum
    End Function

    ''' <summary>
    ''' Writes the measure cells: one row per row level, one column per column level, each starting
    ''' with that level's loop.
    ''' </summary>
    Private Sub createDataField()
        Dim tI As Integer
        ' tQ starts at the last row-header cell of the first data row. With 6 columns, 2 column
        ' levels and 2 row levels it is 14, so the first data cell is 15.
        Dim tQ As Integer = mTColNum * ColItemNum
        tQ = tQ + rowItemNum
        If ColItemNum = 1 Then
            tQ += 1
            Dim tMeasureCode As String
            Dim tMeasureTag As String
            ' The filter keeps records of row group $G{n} whose column item equals the current
            ' group's value of that item.
            Dim tForStrParent As String = "(./" & mColItems(0) & "=current()/" & mColItems(0) & ")"
            Dim tForStr As String = "<?for-each-group@cell://" & mForeachNode & getPrvXsl() & ";./" & mColItems(0) & "?>"

            Dim tII As Integer
            For tII = 1 To rowItemNum
                tRange = getCellRange(tQ + (mTColNum * (tII - 1)))
                tRange.ParagraphFormat.Alignment = 2
                tRange = putFFr(tRange, "G", tForStr)
                tMeasureCode = "$G" & tII & "[" & tForStrParent & "]/" & mMeasure
                tMeasureTag = getMeasureTag(tMeasureCode)
                If mRowSubTotalFlg Or tII = rowItemNum Then
                    tRange = putFFr(tRange, "999", tMeasureTag, True)
                End If
            Next tII

            Return
        End If
        ' For more than one column level, each data row carries the same nested column loops as
        ' the header, narrowing variables from $G{row} through C1, C2 and so on.
        For tI = 1 To ColItemNum
            tQ += 1
            Dim tMeasureCode As String
            Dim tMeasureTag As String
            Dim tForStr As String
            If tI = 1 Then
                tForStr = "<?for-each@cell:" & "$" & mGVName & getPrvXsl() & "?>"
            Else
                tForStr = getGroupXsl(mColItems(tI - 2), FORCELL)
            End If

            Dim tTemp As String
            Dim tII As Integer
            For tII = 1 To rowItemNum
                tTemp = tForStr
                ' Level 1 narrows the row group $G{row}, and deeper levels narrow the previous C
                ' variable. The loop closers were already placed by putRowHeader.
                If tI < ColItemNum Then
                    If tI = 1 Then
                        tTemp = tTemp & getVariableCurrentGroup("C" & tI.ToString, "$G" & tII.ToString, mColItems(tI - 1))
                    Else
                        tTemp = tTemp & getVariableCurrentGroup("C" & tI.ToString, "$C" & (tI - 1).ToString, mColItems(tI - 1))
                    End If
                End If
                tRange = getCellRange(tQ + (mTColNum * (tII - 1)))
                tRange.ParagraphFormat.Alignment = 2
                tRange = putFFr(tRange, "G", tTemp)
                If tI = ColItemNum Then
                    Dim tParentRow As String = ""
                    tParentRow = "(./" & mColItems(tI - 1) & "=current())"
                    tMeasureCode = "$C" & (tI - 1).ToString & "[" & tParentRow & "]/" & mMeasure
                Else
                    tMeasureCode = "$C" & tI.ToString & "/" & mMeasure
                End If
                tMeasureTag = getMeasureTag(tMeasureCode)
                ' A cell gets its measure only when it is the innermost level on both axes or the
                ' matching subtotal switch is on.
                If (mRowSubTotalFlg Or tII = rowItemNum) And (mColSubTotalFlg Or tI = colItemNum) Then
                    tRange = putFFr(tRange, "999", tMeasureTag, True)
                End If
            Next tII
        Next tI

    End Sub

    ''' <summary>
    ''' Builds a context variable that filters a node set by one item equal to the current value.
    ''' ("C1", "$G2", "Region") gives &lt;?variable@incontext:C1;$G2[(./Region=current())]?&gt;.
    ''' </summary>
    Private Function getVariableCurrentGroup(ByVal p1 As String, ByVal p2 As String, ByVal p3 As String) As String
        Dim tRes As String
        tRes = "<?variable@incontext:" & p1 & ";" & p2 & "[(./" & p3 & "=current())]?>"
        Return tRes
    End Function

    ''' <summary>
    ''' A single column level is written as one for-each-group@column in the first data column of
    ''' row 1, holding the value field and its closer.
    ''' </summary>
    Private Sub createColHeaders()
        If ColItemNum = 1 Then
            Dim tRowIndex As Integer
            tRowIndex = rowItemNum + 1
            tRange = getCellRange(tRowIndex)

            Dim tCode As String
            tCode = "<?for-each-group@column:" & mForeachNode & getPrvXsl() & ";./" & mColItems(0) & "?>"
            tRange = putFFr(tRange, "G", tCode)
            tCode = "<?" & mColItems(0) & "?>"
            tRange = putFFr(tRange, mColItems(0), tCode)
            tRange = putFFr(tRange, "E", ENDFG)
            Return
        End If
        Dim tI As Integer
        For tI = 1 To colItemNum
            putColHeader(tI)
        Next tI

    End Sub

    ''' <summary>
    ''' After each level's header, the last cell of the last data row closes all rowItemNum row
    ''' groups in one run.
    ''' </summary>
    Private Sub createRowHeaders()

        Dim tI As Integer
        For tI = 1 To rowItemNum
            putRowHeader(tI)
        Next tI

        Dim tJ As Integer
        Dim tTemp As String = ""
        tRange = getCellRange((mTColNum * (ColItemNum + rowItemNum)))
        For tJ = 1 To rowItemNum
            tTemp = tTemp & ENDFG
        Next tJ

        tRange = putFFr(tRange, "E", tTemp)
    End Sub

    ''' <summary>
    ''' Cell 1 comes first in the table. With two or more column levels, it defines the groups
    ''' variable over the source children whose name is one of the column items. The
    ''' horizontal-break instruction is appended with the row-level count.
    ''' </summary>
    Private Sub putHorizontalBreak()

        tRange = getCellRange(1)

        Dim tCode As String = ""
        Dim tHead As String = ""
        Dim tOption As String = ""
        Dim tGroupSeq As String = ""
        If colItemNum > 1 Then
            ' For items {"A","B"} this yields node()[local-name()='A' or local-name()='B'] and the
            ' sequence 'A;B'.
            tHead = "<?variable:" & mGVName & ";xdoxslt:create_groups($_XDOCTX, " & mForeachNode & "/node()["
            Dim tI As Integer
            For tI = 1 To ColItemNum
                If tI > 1 Then
                    tOption = tOption & " or "
                    tGroupSeq = tGroupSeq & ";"
                End If
                tOption = tOption & "local-name()='" & mColItems(tI - 1) & "'"
                tGroupSeq = tGroupSeq & mColItems(tI - 1)
            Next tI
            tCode = tHead & tOption & "], '" & tGroupSeq & "', 'v')?>"
        End If
        tRange = putFFr(tRange, "H", tCode & "<?horizontal-break-table:" & rowItemNum & "?>")
    End Sub

    ''' <summary>
    ''' Opens row level pLevel at row ColItemNum+pLevel, column pLevel, and exposes its group as
    ''' G{pLevel} for the data and total cells.
    ''' </summary>
    Private Sub putRowHeader(ByVal pLevel As Integer)
        Dim tIndex As Integer, tHead As Integer
        ' With 6 columns, 2 column levels and pLevel 2, the index is 12+6+2 = 20, which is row 4,
        ' column 2.
        tIndex = mTColNum * ColItemNum + mTColNum * (pLevel - 1) + pLevel

        Dim tCode As String = ""
        ' Level 1 also places the closers for the column loops in the last column-level cell of
        ' each data row. These are written before createDataField runs, so the data fields end up
        ' in front of them.
        If pLevel = 1 Then
            Dim tI As Integer
            If ColItemNum > 1 Then
                For tI = 1 To ColItemNum
                    tCode = tCode & ENDF
                Next tI
            Else
                tCode = ENDFG
            End If

            Dim tII As Integer
            For tII = 1 To rowItemNum
                ' For 6 columns, 2 column levels and 2 row levels, the closers go in cells 16 and
                ' 22, which is column 4 of rows 3 and 4.
                tHead = mTColNum * (tII + (ColItemNum - 1))
                tHead = tHead + rowItemNum
                tHead = tHead + ColItemNum
                tRange = getCellRange(tHead)
                tRange = putFFr(tRange, "E", tCode)

            Next tII

        End If
        tRange = getCellRange(tIndex)

        ' Level 1 groups the source records; deeper levels regroup the parent's current-group().
        If pLevel = 1 Then
            tCode = "<?for-each-group:" & mForeachNode & getPrvXsl() & ";./" & mRowItems(pLevel - 1) & "?>"
        Else
            tCode = "<?for-each-group:" & CG & getPrvXsl() & ";./" & mRowItems(pLevel - 1) & "?>"
        End If

        tCode = tCode & "<?variable@incontext:G" & pLevel & ";" & CG & getPrvXsl() & "?>"
        tRange = putFFr(tRange, "G", tCode)

        tCode = "<?" & mRowItems(pLevel - 1) & "?>"
        tRange = putFFr(tRange, mRowItems(pLevel - 1), tCode)
    End Sub

    ''' <summary>
    ''' Writes the loop for column level pLevel into column rowItemNum+pLevel of every header row,
    ''' using the column form in the last header row. The level's value field is placed in row
    ''' pLevel.
    ''' </summary>
    Private Sub putColHeader(ByVal pLevel As Integer)

        Dim tIndex As Integer, tHead As Integer
        tIndex = rowItemNum + pLevel

        Dim tColRef As String, tI As Integer

        Dim tCode As String
        ' Level 1 runs first and puts the closers of all column loops into each header row's last
        ' column-level cell. With 6 columns and a total column, these are cells 4 and 10.
        If pLevel = 1 Then
            tCode = ""
            For tI = 1 To ColItemNum
                tCode = tCode & ENDF
            Next tI
            For tI = 1 To ColItemNum
                tHead = mTColNum * tI - 1
                If mColTotalFlg Then
                    tHead = tHead - 1
                End If
                tRange = getCellRange(tHead)
                tRange = putFFr(tRange, "E", tCode)
            Next tI
        End If

        For tI = 1 To ColItemNum
            tRange = getCellRange((tIndex + (mTColNum * (tI - 1))))
            If colItemNum = tI Then
                tColRef = FORCOLUMN
            Else
                tColRef = FORCELL
            End If

            If pLevel = 1 Then
                tCode = "<?" & tColRef & "$" & mGVName & getPrvXsl() & "?>"
            Else
                tCode = getGroupXsl(mColItems(pLevel - 2), tColRef)
            End If
            tRange = putFFr(tRange, "G", tCode)

            ' The value field goes only on the diagonal, so level k's label shows in header row k.
            If tI = pLevel Then
                tCode = "<?.?>"
                tRange = putFFr(tRange, mColItems(tI - 1), tCode)
            End If
        Next tI

    End Sub

    ''' <summary>
    ''' Iterates the groups of the named item under the current value. "Region" with FORCELL gives
    ''' &lt;?for-each@cell:xdoxslt:get_groups($_XDOCTX,'v','Region',string(.))?&gt;, plus the
    ''' preview predicate.
    ''' </summary>
    Protected Function getGroupXsl(ByVal pName As String, ByVal forStr As String) As String
        Dim tTxt As String
        tTxt = "<?" & forStr & "xdoxslt:get_groups($_XDOCTX,'v','" & pName & "',string(.))" & getPrvXsl() & "?>"
        Return tTxt
    End Function

    ''' <summary>
    ''' Inserts one field at pR and returns the range collapsed to the field's end, so the next call
    ''' in the same cell follows it. numFlg makes the field numeric, with mFormatString or "0" as
    ''' format and "999.00" as default text, or "0.99" when the format ends in %.
    ''' </summary>
    Public Function putFFr(ByVal pR As Object, ByVal pTitle As String, ByVal pTag As String, Optional ByVal numFlg As Boolean = False) As Object

        If mPreview_flg Then
            pR.Font.Size = 8
            pR.Font.Name = "Arial"
        End If
        ff = putFF(pR, pTitle, pTag)

        If numFlg Then
            Dim tFmt As String = "999.00"
            Dim tFstr As String = "0"

            If mFormatString.Length > 0 Then
                tFstr = mFormatString
                If mFormatString.EndsWith("%") Then
                    tFmt = "0.99"
                End If
            End If

            ff.TextInput.EditType(Type:=1, Format:=tFstr, Default:=tFmt)
        End If

        ' The shared tRange is updated as well, because callers reassign it from the return value.
        tRange = ff.Range
        tRange.Collapse(0)

        putFFr = tRange
    End Function

    ''' <summary>
    ''' Returns the start of cell pI collapsed to an insertion point, also stored in tRange. A write
    ''' into a cell that already has content therefore goes in front of it.
    ''' </summary>
    Private Function getCellRange(ByVal pI As Integer) As Object
        tRange = mTbl.Range.Cells.Item(pI).Range
        tRange.Collapse(1)
        getCellRange = tRange
    End Function

    ''' <summary>
    ''' Inserts a loop field, a value field and a closing field in sequence, adding a space after
    ''' the first two. pIsCellCode picks the cell for-each form or the column group form.
    ''' </summary>
    Private Sub putHeaderFF(ByVal pRang As Object, ByVal pColItem As String)
        Dim pIsCellCode As Boolean = False
        Dim tForGCode As String = ""
        If Len(tForGCode) > 0 Then
            pIsCellCode = True
        End If

        tRange = pRang
        Dim tCode As String
        If pIsCellCode Then
            tCode = "<?for-each@cell:" & mForeachNode & "/" & pColItem & "?>"
        Else
            tCode = "<?for-each-group@column:" & mForeachNode & ";" & pColItem & "?>"
        End If
        ff = putFF(tRange, "for", tCode)
        tRange = ff.Range
        tRange.InsertAfter(" ")
        tRange.Collapse(0)
        If pIsCellCode Then
            tCode = "<?.?>"
        Else
            tCode = "<?" & pColItem & "?>"
        End If
        ff = putFF(tRange, pColItem, tCode)
        tRange = ff.Range
        tRange.InsertAfter(" ")
        tRange.Collapse(0)

        If pIsCellCode Then
            tCode = ENDF
        Else
            tCode = ENDFG
        End If
        ff = putFF(tRange, "end", tCode)

    End Sub

    ''' <summary>
    ''' Wraps the expression in the chosen aggregate. "$G1/Amount" gives &lt;?sum($G1/Amount)?&gt;,
    ''' and average gives &lt;?sum($G1/Amount) div count($G1/Amount)?&gt;.
    ''' </summary>
    Private Function getMeasureTag(ByVal pColItem As String) As String
        Dim tExp As String = pColItem
        If mCalc = CROSSTAB_CALC_INDEX.AVERAGE Then
            getMeasureTag = "<?sum(" & tExp & ") div count(" & tExp & ")?>"
        ElseIf mCalc = CROSSTAB_CALC_INDEX.COUNT Then
            getMeasureTag = "<?count(" & tExp & ")?>"

        Else
            getMeasureTag = "<?sum(" & tExp & ")?>"
        End If

    End Function

    ''' <summary>
    ''' Builds a cell-level group loop over current-group(), keyed by the given expression.
    ''' </summary>
    Private Function getForEachCellTag(ByVal pColItem As String)
        Dim tExp As String = pColItem
        getForEachCellTag = "<?for-each-group@cell:current-group();" & tExp & "?>"

        Dim tWhereCode As String = ""
        If Len(tWhereCode) > 0 Then
            getForEachCellTag = "<?for-each-group@cell:current-group()/" & mMeasure & ";./" & tWhereCode & "?>"
        End If
    End Function

    ''' <summary>
    ''' Adds a text field carrying pTag through addFF and shows pTitle as its default text.
    ''' Single-letter titles such as "G" or "E" get a trailing space.
    ''' </summary>
    Private Function putFF(ByVal pR As Object, ByVal pTitle As String, ByVal pTag As String) As Object

        Dim tP1 As String = pTag
        If pTitle.Length = 1 Then
            pTitle = pTitle & " "
        End If
        ff = addFF(pR, tP1)

        ff.TextInput.EditType(Type:=0, Default:=pTitle)

        If mPreview_flg Then
            ff.Range.Font.Size = 8
            ff.Range.Font.Name = "Arial"
        End If

        putFF = ff
    End Function

    ''' <summary>
    ''' Rnd() is in [0, 1), so the result runs from 1 to 1024.
    ''' </summary>
    Public Function getRandomNum() As Integer
        getRandomNum = Int(Rnd() * 1024 + 1)
    End Function

    ''' <summary>
    ''' Concatenates the current millisecond and second as text: 45 ms at second 7 gives "457".
    ''' </summary>
    Public Function getRandomNum2() As String
        Dim tDate As Date
        Dim tI, tJ As Integer
        tDate = Date.Now
        tI = tDate.Millisecond
        tJ = tDate.Second
        getRandomNum2 = tI.ToString & tJ.ToString

    End Function

    Public Sub New()
        setup4Crosstab()

    End Sub

    Public Sub New(ByVal pfile As String)
        MyBase.New(pfile)
        setup4Crosstab()
    End Sub
    ''' <summary>
    ''' Gives mGVName its value, so both constructors have it set before create uses it.
    ''' </summary>
    Private Sub setup4Crosstab()
        mGVName = "c" & Me.getRandomNum2

    End Sub
End Class
