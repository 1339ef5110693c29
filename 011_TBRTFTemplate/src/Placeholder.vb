''' <summary>
''' Finds placeholders in a Word document, each a run from "&lt;?" to the next "?&gt;" inside one
''' paragraph, and records the position and text of each in a list. parse drives the scan. With its
''' flag set, each placeholder is replaced by a text form field, and the field's range is recorded
''' instead. That field's status text keeps the original text and its default text reads "XDOTBPH".
''' chageFFtoPHback later writes the recorded texts back over those fields in scan order.
''' getPHArrayLen and setPlaceHoldersToArr expose the list, while doc, tRange and ff come from the
''' inherited TBWordObjects members.
''' </summary>
Public Class Placeholder
    Inherits TBWordObjects

    ''' <summary>
    ''' Span of one placeholder as Word character positions (start, endp) plus its text, or its form
    ''' field's status text.
    ''' </summary>
    Public Structure PHRANGESET
        Dim start As Long
        Dim endp As Long
        Dim str As String
    End Structure

    Const PHASTEAP As Integer = 12
    Private mPHArr As New List(Of PHRANGESET)
    Private mPHALen As Integer = 0
    ''' <summary>
    ''' Count of records added; it rises in step with mPHArr and nothing here resets either, so a
    ''' second parse appends another set.
    ''' </summary>
    Private mPHCnt As Integer = 0

    Public Sub New()

    End Sub

    Public Sub chageFFtoPHback()
        Dim i, j As Integer
        Dim fc As Object
        'activate the clear document (before swaping document) 
        tRange = doc.Range
        fc = doc.FormFields
        ' The i-th recorded string goes to the first field that still reads "XDOTBPH"; once
        ' replaced it no longer matches, so the next pass reaches the following field and restores
        ' texts in the order they were found.
        For i = 0 To mPHCnt - 1
            For j = 1 To fc.COUNT
                If fc.Item(j).Range.text = "XDOTBPH" Then
                    tRange.SetRange(fc.Item(j).Range.start, fc.Item(j).Range.end)
                    tRange.text = mPHArr(i).str
                    Exit For
                End If
            Next j
        Next i
        fc = Nothing
    End Sub

    ''' <summary>
    ''' pArr must already hold at least getPHArrayLen elements; because arrays are references, the
    ''' values land in the caller's array even though it is passed ByVal.
    ''' </summary>
    Public Sub setPlaceHoldersToArr(ByVal pArr() As TBRTFTemplate.Placeholder.PHRANGESET)
        Dim indx As Integer
        For indx = 0 To mPHCnt - 1
            pArr(indx).start = mPHArr(indx).start
            pArr(indx).endp = mPHArr(indx).endp
            pArr(indx).str = mPHArr(indx).str
        Next indx
    End Sub

    Public Function getPHArrayLen() As Integer
        Return mPHCnt
    End Function

    Public Sub parse(Optional ByVal pflg As Boolean = False)

        findPlaceHolder(pflg)

    End Sub

    ''' <summary>
    ''' With a field in the range, the text comes from StatusText, since the visible field text is
    ''' only the "XDOTBPH" default.
    ''' </summary>
    Private Sub addCRArr(ByVal pR As Object)
        Dim rset As PHRANGESET
        rset = New PHRANGESET
        rset.start = pR.start
        rset.endp = pR.end

        If pR.FormFields.COUNT > 0 Then
            rset.str = pR.FormFields.Item(1).StatusText
        Else
            rset.str = pR.text
        End If

        mPHArr.Add(rset)
        mPHCnt = mPHCnt + 1
    End Sub

    Private Function isPlaceHolderInvalid(ByVal pR As Object) As Boolean
        Dim retV As Boolean = True
        Dim str As String

        str = pR.text()

        ' Searching from position 2 skips the opening "<?" itself; "<?a<?b?>" finds a second one
        ' at 4 and is invalid, as is any range already holding a form field.
        If InStr(2, str, "<?", CompareMethod.Binary) <= 0 Then
            If pR.FormFields.COUNT > 0 Then
            Else
                retV = False
            End If
        End If
        Return retV
    End Function

    ''' <summary>
    ''' Re-read on each call because inserted fields and line breaks change the document length.
    ''' </summary>
    Private Function getDocEnd() As Long
        Return doc.Range.end
    End Function

    Private Sub findPlaceHolder(Optional ByVal pToFFFlg As Boolean = False)
        'the easy PH parse developed was the best mtd
        Dim ph As Object
        Dim startR As Object
        Dim ssStart, ssEnd As PHRANGESET

        Dim ItemText As String

        startR = doc.Range
        ph = doc.Range

        tRange = doc.Range

        Do
            'mayny issues diff errors could occur due to the vba yers 
            'however changing the code to more vb.net code like 
            With startR.Find
                .MatchFuzzy = False
                .MatchWildcards = False

                Call .ClearAllFuzzyOptions
                .ClearFormatting
                ' On success Execute moves startR onto the matched "<?".
                .Execute(findText:="<?", Forward:=True)

                If .Found = True Then

                    ssStart.start = startR.start
                    ssStart.endp = startR.end

                    'more simpler it can be found the PH complete by once
                    ph = startR.Paragraphs.Item(1).Range
                    ' The closing "?>" is searched from just after "<?" to the document end.
                    startR.SetRange(startR.end, getDocEnd)
                    .Execute(findText:="?>", Forward:=True)

                    If .Found = True Then
                        ssEnd.start = startR.start
                        ssEnd.endp = startR.end
                        tRange.SetRange(ssStart.start, ssEnd.endp)
                        If tRange.InRange(ph) Then
                            If Not isPlaceHolderInvalid(tRange) Then
                                If pToFFFlg Then
                                    ItemText = tRange.text
                                    ff = doc.FormFields.Add(tRange, 70)
                                    ff.StatusText = ItemText
                                    'put TEXT like default
                                    ff.TextInput.EditType([Type]:=0, [Default]:="XDOTBPH", Format:="")

                                    ' When the captured text ended in CR or LF, a CRLF is inserted
                                    ' after the field, so a line break still follows it.
                                    If InStr(Right(ItemText, 1), vbCr, CompareMethod.Binary) > 0 Or _
                                        InStr(Right(ItemText, 1), vbLf, CompareMethod.Binary) > 0 Then
                                        ff.Range.InsertAfter(vbCrLf)
                                    End If
                                    addCRArr(ff.Range)
                                    ' The search resumes after the field, so the same text is not
                                    ' found again.
                                    startR.SetRange(ff.Range.end, getDocEnd)
                                Else
                                    addCRArr(tRange)
                                    startR.SetRange(tRange.end, getDocEnd)

                                End If
                            Else
                                With ph.Find
                                    .MatchFuzzy = False
                                    .MatchWildcards = False

                                    Call .ClearAllFuzzyOptions
                                    .ClearFormatting

                                    ' For a nested or field-holding match, this searches backward
                                    ' in the paragraph for its last "?>"; a hit shrinks ph to that
                                    ' match, so tRange runs from the first "<?" to it.
                                    .Execute(findText:="?>", Forward:=False)

                                    tRange.SetRange(ssStart.start, ph.end)
                                    If pToFFFlg And .Found = True Then
                                        ItemText = tRange.text
                                        ff = doc.FormFields.Add(tRange, 70)
                                        ff.StatusText = ItemText
                                        'put TEXT like default
                                        ff.TextInput.EditType([Type]:=0, [Default]:="XDOTBPH", Format:="")
                                        If InStr(Right(ItemText, 1), vbCr, CompareMethod.Binary) > 0 Or _
                                            InStr(Right(ItemText, 1), vbLf, CompareMethod.Binary) > 0 Then
                                            ff.Range.InsertAfter(vbCrLf)
                                        End If
                                        addCRArr(ff.Range)
                                        startR.SetRange(ff.Range.end, getDocEnd)
                                    Else
                                        addCRArr(tRange)
                                        startR.SetRange(tRange.end, getDocEnd)

                                    End If
                                End With

                            End If
                        Else
                            ' The closing tag lies in another paragraph, so the scan restarts just
                            ' after this "<?" and drops it.
                            startR.SetRange(ssStart.endp, getDocEnd)
                        End If
                    Else
                        Exit Do
                    End If

                Else
                    'no more TAGS
                    Exit Do
                End If
            End With
        Loop
    End Sub

End Class
