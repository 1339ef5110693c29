' Applies the translations in an XLIFF file to the open Word document. ReadXLIFF loads the file
' and its target language, and must succeed before changeText runs. changeText sorts each
' trans-unit into one of four lists and sorts each list by key length, longest first. It then
' writes target text over matching source text in the body, the primary headers and the primary
' footers. A shared list of already written ranges, shifted after every edit, stops later and
' shorter keys from matching inside text that was already translated. Vertical tabs in the body
' are split into paragraphs before the edits and joined back afterwards.
Imports System.Xml

Public Class Translation
    Inherits TBWordObjects

    ''' <summary>
    ''' Target language read by ReadXLIFF and checked by setFontName; if it was never set, no case
    ''' there matches and fonts stay as they are.
    ''' </summary>
    Private mXliffLang As String
    Private Const CRASTEAP As Integer = 12
    ''' <summary>
    ''' Character positions in a Word story; checkRangeIn treats start as inclusive and endp as
    ''' exclusive.
    ''' </summary>
    Private Structure RANGESET
        Dim start As Long
        Dim endp As Long
    End Structure
    ''' <summary>
    ''' One trans-unit: key is the text searched for, source the text a match must contain, and
    ''' ff_cnt the number of form fields expected in the matching paragraph.
    ''' </summary>
    Private Structure XLIFFST
        Dim source As String
        Dim target As String
        Dim source_org As String
        Dim key As String
        Dim ff_cnt As Integer
    End Structure
    Private Structure SOURCENOTE
        Dim key As String
        Dim value As String
    End Structure

    ''' <summary>
    ''' Ranges already written in the current story, checked so that overlapping matches are
    ''' skipped.
    ''' </summary>
    Private mCRArr As List(Of RANGESET)
    Private mCRALen As Integer

    ''' <summary>
    ''' Number of mCRArr entries that are checked; addCRArr raises it with each Add, and changeText
    ''' resets it together with clearing the list.
    ''' </summary>
    Private mChangedCnt As Integer
    Private traDOMDoc As XmlDocument

    Public Sub New()
        mCRArr = New List(Of RANGESET)
        mChangedCnt = 0
    End Sub
    ''' <summary>
    ''' Inserts a paragraph break after every vertical tab in the document, so each line of a
    ''' multi-line paragraph can be matched on its own; pragraphToNewLine undoes this.
    ''' </summary>
    Private Sub newLineToPragraph()
        tRange = doc.Range
        Do While True
            With tRange.Find
                .MatchFuzzy = False
                .MatchWildcards = False
                .ClearAllFuzzyOptions()
                .ClearFormatting()
                .Execute(findText:=ControlChars.VerticalTab, Forward:=True)
                If .Found <> True Then
                    Exit Do
                End If
                tRange.InsertAfter(vbNewLine)
                ' Collapsing to the end starts the next search after the inserted break, so the
                ' same vertical tab is not found again.
                tRange.Collapse(direction:=0)
            End With
        Loop
    End Sub
    ''' <summary>
    ''' For each vertical tab, replaces the tab and the rest of its paragraph with a single vertical
    ''' tab, which removes the paragraph mark that newLineToPragraph added after it.
    ''' </summary>
    Private Sub pragraphToNewLine()
        aRange = doc.Range
        tRange = aRange

        Do While True
            With tRange.Find
                .MatchFuzzy = False
                .MatchWildcards = False
                .ClearAllFuzzyOptions()
                .ClearFormatting()
                .Execute(findText:=ControlChars.VerticalTab, Forward:=True)
                If .Found <> True Then
                    Exit Do
                End If
                tRange.SetRange(tRange.start, tRange.Paragraphs.Item(1).Range.end)
                tRange.text = ControlChars.VerticalTab
                ' Continues the search from just after the vertical tab that was written.
                tRange.start = tRange.end
                tRange.end = aRange.end
            End With
        Loop
    End Sub
    ''' <summary>
    ''' True when the span overlaps a range that was already translated or any body form field, so
    ''' change leaves it alone.
    ''' </summary>
    Private Function checkRanges(ByVal cStart As Long, ByVal cEnd As Long) As Boolean
        Dim outB As Boolean = True
        If checkChangedRange(cStart, cEnd) = False Then
            If checkFFRange(cStart, cEnd) = False Then
                outB = False
            End If
        End If
        Return outB
    End Function
    ''' <summary>
    ''' Overlap test on endpoints: with pR = 10..20, the span 5..12 matches because its end 12 falls
    ''' in 10..20, and 15..25 matches because its start falls in it.
    ''' </summary>
    Private Function checkRangeIn(ByVal cStart As Long, ByVal cEnd As Long, ByRef pR As RANGESET) As Boolean

        checkRangeIn = False

        If (pR.start <= cStart And cStart < pR.endp) Then
            checkRangeIn = True
        End If
        If (pR.start < cEnd And cEnd <= pR.endp) Then
            checkRangeIn = True
        End If
    End Function
    ''' <summary>
    ''' Scans only the first mChangedCnt recorded ranges and stops at the first overlap.
    ''' </summary>
    Private Function checkChangedRange(ByVal cStart As Long, ByVal cEnd As Long) As Boolean
        Dim j As Integer

        checkChangedRange = False

        For j = 0 To mChangedCnt - 1
            If checkRangeIn(cStart, cEnd, mCRArr.Item(j)) = True Then
                checkChangedRange = True
                Exit For
            End If
        Next j
    End Function
    ''' <summary>
    ''' Builds a RANGESET from each form field in the document body, 1-based as in Word, and returns
    ''' True at the first overlap.
    ''' </summary>
    Private Function checkFFRange(ByVal cStart As Long, ByVal cEnd As Long) As Boolean
        Dim j As Integer
        Dim aFF As Object
        Dim aR As RANGESET

        aFF = doc.Range.FormFields
        For j = 1 To aFF.COUNT
            aR.start = aFF.Item(j).Range.start
            aR.endp = aFF.Item(j).Range.end

            If checkRangeIn(cStart, cEnd, aR) Then
                checkFFRange = True
                Exit Function
            End If
        Next j
        aFF = Nothing
        checkFFRange = False
    End Function

    ''' <summary>
    ''' Quicksort over indices lngStart through lngEnd inclusive, ordering entries by descending key
    ''' length; the fields are copied one by one because the entries are swapped in place.
    ''' </summary>
    Private Sub SortXList(ByRef lngArray() As XLIFFST, ByVal lngStart As Long, ByVal lngEnd As Long)
        Dim temp As XLIFFST
        Dim i As Long, j As Long

        If lngStart >= lngEnd Then Exit Sub

        ' The middle entry is the pivot; "/" gives a Double that is rounded when stored in a Long,
        ' so (0+3)/2 = 1.5 becomes 2.
        i = (lngStart + lngEnd) / 2
        temp.source = lngArray(i).source
        temp.target = lngArray(i).target
        temp.source_org = lngArray(i).source_org
        temp.key = lngArray(i).key
        temp.ff_cnt = lngArray(i).ff_cnt
        lngArray(i).source = lngArray(lngStart).source
        lngArray(i).target = lngArray(lngStart).target
        lngArray(i).source_org = lngArray(lngStart).source_org
        lngArray(i).key = lngArray(lngStart).key
        lngArray(i).ff_cnt = lngArray(lngStart).ff_cnt

        j = lngStart
        ' Every entry with a longer key than the pivot is swapped into the left block, which ends
        ' at j.
        For i = lngStart + 1 To lngEnd
            If Len(lngArray(i).key) > Len(temp.key) Then
                j = j + 1
                Dim temp2 As XLIFFST
                temp2.source = lngArray(j).source
                temp2.target = lngArray(j).target
                temp2.source_org = lngArray(j).source_org
                temp2.key = lngArray(j).key
                temp2.ff_cnt = lngArray(j).ff_cnt

                lngArray(j).source = lngArray(i).source
                lngArray(j).target = lngArray(i).target
                lngArray(j).source_org = lngArray(i).source_org
                lngArray(j).key = lngArray(i).key
                lngArray(j).ff_cnt = lngArray(i).ff_cnt

                lngArray(i).source = temp2.source
                lngArray(i).target = temp2.target
                lngArray(i).source_org = temp2.source_org
                lngArray(i).key = temp2.key
                lngArray(i).ff_cnt = temp2.ff_cnt

            End If
        Next i

        ' Moves the pivot into slot j, between the longer keys and the rest, before both sides are
        ' sorted recursively.
        lngArray(lngStart).source = lngArray(j).source
        lngArray(lngStart).target = lngArray(j).target
        lngArray(lngStart).source_org = lngArray(j).source_org
        lngArray(lngStart).key = lngArray(j).key
        lngArray(lngStart).ff_cnt = lngArray(j).ff_cnt

        lngArray(j).source = temp.source
        lngArray(j).target = temp.target
        lngArray(j).source_org = temp.source_org
        lngArray(j).key = temp.key
        lngArray(j).ff_cnt = temp.ff_cnt

        SortXList(lngArray, lngStart, j - 1)
        SortXList(lngArray, j + 1, lngEnd)
    End Sub

    ''' <summary>
    ''' Returns False after showing a message if the file cannot be loaded, has no xliff element, or
    ''' has no file element with a target-language attribute.
    ''' </summary>
    Public Function ReadXLIFF(ByVal transFile As String) As Boolean
        Dim n_list As XmlNodeList

        traDOMDoc = Nothing
        traDOMDoc = New XmlDocument
        ' With no resolver set, external DTDs and entities are not fetched while the file loads.
        traDOMDoc.XmlResolver = Nothing

        Dim r As Boolean = True

        Try
            traDOMDoc.Load(transFile)
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message)
            Return False
        End Try

        Try
            n_list = traDOMDoc.GetElementsByTagName("xliff")
            If n_list.Count <= 0 Then
                System.Windows.Forms.MessageBox.Show("getMessage(42)")
                Return False
            End If

            ' When the attribute is absent, SelectSingleNode returns Nothing and reading Value
            ' throws, which the Catch turns into False.
            mXliffLang = traDOMDoc.SelectSingleNode("//file/@target-language").Value
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show("getMessage(42)")
            Return False
        End Try

        Return True

    End Function
    ''' <summary>
    ''' Counts occurrences of pKey that do not overlap, searching on from the end of each hit, so
    ''' ("a,b,c", ",") gives 2.
    ''' </summary>
    Public Function getStringCount(ByVal pStr As String, ByVal pKey As String) As Integer
        Dim CurrentIndex = InStr(1, pStr, pKey)

        Dim strNumber As Integer = 0

        While Not CurrentIndex = 0
            strNumber += 1
            Dim StartIndex As Integer = CurrentIndex + Len(pKey)
            CurrentIndex = InStr(StartIndex, pStr, pKey)
        End While

        Return strNumber

    End Function
    ''' <summary>
    ''' Parses a note of the form "...token&lt;keys&gt;:&lt;values&gt;" with comma-separated lists
    ''' and fills pXlfst. For example, note "token &amp;1,&amp;2:FF1, FF2" and source "Dear [&amp;1]
    ''' on [&amp;2]" give source "Dear FF1 on FF2", key "Dear FF1" and ff_cnt 2.
    ''' </summary>
    Private Sub setSourceTextWithFF(ByVal pSource As String, ByVal pNote As String, ByRef pXlfst As XLIFFST)
        Dim toks As String
        Dim tokcnt As Integer
        Dim s As Integer
        Dim ss As Integer
        Dim p As Integer
        Dim tr As Integer
        Dim sns() As SOURCENOTE

        toks = pNote
        s = InStr(toks, "token") + Len("token")
        ss = InStr(s, toks, ":")
        If s = 0 Or ss = 0 Then Exit Sub

        toks = Mid(toks, s, ss - s)

        tokcnt = getStringCount(toks, ",")

        ' One slot per comma plus one for the text after the last comma.
        ReDim sns(tokcnt)

        p = 1
        tr = 0

        For s = 0 To tokcnt - 1
            tr = InStr(p, toks, ",")
            If tr = 0 Then Exit For

            sns(s).key = Trim(Mid(toks, p, tr - p))
            p = tr + Len(",")
        Next s

        ' Text after the last comma found is the final key; when every comma was consumed, s
        ' equals tokcnt here.
        sns(s).key = Trim(Right(toks, Len(toks) - tr))

        ' ss is a position in pNote, because toks still held pNote when it was computed, so this
        ' keeps everything after the colon.
        toks = Right(pNote, Len(pNote) - ss)

        tr = 0

        p = 1
        For s = 0 To tokcnt - 1
            tr = InStr(p, toks, ",")
            If tr = 0 Then
                Exit For
            End If
            sns(s).value = LTrim(Mid(toks, p, tr - p))
            p = tr + Len(",")
        Next s
        sns(s).value = Trim(Right(toks, Len(toks) - tr))

        ' Only the final value is checked for this text.
        If sns(s).value = "anonymous placeholder(s)" Then
            sns(s).value = "XDOTBPH"
        End If
        toks = pSource

        For s = 0 To tokcnt - 1
            toks = toks.Replace("[" & sns(s).key & "]", sns(s).value)
        Next s

        toks = toks.Replace("[" & sns(s).key & "]", sns(s).value)

        ' The search key is the substituted source up to and including the first value, trimmed.
        pXlfst.key = Trim(Left(toks, InStr(toks, sns(0).value) + Len(sns(0).value) - 1))
        pXlfst.source = toks
        pXlfst.source_org = pSource
        pXlfst.ff_cnt = tokcnt + 1

    End Sub

    ''' <summary>
    ''' Drives the whole translation: it collects and sorts the units, then runs the body, header
    ''' and footer phases in that order, each phase using its own set of recorded ranges.
    ''' </summary>
    Public Sub changeText()
        Dim nodes As XmlNodeList
        Dim source As String
        Dim target As String
        Dim tokenstr As String
        Dim n As XmlNode
        Dim x01st As Integer = 0
        Dim x10st As Integer = 0
        Dim x11st As Integer = 0
        Dim xFooterSt As Integer = 0
        Dim j As Integer

        Dim x01() As XLIFFST
        Dim x10() As XLIFFST
        Dim x11() As XLIFFST
        Dim xFooter() As XLIFFST

        ' A statement that fails is skipped and the next one runs, so a missing note leaves
        ' tokenstr empty and routes the unit to the plain body list.
        On Error Resume Next
        Dim ph As Placeholder

        newLineToPragraph()

        nodes = traDOMDoc.GetElementsByTagName("trans-unit")
        ' Each list gets room for every unit plus one spare slot.
        ReDim x11(nodes.Count)
        ReDim x01(nodes.Count)
        ReDim x10(nodes.Count)
        ReDim xFooter(nodes.Count)

        For Each n In nodes
            ' A missing element leaves its value empty, not the previous unit's, and a unit with no
            ' target is not translated.
            source = "" : target = Nothing : tokenstr = ""
            source = n.SelectSingleNode("./source").InnerText
            target = n.SelectSingleNode("./target").InnerText
            tokenstr = n.SelectSingleNode("note").InnerText

            ' "[&0]" markers are dropped from both texts before any routing or matching.
            source = source.Replace("[&0]", "")
            target = target.Replace("[&0]", "")

            If source <> "" And target IsNot Nothing Then

                ' Units with "[&" markers take the form-field path only in the body; in headers
                ' and footers they are matched as plain text.
                If InStr(source, "[&") > 0 Then
                    ' The first 20 characters of the note decide whether the unit belongs to the
                    ' headers, the footers or the body.
                    If Microsoft.VisualBasic.Left(tokenstr, 20) = "Text located: header" Then 'Header Footer
                        x10(x10st).source = source
                        x10(x10st).target = target
                        x10(x10st).source_org = ""
                        x10(x10st).key = source
                        x10st += 1

                    ElseIf Microsoft.VisualBasic.Left(tokenstr, 20) = "Text located: footer" Then
                        xFooter(xFooterSt).source = source
                        xFooter(xFooterSt).target = target
                        xFooter(xFooterSt).source_org = ""
                        xFooter(xFooterSt).key = source
                        xFooterSt += 1

                    Else
                        setSourceTextWithFF(source, tokenstr, x01(x01st))
                        x01(x01st).target = target
                        x01st += 1
                    End If
                Else
                    If Microsoft.VisualBasic.Left(tokenstr, 20) = "Text located: header" Then 'Header Footer
                        x10(x10st).source = source
                        x10(x10st).target = target
                        x10(x10st).source_org = ""
                        x10(x10st).key = source
                        x10st += 1

                    ElseIf Microsoft.VisualBasic.Left(tokenstr, 20) = "Text located: footer" Then
                        xFooter(xFooterSt).source = source
                        xFooter(xFooterSt).target = target
                        xFooter(xFooterSt).source_org = ""
                        xFooter(xFooterSt).key = source
                        xFooterSt += 1

                    Else
                        x11(x11st).source = source
                        x11(x11st).target = target
                        x11(x11st).source_org = ""
                        x11(x11st).key = source
                        x11st += 1
                    End If
                End If
            End If
        Next

        ' The count is passed as the last index, so the spare empty slot is sorted too; with
        ' nonempty keys it ends last and the loops below stop before it. Longer keys go first, so
        ' a shorter key found inside text that is already translated overlaps a recorded range and
        ' is skipped.
        SortXList(x01, 0, x01st)
        SortXList(x11, 0, x11st)
        SortXList(x10, 0, x10st)
        SortXList(xFooter, 0, xFooterSt)

        ph = New Placeholder
        ph.parse(True)

        ' Both body phases share one set of ranges, so plain units cannot rewrite text that the
        ' form-field units wrote.
        mChangedCnt = 0
        mCRALen = 0

        If x01st > 0 Then
            For j = 0 To x01st - 1
                If x01(j).source <> "" Then
                    changeWithFF(x01(j))
                End If
            Next
        End If

        Erase x01

        If x11st > 0 Then
            For j = 0 To x11st - 1
                If x11(j).source <> "" Then
                    change(x11(j).source, x11(j).target)
                End If
            Next
        End If


        Erase x11

        ' Header positions belong to a different story from the body, so the body ranges are
        ' discarded.
        mChangedCnt = 0
        mCRALen = 0
        mCRArr.Clear()

        If x10st > 0 Then
            For j = 0 To x10st - 1
                If x10(j).source <> "" Then
                    changeHeaderFooter(x10(j).source, x10(j).target, True)
                End If

            Next
        End If

        Erase x10

        mChangedCnt = 0
        mCRALen = 0
        mCRArr.Clear()

        If xFooterSt > 0 Then

            For j = 0 To xFooterSt - 1
                If xFooter(j).source <> "" Then
                    changeHeaderFooter(xFooter(j).source, xFooter(j).target, False)
                End If
            Next
        End If

        Erase xFooter

        ph.chageFFtoPHback()
        ph = Nothing

        ' The list is left empty for the next run, so count and list start out in step.
        mCRArr.Clear()

        ' Joins back the line breaks that newLineToPragraph split up, after every replacement is
        ' done.
        pragraphToNewLine()

    End Sub

    ''' <summary>
    ''' Records the written range, then shifts each recorded range that starts after cEnd by dlen.
    ''' Replacing 10..15 with 8 characters records 10..18 with dlen 3, and a range at 30..35 becomes
    ''' 33..38.
    ''' </summary>
    Private Sub addCRArr(ByVal cStart As Long, ByVal cEnd As Long, ByVal dlen As Long)
        Dim crx As RANGESET, j As Integer
        crx = New RANGESET

        crx.start = cStart
        crx.endp = cEnd
        mCRArr.Add(crx)

        mChangedCnt = mChangedCnt + 1

        For j = 0 To mChangedCnt - 1
            If mCRArr.Item(j).start > cEnd Then
                Dim slen As RANGESET = New RANGESET
                slen.start = mCRArr.Item(j).start + dlen
                slen.endp = mCRArr.Item(j).endp + dlen
                mCRArr.Item(j) = slen
            End If
        Next
    End Sub

    ''' <summary>
    ''' Searches only the first header or footer of each section, as selected by pIsHeader, and
    ''' replaces every match that does not overlap a recorded range.
    ''' </summary>
    Private Sub changeHeaderFooter(ByVal key As String, ByVal newValue As String, ByVal pIsHeader As Boolean)
        Dim vrange As Object
        Dim i As Integer
        Dim cEnd As Long

        For i = 1 To doc.Sections.COUNT

            If pIsHeader = True Then
                vrange = doc.Sections.Item(i).Headers.Item(1).Range
            Else
                vrange = doc.Sections.Item(i).Footers.Item(1).Range
            End If

            Do While True
                With vrange.Find
                    .MatchFuzzy = False
                    .MatchWildcards = False
                    .ClearAllFuzzyOptions()
                    .ClearFormatting()
                    .Execute(findText:=key, Forward:=True)
                    If .Found <> True Then
                        Exit Do
                    End If

                    ' Text that overlaps an already translated range of this story is skipped.
                    ' Body form fields count positions in the body, so they are not compared.
                    If checkChangedRange(vrange.start, vrange.end) = False Then
                        ' The old end is kept so that addCRArr gets the change in length caused by
                        ' the new text.
                        cEnd = vrange.end
                        vrange.text = newValue
                        setFontName(vrange)
                        'Change Location Info
                        addCRArr(vrange.start, vrange.end, vrange.end - cEnd)
                    End If

                    ' Resumes the search after the replacement, so the new text is not searched
                    ' again.
                    vrange.Collapse(direction:=0)
                End With
            Loop
        Next
    End Sub
    ''' <summary>
    ''' Replaces every body match of key from the document start; any exception ends this unit and
    ''' shows its message.
    ''' </summary>
    Private Sub change(ByVal key As String, ByVal newValue As String)
        Dim vrange As Object
        Dim cEnd As Long
        vrange = doc.Range
        Try
            Do While True
                With vrange.Find
                    .MatchFuzzy = False
                    .MatchWildcards = False
                    .ClearAllFuzzyOptions()
                    .ClearFormatting()
                    .Execute(findText:=key, Forward:=True)
                    If .Found <> True Then
                        Exit Do
                    End If

                    ' Unlike headers and footers, body matches are also skipped when they touch a
                    ' form field.
                    If checkRanges(vrange.start, vrange.end) = False Then
                        cEnd = vrange.end
                        vrange.text = newValue
                        setFontName(vrange)
                        'Change Location Info
                        addCRArr(vrange.start, vrange.end, vrange.end - cEnd)
                    End If

                    vrange.Collapse(direction:=0)
                End With
            Loop
        Catch e As Exception
            System.Windows.Forms.MessageBox.Show(e.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Counts the form fields in the range but leaves out those whose status or help text holds
    ''' "&lt;?for-each" or "&lt;?end"; three fields with one such marker give 2.
    ''' </summary>
    Private Function getFieldFFCount(ByVal pRange As Object) As Integer
        Dim fcnt As Integer = pRange.FormFields.COUNT
        Dim j As Integer
        Dim txx As String

        For j = 1 To pRange.FormFields.COUNT
            With pRange.FormFields.Item(j)
                txx = .StatusText & .helpText
            End With
            If InStr(txx, "<?for-each") > 0 Or InStr(txx, "<?end") > 0 Then
                fcnt = fcnt - 1
            End If

        Next j

        getFieldFFCount = fcnt
    End Function


    ''' <summary>
    ''' Finds each paragraph holding the unit's substituted source and expected field count, then
    ''' rewrites the text between its form fields from the target while keeping the fields
    ''' themselves.
    ''' </summary>
    Private Sub changeWithFF(ByVal pXlfst As XLIFFST)
        Dim vrange As Object
        Dim wrange As Object
        Dim shState As Boolean
        Dim ehState As Boolean
        Dim tstr As String
        Dim cEnd As Long
        Dim toknum As Integer
        Dim tokpos As Integer
        Dim sn() As SOURCENOTE
        Dim pText As String

        Dim padRange As Object
        vrange = doc.Range

        Do While True

            With vrange.Find
                .MatchFuzzy = False
                .MatchWildcards = False
                .ClearAllFuzzyOptions()
                .ClearFormatting()
                .Execute(findText:=pXlfst.key, Forward:=True)

                If .Found <> True Then
                    Exit Do
                End If

                ' The whole paragraph is compared and rewritten, not just the matched key.
                padRange = vrange.Paragraphs.Item(1).Range

                If InStr(padRange.text, pXlfst.source) > 0 And getFieldFFCount(padRange) = pXlfst.ff_cnt Then

                    ' Notes whether the paragraph ends with a vertical tab before its mark, so the
                    ' rewrite can restore it.
                    tstr = Right(padRange.text, 2)
                    If InStr(tstr, vbVerticalTab) = 0 Then
                        ehState = False
                    Else
                        ehState = True
                    End If

                    tstr = Right(padRange.text, 1)
                    If InStr(tstr, vbCr) = 0 Then
                        shState = False
                    Else
                        shState = True
                    End If

                    If checkChangedRange(padRange.start, padRange.end) = False Then
                        cEnd = padRange.end
                        ReDim sn(pXlfst.ff_cnt)
                        toknum = 1
                        tokpos = 0
                        tstr = pXlfst.target

                        Dim j As Integer

                        ' Splits the target at each "[&" marker, trimmed: "Hello [&1] and [&2]!"
                        ' gives "Hello", "and" and, after the loop, "!".
                        For j = 0 To pXlfst.ff_cnt - 1
                            tokpos = InStr(toknum, tstr, "[&")
                            If tokpos = 0 Then
                                Exit For
                            End If
                            sn(j).value = Trim(Mid(tstr, toknum, tokpos - toknum))
                            toknum = InStr(tokpos + 2, tstr, "]") + 1
                        Next j
                        If Len(tstr) >= toknum Then
                            sn(j - 0).value = Trim(Right(tstr, Len(tstr) - toknum + 1))
                        End If

                        wrange = doc.Range
                        wrange.start = padRange.start
                        ' Writes segment j-1 in front of form field j, then moves past that field.
                        For j = 1 To pXlfst.ff_cnt
                            wrange.end = padRange.FormFields.Item(j).Range.start
                            wrange.text = sn(j - 1).value
                            setFontName(wrange)
                            wrange.start = padRange.FormFields.Item(j).Range.end
                        Next
                        wrange.end = padRange.end

                        ' If form fields are still left after the expected ones, the trailing text
                        ' stops at the next field and no break is added back.
                        If wrange.FormFields.COUNT >= 1 Then
                            wrange.end = wrange.FormFields.Item(1).Range.start
                            shState = False
                            ehState = False
                        End If

                        ' After the loop j is ff_cnt + 1, so this is the text after the last
                        ' marker, which replaced the paragraph's end and its breaks.
                        pText = sn(j - 1).value
                        If ehState = True Then
                            pText = pText & vbVerticalTab
                        End If
                        If shState = True Then
                            pText = pText & vbNewLine
                        End If

                        wrange.text = pText
                        setFontName(wrange)


                        ' Records the whole paragraph as written; the change in length is measured
                        ' against its old end.
                        addCRArr(padRange.start, wrange.end, wrange.end - cEnd)
                    End If
                    ' Moves the search to the end of the paragraph; direction 1 collapses the
                    ' range to its start there.
                    vrange.start = padRange.end
                    vrange.Collapse(direction:=1)
                End If
            End With
        Loop
    End Sub

    ''' <summary>
    ''' Sets Tahoma on the written text only for the four target languages listed, compared in lower
    ''' case; any other language keeps its font.
    ''' </summary>
    Private Sub setFontName(ByVal pRange As Object)
        Select Case LCase(mXliffLang)
            Case "ko-kr"
                pRange.Font.name = "Tahoma"
            Case "ja-jp"
                pRange.Font.name = "Tahoma"

            Case "zh-cn"
                pRange.Font.name = "Tahoma"

            Case "zh-tw"
                pRange.Font.name = "Tahoma"

        End Select

    End Sub

End Class
