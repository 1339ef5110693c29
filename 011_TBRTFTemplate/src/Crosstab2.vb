' Builds a crosstab table in a Word document and fills its cells with template tags, adding up to
' four column and five row sort options and several measures shown side by side. create drives a
' whole run: it sizes the grid from the row, column and measure item counts and the total and
' subtotal flags, adds the table, then writes column headers, row headers, the crosstab definition
' tag in the top-left cell, total cells and data cells, and finally clears borders and merges
' cells. Cells are addressed by their 1-based reading-order index (row-major, mTColNum cells per
' row), and the shared tRange is the insertion point most helpers read and move. All index-based
' filling happens before the merges, because merging renumbers the cells that follow.
Imports System.Text

Public Class Crosstab2
    Inherits Crosstab

    '---------------------------------------------------------
    'ŸµŽ®‚µ—p—Ìˆæ
    '---------------------------------------------------------
    Protected _s_col_arr(3) As CROSSTAB_SORT_OPTION_INDEX    'ŽÀ‘ÌFCOLMUNƒ\[ƒg‚Ì‘I‘ðŒ‹‰Ê‚ð“üŒ‹‚·‚é”z—ñ (config‚ðŽQÆ‚·‚é‚±‚Æ)
    ''' <summary>
    ''' Row-level counterpart with five slots (bound 4), exposed as SortRow1 to SortRow5.
    ''' </summary>
    Protected _s_row_arr(4) As CROSSTAB_SORT_OPTION_INDEX    'ŽÀ‘ÌFROWƒ\[ƒg‚Ì‘I‘ðŒ‹‰Ê‚ð“üŒ‹‚·‚é”z—ñ (config‚ðŽQÆ‚·‚é‚±‚Æ)
    Protected _row_style As CROSSTAB_ROW_STYLE = _
                            CROSSTAB_ROW_STYLE.INLINE
    '---------------------------------------------------------
    'ZBB1–œd‘ª’è’l ê²Úé—p—Ìˆæ
    '---------------------------------------------------------
    Protected _MeasureItems() As String
    ''' <summary>
    ''' Set by create when more than one measure is given; it adds a measure-label header row and
    ''' changes loop tags, spans and merges. This class only ever sets it to True.
    ''' </summary>
    Protected _IsMultiMeasure As Boolean = False
    ''' <summary>
    ''' Count of cells in all header rows, so the first data row starts at the next index; filled by
    ''' setColHeaderEndCell.
    ''' </summary>
    Protected _ColHeaderEndCell As Integer

    ''' <summary>
    ''' Measure count as upper bound plus one, so an empty array gives 0 and an unset array, on
    ''' which UBound throws, gives -1.
    ''' </summary>
    Protected ReadOnly Property measureItemNum() As Integer
        Get
            Dim lReturn As Integer
            Try
                lReturn = UBound(_MeasureItems) + 1
            Catch ex As Exception
                lReturn = -1
            End Try
            Return lReturn
        End Get
    End Property

    '---------------------------------------------------------
    'ŸµŽ®‚µ—p—Ìˆæ
    '---------------------------------------------------------
    Public Property SortCol1() As CROSSTAB_SORT_OPTION_INDEX
        Get
            Return _s_col_arr(0)
        End Get
        Set(ByVal p_val As CROSSTAB_SORT_OPTION_INDEX)
            _s_col_arr(0) = p_val
        End Set
    End Property
    Public Property SortCol2() As CROSSTAB_SORT_OPTION_INDEX
        Get
            Return _s_col_arr(1)
        End Get
        Set(ByVal p_val As CROSSTAB_SORT_OPTION_INDEX)
            _s_col_arr(1) = p_val
        End Set
    End Property
    Public Property SortCol3() As CROSSTAB_SORT_OPTION_INDEX
        Get
            Return _s_col_arr(2)
        End Get
        Set(ByVal p_val As CROSSTAB_SORT_OPTION_INDEX)
            _s_col_arr(2) = p_val
        End Set
    End Property
    Public Property SortCol4() As CROSSTAB_SORT_OPTION_INDEX
        Get
            Return _s_col_arr(3)
        End Get
        Set(ByVal p_val As CROSSTAB_SORT_OPTION_INDEX)
            _s_col_arr(3) = p_val
        End Set
    End Property

    Public Property SortRow1() As CROSSTAB_SORT_OPTION_INDEX
        Get
            Return _s_row_arr(0)
        End Get
        Set(ByVal p_val As CROSSTAB_SORT_OPTION_INDEX)
            _s_row_arr(0) = p_val
        End Set
    End Property
    Public Property SortRow2() As CROSSTAB_SORT_OPTION_INDEX
        Get
            Return _s_row_arr(1)
        End Get
        Set(ByVal p_val As CROSSTAB_SORT_OPTION_INDEX)
            _s_row_arr(1) = p_val
        End Set
    End Property
    Public Property SortRow3() As CROSSTAB_SORT_OPTION_INDEX
        Get
            Return _s_row_arr(2)
        End Get
        Set(ByVal p_val As CROSSTAB_SORT_OPTION_INDEX)
            _s_row_arr(2) = p_val
        End Set
    End Property
    Public Property SortRow4() As CROSSTAB_SORT_OPTION_INDEX
        Get
            Return _s_row_arr(3)
        End Get
        Set(ByVal p_val As CROSSTAB_SORT_OPTION_INDEX)
            _s_row_arr(3) = p_val
        End Set
    End Property
    Public Property SortRow5() As CROSSTAB_SORT_OPTION_INDEX
        Get
            Return _s_row_arr(4)
        End Get
        Set(ByVal p_val As CROSSTAB_SORT_OPTION_INDEX)
            _s_row_arr(4) = p_val
        End Set
    End Property

    ''' <summary>
    ''' Starts every sort slot at NONE, so no sort suffix is emitted until a property is set.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Dim i As Integer
        For i = 0 To _s_col_arr.Length - 1
            _s_col_arr(i) = CROSSTAB_SORT_OPTION_INDEX.NONE
        Next
        For i = 0 To _s_row_arr.Length - 1
            _s_row_arr(i) = CROSSTAB_SORT_OPTION_INDEX.NONE
        Next
    End Sub

    ''' <summary>
    ''' Passes the file to the base constructor; unlike the parameterless overload it does not
    ''' assign the sort slots, which keep the enum's default value.
    ''' </summary>
    Public Sub New(ByVal pfile As String)
        MyBase.New(pfile)
    End Sub

    '---------------------------------------------------------
    'Function : setMeasureItems
    'Parameter: pItems
    'Purpose : ZBB1–œd‘ª’è’l—pÝ’è
    '---------------------------------------------------------
    Public Sub setMeasureItems(ByRef pItems() As String)
        ' Keeps a reference to the caller's array, not a copy, so later element changes show up in
        ' the emitted fields. Must run before create, which reads measureItemNum.
        _MeasureItems = pItems
    End Sub

    '---------------------------------------------------------
    'Function : setColHeaderEndCell
    'Parameter: none
    '---------------------------------------------------------
    Public Sub setColHeaderEndCell()
        ' Needs mTColNum, so it runs after getColNum. Example: mTColNum 11 and colItemNum 2 give
        ' 22; with several measures the measure-label row adds 11, giving 33.
        _ColHeaderEndCell = mTColNum * colItemNum
        If _IsMultiMeasure Then
            _ColHeaderEndCell = _ColHeaderEndCell + mTColNum
        End If
    End Sub

    '---------------------------------------------------------
    'Function : create
    'Parameter: pPreviewFlg
    'Purpose : –{•¶¶¬ˆ—
    '---------------------------------------------------------
    Public Sub create(Optional ByVal pPreviewFlg As Boolean = False)

        ' Read later by insertTextAfter to choose a preview font.
        mPreview_flg = pPreviewFlg

        ' Must come before getRowNum and setColHeaderEndCell, which both read _IsMultiMeasure.
        If measureItemNum > 1 Then _IsMultiMeasure = True

        refreshFFArr()
        ' Grid size is fixed here; every later cell index is derived from mTRowNum and mTColNum.
        mTRowNum = getRowNum()
        mTColNum = getColNum()
        setColHeaderEndCell()

        createTable()
        createColHeaders()
        If _IsMultiMeasure Then
            createMultiMeasureColHeaders()
        End If
        createRowHeaders()
        putHorizontalBreak()
        If mRowTotalFlg Then
            createTotalCol()
        End If
        If mColTotalFlg Then
            createTotalRow()
        End If
        createDataField()
        ' Borders are cleared while cell indices still match the unmerged grid.
        eraceBorders()

        ' Row headers merge only below the header rows, so the header cell indices used by the
        ' next merges stay valid.
        If mColSubTotalFlg Then
            mergeRowHeaders()
        End If

        ' Must precede mergeTotalColHeaders, whose start cell assumes row 1's data headers are
        ' already merged into one cell.
        mergeColHeaders()

        If mRowTotalFlg Then
            mergeTotalColHeaders()
        End If

    End Sub

    '---------------------------------------------------------
    'Function : createTable
    'Parameter: none
    'Purpose : ŠæŽZ‹LƒGƒŠƒAì¬
    '---------------------------------------------------------
    Protected Sub createTable()

        mTbl = doc.Tables.Add(selRange, NumRows:=mTRowNum, NumColumns:=mTColNum)

        ' 1 is a single line; the whole table is shaded in the header colour, and data and total
        ' cells are recoloured later.
        mTbl.Borders.OutsideLineStyle = 1
        mTbl.Borders.InsideLineStyle = 1

        ' Val with the "&H" prefix reads mHeaderColor as a hexadecimal number, e.g. "C0C0C0" gives
        ' 12632256.
        mTbl.Shading.BackgroundPatternColor = Val("&H" & mHeaderColor & "&")

        '---------------------------------------------------------
        'ƒTƒCƒYİ’è
        '---------------------------------------------------------
        For cno As Integer = 1 To mTColNum
            ' 72 points, one inch per column.
            mTbl.Columns.Item(cno).Width = 72
        Next

        ' Marks row 1 as a heading row, which Word repeats at the top of each page.
        mTbl.Rows.Item(1).HeadingFormat = True
        mTbl.ApplyStyleHeadingRows = True

    End Sub
    '---------------------------------------------------------
    'Function : getColNum
    'Parameter: none
    'Purpose : ŠæŽZ‹LƒGƒŠƒA—ñ”Çoˆ—
    '---------------------------------------------------------
    Protected Function getColNum() As Integer
        ' Row-header columns plus one block of measure columns; a row total adds one more block,
        ' and row subtotals add one block per column level above the deepest. Example: rowItemNum
        ' 2, colItemNum 2, 3 measures, both flags set: 2+3+3+3 = 11.
        getColNum = rowItemNum + measureItemNum

        If mRowTotalFlg Then
            getColNum = getColNum + measureItemNum
        End If

        If mRowSubTotalFlg And colItemNum > 1 Then
            getColNum = getColNum + (colItemNum - 1) * measureItemNum
        End If

    End Function

    '---------------------------------------------------------
    'Function : getRowNum
    'Parameter: none
    'Purpose : ŠæŽZ‹LƒGƒŠƒA‚’P”Çoˆ—
    '---------------------------------------------------------
    Protected Function getRowNum() As Integer
        ' colItemNum header rows plus one data row. Example: colItemNum 2, rowItemNum 2, column
        ' total, column subtotals and several measures: 3+1+1+1 = 6.
        getRowNum = colItemNum + 1

        If mColTotalFlg Then
            getRowNum = getRowNum + 1
        End If

        If mColSubTotalFlg Then
            ' One extra data row per row level above the deepest, holding its subtotals.
            getRowNum = getRowNum + rowItemNum - 1
        End If

        If _IsMultiMeasure Then
            ' Extra header row for the measure names.
            getRowNum = getRowNum + 1
        End If

    End Function

    ''' <summary>
    ''' Returns a collapsed range in cell pI and leaves it in tRange for the caller. Indices past
    ''' the last cell are clamped, e.g. 70 on an 11×6 table becomes 66.
    ''' </summary>
    Protected Function getCellRange(ByVal pI As Integer, _
                                    Optional ByVal pIsEnd As Boolean = False) As Object

        If pI > mTColNum * mTRowNum Then
            pI = mTColNum * mTRowNum
        End If

        tRange = mTbl.Range.Cells.Item(pI).Range

        If pIsEnd Then
            ' End - 1 steps back over the end-of-cell mark, then collapse to the end (0) so new
            ' text follows existing text; otherwise collapse to the start (1).
            tRange.End = tRange.End - 1
            tRange.Collapse(0)
        Else
            tRange.Collapse(1)
        End If

        getCellRange = tRange

    End Function

    '---------------------------------------------------------
    'Function : createMultiMeasureColHeaders
    'Parameter: none
    'Purpose : Š—τ (1–œd‘ª’è’l—p)
    '---------------------------------------------------------
    Protected Sub createMultiMeasureColHeaders()

        Dim lI As Integer
        ' Cell just before the first data column of the measure-label row. Example: rowItemNum 2,
        ' mTColNum 11, colItemNum 2 give 24, so the first increment lands on 25, column 3 of row
        ' 3.
        lI = rowItemNum + mTColNum * colItemNum

        Dim s As Integer
        Dim m As Integer
        Dim c As Integer
        Dim lE As String

        Dim lSB As New StringBuilder
        lE = ""
        For s = 1 To colItemNum
            For m = 1 To measureItemNum
                lI = lI + 1
                tRange = getCellRange(lI)

                ' The first cell opens one column loop per column level, C1 from the global
                ' variable and deeper levels relative to it; lSB collects one closer per loop.
                If s = 1 _
                And m = 1 Then
                    For c = 1 To colItemNum
                        If c = 1 Then
                            lE = "<?for-each@column:$" & mGVName & " //C1?>"
                        Else
                            lE = "<?for-each@column:.//C" & c.ToString & "?>"
                        End If

                        tRange = putFFr(tRange, "G", lE, False)
                        lSB.Append(ENDF)

                    Next

                End If

                insertTextAfter(tRange, _
                                _MeasureItems(m - 1))
                tRange.ParagraphFormat.Alignment = 1
                tRange.Cells.VerticalAlignment = 1

                ' After a group's last measure: with row subtotals one loop closes and the next
                ' group labels the subtotal columns of the next outer level; without them all
                ' loops close and the loop is left, because the repeated group covers every data
                ' column.
                If m = measureItemNum Then

                    If mRowSubTotalFlg Then
                        tRange = putFFr(tRange, "E", ENDF, False)
                    Else
                        tRange = putFFr(tRange, "E", lSB.ToString, False)
                        GoTo exitfuncs

                    End If

                End If

                tRange.ParagraphFormat.Alignment = 1
                tRange.Cells.VerticalAlignment = 1

            Next

        Next
exitfuncs:

        ' lI now sits just before the total block, so the total columns get the same measure
        ' labels.
        If mRowTotalFlg Then
            For m = 1 To measureItemNum
                lI = lI + 1
                tRange = getCellRange(lI)
                insertTextAfter(tRange, _MeasureItems(m - 1))
                tRange.ParagraphFormat.Alignment = 1
                tRange.Cells.VerticalAlignment = 1
            Next
        End If

    End Sub

    '---------------------------------------------------------
    'Function : createColHeaders
    'Parameter: none
    'Purpose : Š—τ
    '---------------------------------------------------------
    Protected Sub createColHeaders()

        ' One header row per column level, outermost first.
        For i As Integer = 1 To colItemNum
            Call putColHeader(i)
        Next

    End Sub
    '---------------------------------------------------------
    'Function : putColHeader
    'Parameter: pLevel
    'Purpose : Š—τ
    '---------------------------------------------------------
    Protected Sub putColHeader(ByVal pLevel As Integer)

        ' First data column of header row pLevel; e.g. rowItemNum 2, mTColNum 11, pLevel 2 give
        ' 14.
        Dim lI As Integer = rowItemNum + 1 + mTColNum * (pLevel - 1)
        tRange = getCellRange(lI)

        Dim lFStr As String
        Dim lC As Integer
        Dim lE As String = ""

        Dim lSB As New StringBuilder
        For lC = 1 To pLevel
            ' Only the deepest level repeats columns here, and only with a single measure; in
            ' multi-measure mode the measure-label row holds the column loop, so every header row
            ' uses cell loops.
            If colItemNum = pLevel And Not _IsMultiMeasure Then
                lFStr = FORCOLUMN

            Else
                lFStr = FORCELL

            End If

            If lC = 1 Then
                lE = "<?" + lFStr + "$" + mGVName + "//C1?>"
            Else
                lE = "<?" + lFStr + ".//C" + lC.ToString + "?>"
            End If

            tRange = putFFr(tRange, "G", lE, False)
            lSB.Append(ENDF)

        Next

        ' Prints the level's H node, labelled with the column item name.
        lE = "<?./H?>"

        tRange = putFFr(tRange, _
                        mColItems(pLevel - 1), _
                        lE, _
                        False)

        ' Upper levels get a column-span attribute so one header covers all columns of its
        ' descendants.
        If colItemNum > pLevel Then
            tRange = putFFr(tRange, "NC", _
                            getColmunSpannedString(pLevel), False)
        End If
        tRange.ParagraphFormat.Alignment = 1

        ' With row subtotals the loops close in separate cells, so each outer level's closing cell
        ' is a subtotal column.
        If mRowSubTotalFlg Then
            ' lwork is the last cell of row pLevel, moved back before the total block if there is
            ' one; outer loop lC closes measureItemNum*(lC-1) cells before it and the innermost
            ' closes in the starting cell. Example: mTColNum 11, 3 measures, totals, pLevel 2:
            ' lwork 19, loop 1 closes in cell 19, loop 2 in cell 14.
            Dim lwork As Integer = mTColNum * pLevel
            If mRowTotalFlg Then lwork = lwork - measureItemNum

            For lC = 1 To pLevel
                If lC = pLevel Then
                    tRange = getCellRange(lI, True)

                Else
                    tRange = getCellRange(lwork - _
                                            measureItemNum * (lC - 1))

                End If

                tRange = putFFr(tRange, "E", ENDF, False)


                ' The cell that closes the next-outer loop gets the subtotal label.
                If lC = pLevel - 1 And pLevel > 1 Then
                    Dim lw As String
                    lw = "Total"

                    insertTextAfter(tRange, lw)
                    tRange.ParagraphFormat.Alignment = 1

                End If
            Next

        Else
            ' Without row subtotals every loop closes in the starting cell.
            tRange = putFFr(tRange, _
                            "E", _
                            lSB.ToString, _
                            False)
        End If

    End Sub

    '---------------------------------------------------------
    'Function : getSortString
    'Parameter: pNode : ”hterm
    '           pIndex
    '           isColmn
    '---------------------------------------------------------
    Protected Function getSortString(ByVal pNode As String, _
                                     ByVal pIndex As Integer, _
                                     ByVal isColmn As Boolean) As String
        ' Maps level pIndex (1-based, at most 4 for columns and 5 for rows) to an order and type
        ' suffix; pNode is not read. Example: ASCENDING_NUMBER gives "{,o=a,t=n}"; NONE or any
        ' other value gives "".
        Dim lS_option_index As CROSSTAB_SORT_OPTION_INDEX
        Dim lStr As String
        If isColmn Then
            lS_option_index = _s_col_arr(pIndex - 1)
        Else
            lS_option_index = _s_row_arr(pIndex - 1)
        End If

        lStr = ""
        Select Case lS_option_index
            Case CROSSTAB_SORT_OPTION_INDEX.ASCENDING_TEXT
                lStr = "o=a,t=t"
            Case CROSSTAB_SORT_OPTION_INDEX.ASCENDING_NUMBER
                lStr = "o=a,t=n"
            Case CROSSTAB_SORT_OPTION_INDEX.DESCENDING_TEXT
                lStr = "o=d,t=t"
            Case CROSSTAB_SORT_OPTION_INDEX.DESCENDING_NUMBER
                lStr = "o=d,t=n"
        End Select

        If lStr.Length > 0 Then
            Return "{," & lStr & "}"
        End If

        Return ""
    End Function

    Protected Sub putHorizontalBreak()

        ' The top-left cell carries the crosstab definition and table-break tags.
        tRange = getCellRange(1)

        Dim lHeaderText As String = "" 'ƒwƒbƒ_ƒeƒLƒXƒg
        Dim lXpath As String = ""

        Dim lSB As New StringBuilder

        Dim r, c, m As Integer
        ' Example: mGVName "G", mForeachNode "N", rows A and B, column C, measures X and Y and no
        ' AVERAGE or COUNT give <?crosstab:G;"//N";"A,B";"C";"X,Y";"sum"?>, with any sort suffix
        ' after its item name.
        lXpath = "<?crosstab:" & _
                    mGVName & _
                    ";""//" & _
                    mForeachNode & _
                    """;"""
        '--------------------------------------------------------------------------
        'sŸµŽ®‚µì¬
        '--------------------------------------------------------------------------
        For r = 1 To rowItemNum
            If r > 1 Then lSB.Append(",")
            lSB.Append(mRowItems(r - 1))

            lSB.Append(getSortString(mRowItems(r - 1), r, False))
        Next
        lSB.Append(""";""")
        '--------------------------------------------------------------------------
        'ŸµŽ®‚µ—ñì¬
        '--------------------------------------------------------------------------
        For c = 1 To colItemNum
            If c > 1 Then lSB.Append(",")
            lSB.Append(mColItems(c - 1))
            lSB.Append(getSortString(mColItems(c - 1), c, True))
        Next
        lSB.Append(""";""")

        For m = 1 To measureItemNum
            If m > 1 Then lSB.Append(",")
            lSB.Append(_MeasureItems(m - 1))
        Next

        lSB.Append(""";""")

        ' Any mCalc other than AVERAGE or COUNT yields sum.
        If mCalc = CROSSTAB_CALC_INDEX.AVERAGE Then
            lSB.Append("average")
        ElseIf mCalc = CROSSTAB_CALC_INDEX.COUNT Then
            lSB.Append("count")
        Else
            lSB.Append("sum")
        End If

        lSB.Append("""?>")

        lHeaderText = lXpath + lSB.ToString
        tRange = putFFr(tRange, "C", lHeaderText, False)

        ' The break tag and the acc tag both take rowItemNum.
        tRange = putFFr(tRange, _
                        "H", _
                        "<?horizontal-break-table:" & rowItemNum & "?>", _
                        False)
        tRange = putFFr(tRange, "ACC", "<?acc-row-header:'" & rowItemNum & "'?>", False)

    End Sub

    '---------------------------------------------------------
    'Function : getColmunSpannedString
    'Parameter: pLevel
    'ex)<xsl:value-of select="count(.//C3)*2+count(.//C2)*2+./CS+2"/>
    '---------------------------------------------------------
    Protected Function getColmunSpannedString(Optional ByVal pLevel As Integer = 0) As String
        Dim lB As New StringBuilder

        lB.Append("<xsl:attribute name=""number-columns-spanned"" xdofo:ctx=""block""><xsl:value-of select=""")
        ' With row subtotals, counts of deeper C nodes are added from C{colItemNum-pLevel} down to
        ' C2, each times the measure count in multi-measure mode. When colItemNum-pLevel is below
        ' 2 the loop adds nothing, leaving ./CS plus one measure block.
        If mRowSubTotalFlg Then
            For lI As Integer = colItemNum - pLevel To 2 Step -1
                lB.Append("count(.//C")
                lB.Append(lI)
                lB.Append(")")
                If _IsMultiMeasure Then
                    lB.Append("*" & measureItemNum.ToString)
                End If
                lB.Append("+")

            Next
            lB.Append("./CS+" & measureItemNum.ToString)
        Else
            lB.Append("./CS")
        End If


        lB.Append("""/></xsl:attribute>")

        getColmunSpannedString = lB.ToString

    End Function

    '---------------------------------------------------------
    'Function : createRowHeaders
    'Parameter: none
    'Purpose : sŒ©‚Å‚µ
    '---------------------------------------------------------
    Protected Sub createRowHeaders()

        Dim i As Integer
        Dim lSB As New StringBuilder

        ' Each level gets its header cell, its label in the last header row and one closer.
        For i = 1 To rowItemNum
            putRowHeader(i)
            putRowHeaderLabel(i)
            lSB.Append(ENDF)

        Next i

        ' With column subtotals each row level's loop closes at the end of its own data row, cell
        ' _ColHeaderEndCell + mTColNum*i; otherwise all loops close at the end of the single data
        ' row.
        If mColSubTotalFlg Then
            For i = 1 To rowItemNum
                tRange = getCellRange(_ColHeaderEndCell + mTColNum * i)
                tRange = putFFr(tRange, "E", ENDF.ToString, False)
            Next

        Else
            tRange = getCellRange(_ColHeaderEndCell + mTColNum)
            tRange = putFFr(tRange, "E", lSB.ToString, False)

        End If

    End Sub

    Protected Sub insertTextAfter(ByVal pR As Object, _
                                    ByVal pText As String)

        ' Inserts, then collapses the shared tRange (every caller here passes tRange as pR) to its
        ' end so the next insertion follows the text.
        pR.InsertAfter(pText)

        ' Preview output uses 8-point Arial.
        If mPreview_flg Then
            pR.Font.Size = 8
            pR.Font.Name = "Arial"
        End If

        tRange.Collapse(0)
    End Sub


    '---------------------------------------------------------
    'Function : putRowHeaderLabel
    'Parameter: pLevel : ŠK‘w
    'Purpose : ‡Œv‚⬌Œv‚Ì’Ç‰Á
    '---------------------------------------------------------
    Protected Sub putRowHeaderLabel(ByVal pLevel As Integer)
        Dim llA As Integer
        ' Last header row, column pLevel; e.g. _ColHeaderEndCell 33, mTColNum 11, pLevel 1 give
        ' 23.
        llA = _ColHeaderEndCell - mTColNum + pLevel

        tRange = getCellRange(llA)
        insertTextAfter(tRange, _
                        mRowItems(pLevel - 1))
        tRange.ParagraphFormat.Alignment = 1

        If mColSubTotalFlg And pLevel > 1 Then
            ' Puts "Total" in column pLevel of data row rowItemNum-pLevel+2, the subtotal row of
            ' the level above. Example: rowItemNum 3, pLevel 3: data row 2, column 3.
            llA = _ColHeaderEndCell + mTColNum * (rowItemNum - (pLevel - 1)) + pLevel
            tRange = getCellRange(llA)
            insertTextAfter(tRange, "Total")

        End If

    End Sub

    '---------------------------------------------------------
    'Function : putRowHeader
    'Parameter: pLevel
    'Purpose : sŒ©‚Å‚µ ƒZƒ‹‚É’Ç‰Á
    '---------------------------------------------------------
    Protected Sub putRowHeader(ByVal pLevel As Integer)

        ' First data row, column pLevel.
        Dim llA As Integer = _ColHeaderEndCell + pLevel

        Dim lSB As New StringBuilder
        tRange = getCellRange(llA)
        If pLevel = 1 Then
            ' <?for-each:$SalesOrder//R1?>
            lSB.Append("<?for-each:$" & mGVName & "//R1?>")
        Else
            ' <?for-each:.//R2?>
            lSB.Append("<?for-each:.//R" & pLevel.ToString & "?>")
        End If
        tRange = putFFr(tRange, "G", lSB.ToString, False)

        ' Outer levels span several rows and print their header through getRowHString; the deepest
        ' level prints ./H directly.
        If rowItemNum > pLevel Then

            tRange = putFFr(tRange, _
                            "RS", _
                            getRowSpannedString(pLevel), _
                            False)

            tRange = putFFr(tRange, _
                            mRowItems(pLevel - 1), _
                            getRowHString(pLevel), _
                            False)

        Else

            tRange = putFFr(tRange, _
                            mRowItems(pLevel - 1), _
                            "<?./H?>", _
                            False)
        End If
        tRange.Cells.VerticalAlignment = 1

    End Sub

    Protected Function getRowSpannedString(ByVal pLevel As Integer) As String
        Dim lSB As New StringBuilder

        lSB.Append("<xsl:attribute name=""number-rows-spanned"" xdofo:ctx=""block""><xsl:value-of select=""")
        ' The row span comes from the ancestor's RS, plus the count of nested RS nodes when column
        ' subtotals add rows.
        lSB.Append("ancestor::R")
        lSB.Append(pLevel.ToString)
        lSB.Append("/RS")

        If mColSubTotalFlg Then
            lSB.Append("+ count(ancestor::R")
            lSB.Append(pLevel.ToString)
            lSB.Append("//RS)")
        End If

        lSB.Append("""/></xsl:attribute>")

        getRowSpannedString = lSB.ToString

    End Function

    Protected Function getRowHString(ByVal pNum As Integer) As String

        Dim lSB As New StringBuilder
        ' Example: pNum 2 gives <?if@cell:./R2N=1?><?end if?><?./ancestor::R2/H?>.
        lSB.Append("<?if@cell:./R")
        lSB.Append(pNum.ToString)
        lSB.Append("N=1?><?end if?>")
        lSB.Append("<?./ancestor::R")
        lSB.Append(pNum.ToString)
        lSB.Append("/H?>")

        getRowHString = lSB.ToString

    End Function

    '---------------------------------------------------------
    'Function : createDataField
    'Parameter: none
    'Purpose : ‰ºˆêŠÑƒƒWƒbƒN
    '---------------------------------------------------------
    Protected Sub createDataField()

        ' With column subtotals each row level fills its own data row; otherwise only level 1 is
        ' filled.
        For i As Integer = 1 To rowItemNum
            putDataField(i)

            If Not mColSubTotalFlg Then Exit For
        Next

    End Sub

    Protected Sub putDataField(ByVal pLevel As Integer)
        ' First data column of data row pLevel.
        Dim lI As Integer = _ColHeaderEndCell + mTColNum * (pLevel - 1) + rowItemNum + 1
        Dim lCount As Integer = lI
        tRange = getCellRange(lI)

        Dim c, m, s As Integer
        Dim lE As String

        Dim lSB As New StringBuilder

        Dim lMeasureNum As Integer
        Dim lType As String

        ' Row 1 reads the deepest row level and each following row one level up, e.g. rowItemNum
        ' 3: rows 1, 2, 3 read R3, R2, R1.
        lMeasureNum = rowItemNum - (pLevel - 1)

        For s = 1 To colItemNum
            If s = 1 Then
                ' Cell loops over every column level open once, in the first data cell.
                For c = 1 To colItemNum
                    lE = "<?for-each@cell:" & ".//R" & lMeasureNum.ToString & "C" & c.ToString & "?>"
                    tRange = putFFr(tRange, "G", lE, False)
                    lSB.Append(ENDF)


                Next
            End If

            For m = 1 To measureItemNum

                lType = "T"
                ' Only the first group of data row 1 prints M{m}; subtotal groups and subtotal
                ' rows print T{m}.
                If s = 1 And pLevel = 1 Then lType = "M"

                tRange = putFFr(tRange, _
                                "999", _
                                "<?./" & lType & m.ToString & "?>", _
                                True)
                tRange.ParagraphFormat.Alignment = 2

                ' Data cells are set white against the header-coloured table.
                mTbl.Range.Cells.Item(lI).Shading.BackgroundPatternColor = wdColorWhite


                ' Same closing rule as createMultiMeasureColHeaders: one loop per group with row
                ' subtotals, else all at once and leave.
                If m = measureItemNum Then
                    If mRowSubTotalFlg Then
                        tRange = putFFr(tRange, "E", ENDF, False)
                    Else
                        tRange = putFFr(tRange, "E", lSB.ToString, False)

                        GoTo exitfuncs
                    End If

                End If

                lI = lI + 1
                tRange = getCellRange(lI)

            Next
        Next
exitfuncs:

    End Sub

    '---------------------------------------------------------
    'Function : eraceBorders
    'Parameter: none
    'Purpose : •s—v¼Á°Ù‚ðÁ‚·
    '---------------------------------------------------------
    Protected Sub eraceBorders()
        ' Borders among the header and row-header cells are always cleared; the total row's ones
        ' only when that row exists.
        eraceSharedHeaderBorders()

        If mColTotalFlg Then
            eraceTotalRowHeaderBorders()
        End If

    End Sub

    '---------------------------------------------------------
    'Function : eraceTotalRowHeaderBorders
    'Parameter: none
    'Purpose : ‡Œv‚̉º•ûŒü‚͌r‚È‚µB
    '---------------------------------------------------------
    Protected Sub eraceTotalRowHeaderBorders()
        Dim a, b, c As Integer
        ' Last row; the right border (-4) of columns 1 to rowItemNum-1 is cleared so the total
        ' row's header part reads as one block.
        a = mTColNum * (mTRowNum - 1)
        b = a
        For c = 1 To rowItemNum - 1
            a = b + c

            With mTbl.Range.Cells.Item(a)
                .Borders(-4).LineStyle = 0
            End With
        Next
    End Sub

    '---------------------------------------------------------
    'Function : eraceTotalColHeaderBorders
    'Parameter: none
    'Purpose : ‡Œv—ñ‚Ì‰E•ûŒü‚͌r‚È‚µB
    '---------------------------------------------------------
    Protected Sub eraceTotalColHeaderBorders()
        Dim a, b, c, d As Integer
        For b = 1 To colItemNum
            c = mTColNum * b
            a = c + d

            With mTbl.Range.Cells.Item(a)
                If b < colItemNum Then
                    .Borders(3).LineStyle = 0
                End If
            End With
        Next
    End Sub

    '---------------------------------------------------------
    'Function : eraceSharedHeaderBorders
    'Parameter: none
    'Purpose : ‘½•K—v¼Á°Ù‚ðÁ‚·
    '---------------------------------------------------------
    Protected Sub eraceSharedHeaderBorders()
        Dim a, b, c, d, lTotalNum As Integer
        ' Walks the top-left block of header rows by row-header columns; in multi-measure mode the
        ' measure-label row counts as a header row.
        lTotalNum = colItemNum

        If _IsMultiMeasure Then
            lTotalNum = lTotalNum + 1
        End If

        For b = 1 To lTotalNum
            c = mTColNum * (b - 1)

            For d = 1 To rowItemNum
                a = c + d

                With mTbl.Range.Cells.Item(a)
                    ' Right border (-4) cleared except in the last header row and last row-header
                    ' column; border index 3 cleared in all but the last two header rows.
                    If b < lTotalNum And _
                        d < rowItemNum Then

                        .Borders(-4).LineStyle = 0
                    End If

                    If b + 1 < lTotalNum Then
                        .Borders(3).LineStyle = 0

                    End If
                End With

            Next

        Next
    End Sub

    '---------------------------------------------------------
    'Function : putCellColors
    'Parameter: none
    'Purpose : ƒZƒ‹”wŒi‚̐Fİ’è
    '---------------------------------------------------------
    Protected Sub putCellColors()
        c1 = Val("&H" & mHeaderColor & "&")
        c2 = wdColorGray10
        c3 = wdColorGray20

        Dim l As Integer
        Dim lC As Integer
        Dim i As Integer
        Dim a As Integer

        For l = 1 To colItemNum
            lC = mTColNum * (l - 1)
            For i = 1 To rowItemNum

                a = lC + i
                With mTbl.Range.Cells.Item(a)

                    If l < colItemNum Then

                        .Shading.BackgroundPatternColor = c1
                    End If

                End With

            Next

        Next


    End Sub
    '---------------------------------------------------------
    'Function : createTotalCol
    'Parameter: none
    '---------------------------------------------------------
    Protected Sub createTotalCol()
        Dim l As Integer
        Dim lC As Integer
        Dim lI As Integer
        For l = 1 To rowItemNum

            ' Last cell of data row l; its last measureItemNum cells are the total columns.
            ' Example: _ColHeaderEndCell 33, mTColNum 11, 3 measures, l 1: cells 42, 43, 44.
            lC = _ColHeaderEndCell + mTColNum * l

            For m As Integer = 1 To measureItemNum

                lI = lC - (measureItemNum - m)
                tRange = getCellRange(lI)
                tRange = putFFr(tRange, "999", "<?./T" & m.ToString & "?>", True)
                tRange.ParagraphFormat.Alignment = 2

                mTbl.Range.Cells.Item(lI).Shading.BackgroundPatternColor = wdColorGray10
            Next

            ' Only data row 1 gets totals unless column subtotals add rows.
            If Not mColSubTotalFlg Then Exit For
        Next

        createTotalColLabel()
    End Sub

    '---------------------------------------------------------
    'Function : createTotalColLabel
    'Parameter: none
    'Purpose : ‡Œv—ñ‚Ìl‚Ítotal
    '---------------------------------------------------------
    Protected Sub createTotalColLabel()

        ' Last cell of row 1, inside the total block's header, which mergeTotalColHeaders merges.
        tRange = getCellRange(mTColNum)

        insertTextAfter(tRange, "Total")

        tRange.ParagraphFormat.Alignment = 1
        tRange.Cells.VerticalAlignment = 1

    End Sub

    '---------------------------------------------------------
    'Function : mergeColHeaders
    'Parameter: none
    'Purpose : OŒ©o‚µ
    '---------------------------------------------------------
    Protected Sub mergeColHeaders()
        Dim u As Integer
        Dim lIndex As Integer

        ' Deepest header row first: a merge renumbers only cells after it, so rows above, done
        ' later, keep the indices computed from mTColNum.
        For t As Integer = colItemNum To 1 Step -1
            If mRowSubTotalFlg Then
                ' Span in cells: with row subtotals level t covers its detail block plus subtotal
                ' blocks, e.g. colItemNum 2, 3 measures: t 2 spans 3, t 1 spans 6. After the
                ' decrement u is how far to extend.
                u = measureItemNum * (colItemNum - t + 1)
            Else
                u = measureItemNum

            End If

            u = u - 1
            ' A one-cell span needs no merge.
            If u = 0 Then GoTo LOOPSKIPS
            lIndex = rowItemNum + 1 + mTColNum * (t - 1)

            tRange = getCellRange(lIndex)
            tRange.ParagraphFormat.Alignment = 1

            mTbl.Range.Cells.Item(lIndex).Select()

            ' Unit 1 is a character and Extend 1 extends the selection, so it grows right by u
            ' cells.
            tSelection.MoveRight(Unit:=1, Count:=u, Extend:=1)
            tSelection.Cells.Merge()
            tSelection.Range.ParagraphFormat.Alignment = 1
            ' In multi-measure mode with row subtotals, each following subtotal group in the same
            ' row is merged as well.
            If mRowSubTotalFlg And _IsMultiMeasure Then
                '1–œd‘ª’è’l—p
                For p As Integer = 1 To t - 1
                    tSelection.MoveRight(Unit:=1, Count:=1)
                    tSelection.MoveRight(Unit:=1, _
                                Count:=measureItemNum, _
                                Extend:=1)

                    tSelection.Cells.Merge()
                    tSelection.Range.ParagraphFormat.Alignment = 1
                Next
            End If

LOOPSKIPS:
        Next

    End Sub

    Protected Sub mergeRowHeaders()
        Dim lI As Integer

        ' Right to left: a vertical merge in column i does not renumber first-row cells to its
        ' left. Count rowItemNum-i lines (unit 5) from the first data row, e.g. rowItemNum 3:
        ' column 2 covers 2 rows, column 1 covers 3.
        For i As Integer = rowItemNum - 1 To 1 Step -1
            lI = _ColHeaderEndCell + i

            tRange = getCellRange(lI)

            mTbl.Range.Cells.Item(lI).Select()
            tSelection.MoveDown(Unit:=5, Count:=rowItemNum - i, _
                                Extend:=1)
            tSelection.Cells.Merge()

            tSelection.Range.Cells.VerticalAlignment = 1

        Next
    End Sub

    '---------------------------------------------------------
    'Function : mergeTotalColHeaders
    'Parameter: none
    'Purpose : OŒ©o‚µ(‡Œv—ñ•ª)ŽÀ‘Ì‚Í‘S‚Äˆê‚Â‚ɘA’
    '---------------------------------------------------------
    Protected Sub mergeTotalColHeaders()

        Dim lI As Integer
        Dim lBool As Boolean = False
        ' With row 1's data headers merged, cell rowItemNum+2 is the first total column header.
        lI = rowItemNum + 2

        mTbl.Range.Cells.Item(lI).Select()

        If colItemNum >= 2 Then

            tSelection.MoveDown(Unit:=5, Count:=colItemNum - 1, _
                                Extend:=1)

            lBool = True

        End If

        If _IsMultiMeasure Then
            tSelection.MoveRight(Unit:=1, _
                        Count:=measureItemNum - 1, _
                        Extend:=1)
            lBool = True

        End If

        ' Merges only if the selection was extended down across header rows or right across
        ' measure columns.
        If lBool Then
            tSelection.Cells.Merge()
            tSelection.Range.ParagraphFormat.Alignment = 1
            tSelection.Range.Cells.VerticalAlignment = 1

        End If

    End Sub

    '---------------------------------------------------------
    'Function : createTotalRow
    'Parameter: none
    '---------------------------------------------------------
    Protected Sub createTotalRow()

        Dim lCnt As Integer
        Dim lI As Integer
        Dim c, m, s As Integer
        Dim lE As String
        Dim lLast As Object

        ' First data column of the last row.
        lI = mTColNum * (mTRowNum - 1) + (rowItemNum + 1)
        lCnt = lI
        tRange = getCellRange(lI)

        Dim lSB As New StringBuilder
        For s = 1 To colItemNum
            If s = 1 Then
                For c = 1 To colItemNum
                    If c = 1 Then
                        lE = "<?for-each@cell:$" & mGVName & "//C1?>"
                    Else
                        lE = "<?for-each@cell:.//C" & c.ToString & "?>"
                    End If

                    tRange = putFFr(tRange, "G", lE, False)
                    lSB.Append(ENDF)


                Next


            End If

            For m = 1 To measureItemNum
                tRange = putFFr(tRange, "999", "<?./T" & m.ToString & "?>", True)
                tRange.ParagraphFormat.Alignment = 2

                mTbl.Range.Cells.Item(lI).Shading.BackgroundPatternColor = wdColorGray10

                If measureItemNum = m Then
                    If mRowSubTotalFlg Then
                        tRange = putFFr(tRange, "E", ENDF, False)
                    Else
                        tRange = putFFr(tRange, _
                                        "E", _
                                        lSB.ToString, _
                                        False)
                        GoTo exitfuncs
                    End If
                End If

                lI = lI + 1
                tRange = getCellRange(lI)

            Next
        Next

exitfuncs:
        ' Grand totals go in the last measureItemNum cells of the table, read from M0 of the
        ' global variable.
        If mRowTotalFlg Then

            lLast = mTColNum * mTRowNum

            For m = 1 To measureItemNum

                lI = lLast - (measureItemNum - m)
                tRange = getCellRange(lI)
                tRange = putFFr(tRange, _
                                "999", _
                                "<?$" & mGVName & "//M0/M" & m.ToString & "/T?>", _
                                True)
                tRange.ParagraphFormat.Alignment = 2

                mTbl.Range.Cells.Item(lI).Shading.BackgroundPatternColor = wdColorGray20
            Next
        End If
    End Sub

End Class
