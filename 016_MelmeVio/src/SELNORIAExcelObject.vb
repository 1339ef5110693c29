' Wraps an Excel instance so that workbook defined names can be used as template fields, with each
' field's tags kept on a hidden metadata worksheet. The constructor either opens a file in a new
' Excel instance or attaches to a running one, then finds the metadata sheet in the active
' workbook. On that sheet the rows after the "Data Constraints" marker hold one entry per name:
' the name in column A and its tags in columns B and C. getSELNORIAFields joins the workbook names
' with these rows, and setCell, updateSELNORIATag and deleteSELNORIAFields write them. Every
' reader stops at the first blank cell in column A, so entries must stay contiguous.
Imports Microsoft.Office.Interop

Public Class SELNORIAExcelObject
    Private _excelapp As Excel.Application
    Public _metadatasheet As Excel.Worksheet
    Private _names As List(Of String)
    ''' <summary>
    ''' Prefix for single-cell field names; getNewCellName appends a counter and "?", giving names
    ''' such as PRECELL &amp; "1?".
    ''' </summary>
    Private Const PRECELL As String = "XDO_?XDOFIELD"
    ''' <summary>
    ''' Prefix for group (multi-cell range) field names; isCellInside uses it to tell groups from
    ''' single fields.
    ''' </summary>
    Private Const PREGROUP As String = "XDO_GROUP_?XDOG"
    Private _log As New TBLogger.Logger
    ''' <summary>
    ''' Upper bound for metadata rows scanned and for name counters, and also the retry sleep in
    ''' milliseconds in setup.
    ''' </summary>
    Private Const CELLMAX As Integer = 1000
    ''' <summary>
    ''' Column A text marking the header row; metadata entries start on the row after it.
    ''' </summary>
    Private Const NAMESTARTSTR As String = "Data Constraints"
    ''' <summary>
    ''' Passed to Range.Delete so that rows below a deleted entry move up and close the gap.
    ''' </summary>
    Public Const xlShiftUp As Integer = -4162
    ''' <summary>
    ''' True only when the path constructor started its own Excel instance; setup and CloseObjects
    ''' both branch on it.
    ''' </summary>
    Public _isopened As Object = False
    Public Const METASHEETNAME As String = "XDO_METADATA"
    Public _activecell As SELNORIAField = Nothing
    ''' <summary>
    ''' Opens the file in a new Excel instance only if it exists; otherwise _isopened stays False
    ''' and setup attaches to a running instance instead.
    ''' </summary>
    Sub New(pPath As String)
        If System.IO.File.Exists(pPath) Then
            _excelapp = CreateObject("Excel.Application")
            _excelapp.Workbooks.Open(pPath)
            _isopened = True
        End If
        setup()
    End Sub

    Sub New()
        setup()
    End Sub

    ''' <summary>
    ''' Quits Excel only when this object started it, so an instance found by setapp is left
    ''' running; errors are swallowed.
    ''' </summary>
    Public Sub CloseObjects()
        Try
            If _isopened Then
                _excelapp.Quit()
                _isopened = False
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Attaches to an already running Excel through GetObject; returns False and logs when none is
    ''' available.
    ''' </summary>
    Private Function setapp() As Boolean
        Try
            _excelapp = GetObject(, "Excel.Application")
        Catch ex As Exception
            _log.write("SELNORIAExcelObject setapp: " & ex.Message)
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Tries to attach up to six times (0 To 5) with a 1000 ms sleep after each failure, then loads
    ''' the metadata sheet. _names is filled only when that sheet exists, and any failure, such as
    ''' having no active workbook, is logged rather than thrown.
    ''' </summary>
    Private Sub setup()
        _log.setup(False)
        Try
            If _isopened = False Then
                For i As Integer = 0 To 5 Step 1
                    If setapp() = True Then Exit For
                    System.Threading.Thread.Sleep(CELLMAX)
                Next
            End If
            _metadatasheet = getMetaTemplate()
            If _metadatasheet IsNot Nothing Then
                _names = getDefinedNames()
            Else
                _log.write("SELNORIAExcelObject _metadatasheet is null. ")
            End If
        Catch ex As Exception
            _log.write("SELNORIAExcelObject setup: " & ex.Message)
        End Try
    End Sub
    
    ''' <summary>
    ''' Returns the active workbook's sheet named METASHEETNAME, or Nothing when no sheet has that
    ''' name.
    ''' </summary>
    Private Function getMetaTemplate()
        For Each sh As Object In _excelapp.ActiveWorkbook.Worksheets
            If sh.Name = METASHEETNAME Then
                Return sh
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Removes one field: its metadata row, its cell text and its workbook name. Each step has its
    ''' own Try, so a failed step does not stop the later ones, except the final name deletion,
    ''' whose failure is swallowed by the outer handler.
    ''' </summary>
    Public Sub deleteSELNORIAFields(ef As SELNORIAField)
        Try
            ' For a value such as "=Sheet1!$B$3", starting at index 1 skips the "=" and yields
            ' "Sheet1"; defrange becomes "B3".
            Dim sn As String = ef.value.Substring(1, ef.value.IndexOf("!") - 1)


            Dim defrange As String = ef.value.Substring(ef.value.IndexOf("!") + 1).Replace("$", "")
            Try
                _excelapp.Worksheets(sn).Activate()
            Catch ex As Exception

            End Try
            Try
                Dim tagrow As String = ef.tagrow.ToString
                ' Deleting A:C with shift-up keeps the entries contiguous, which matters because
                ' every reader stops at the first blank column A cell.
                _metadatasheet.Range("A" & tagrow & ":C" & tagrow).Delete(xlShiftUp)
            Catch ex As Exception

            End Try
            Try
                ' The cell is cleared only when it held text, and only after its sheet was
                ' activated above, because the range is resolved against the active sheet.
                If ef.valueText <> "" Then
                    _excelapp.ActiveWindow.ActiveSheet.Range(defrange).Value = ""
                End If
            Catch ex As Exception

            End Try

            _excelapp.ActiveWindow.ActiveSheet.Range(defrange).Name.Delete()

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Activates the field's sheet and selects its range, parsing the stored "=Sheet!$C$R" value
    ''' the same way as deleteSELNORIAFields; failures are ignored.
    ''' </summary>
    Public Sub selectSELNORIAField(ef As SELNORIAField)
        Try
            Dim sn As String = ef.value.Substring(1, ef.value.IndexOf("!") - 1)


            Dim defrange As String = ef.value.Substring(ef.value.IndexOf("!") + 1).Replace("$", "")
            _excelapp.Worksheets(sn).Activate()
            _excelapp.ActiveWindow.ActiveSheet.Range(defrange).Select()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Overwrites columns B and C of metadata row rnum, usually a field's tagrow taken from
    ''' getSELNORIAFields.
    ''' </summary>
    Public Sub updateSELNORIATag(rnum As Integer, tag1 As String, tag2 As String)
        Try
            _log.write("SELNORIAExcelObject updateSELNORIATag: rnum: " & rnum.ToString & " tag1: " & tag1 & " tag2: " & tag2)
            _metadatasheet.Cells(rnum, 2).Value = tag1
            _metadatasheet.Cells(rnum, 3).Value = tag2
        Catch ex As Exception
            _log.write("SELNORIAExcelObject updateSELNORIATag: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Reports whether the active cell lies inside any group field's range. The cell is formatted
    ''' like a name value, for example "=Sheet1!$C$5", so checkCellInside can parse both strings the
    ''' same way. Only group names whose value contains ":" (a real range) are tested.
    ''' </summary>
    Public Function isCellInside() As Boolean
        Try
            Dim caddress = _excelapp.ActiveCell.Address(ReferenceStyle:=Excel.XlReferenceStyle.xlA1)
            Dim cellvalue As String = "=" & _excelapp.ActiveSheet.name & "!" & caddress
            _log.write("SELNORIAExcelObject isCellInside cv: " & cellvalue)
            Dim ellist As List(Of SELNORIAField) = getSELNORIAFields()
            For Each el In ellist
                If el.name.StartsWith(PREGROUP) = True Then
                    If el.value.Contains(":") AndAlso checkCellInside(el.value, cellvalue) = True Then Return True
                End If
            Next

        Catch ex As Exception
            _log.write("SELNORIAExcelObject isCellInside: " & ex.Message)
        End Try
        Return False
    End Function
    ''' <summary>
    ''' groupval must look like "=Sheet1!$B$3:$D$9" and cellval like "=Sheet1!$C$5". The parts
    ''' around ":" give the bounds rows 3–9 and columns B–D (2–4), so C5 gives row 5 and column 3
    ''' and the result is True. A different sheet returns False at once. Row strings go to
    ''' Integer.Parse, so a part that cannot be parsed throws to the caller.
    ''' </summary>
    Public Function checkCellInside(groupval As String, cellval As String) As Boolean
        Dim gsheet = getSheetNamefromRangeVal(groupval)
        Dim csheet = getSheetNamefromRangeVal(cellval)
        _log.write("checkCellInside groupval: " & groupval & " cellval: " & cellval)
        _log.write("checkCellInside gsheet: " & gsheet & " cellsheet: " & csheet)
        If gsheet <> csheet Then Return False

        Dim cellr As String = getRowfromRangeVal(cellval)
        Dim cellc As String = getColmunfromRangeVal(cellval)

        Dim gstartr As String = getRowfromRangeVal(groupval.Substring(0, groupval.IndexOf(":")))
        Dim gstartc As String = getColmunfromRangeVal(groupval.Substring(0, groupval.IndexOf(":")))

        Dim gendr As String = getRowfromRangeVal(groupval.Substring(groupval.IndexOf(":") + 1))
        Dim gendc As String = getColmunfromRangeVal(groupval.Substring(groupval.IndexOf(":") + 1))
        _log.write("checkCellInside cellr: " & cellr & " cellc: " & cellc & " gstartr: " & gstartr & " gstartc: " & gstartc & " gendr: " & gendr & " gendc: " & gendc)
        If Integer.Parse(cellr) < Integer.Parse(gstartr) Then Return False
        If Integer.Parse(cellr) > Integer.Parse(gendr) Then Return False

        Dim ccn As Integer = getColumnNum(cellc)
        Dim gscn As Integer = getColumnNum(gstartc)
        Dim gecn As Integer = getColumnNum(gendc)
        _log.write("checkCellInside ccn: " & ccn.ToString & " gscn: " & gscn.ToString & " gecn: " & gecn.ToString)
        If ccn < gscn Then Return False
        If ccn > gecn Then Return False
        Return True
    End Function
    ''' <summary>
    ''' Counts through the letter combinations in Excel's column order, skipping an empty last
    ''' letter: "A" gives 1, "Z" gives 26, "AA" gives 27 and "AB" gives 28. A string that never
    ''' matches returns the final count, 27*27*26 = 18954.
    ''' </summary>
    Private Function getColumnNum(str As String) As Integer
        Dim collist() As String = {"", "A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z"}
        Dim cc As Integer = 0
        For Each c1 In collist
            For Each c2 In collist
                For Each c3 In collist
                    If c3 = "" Then Continue For
                    cc += 1
                    If c1 & c2 & c3 = str Then Return cc
                Next
            Next
        Next
        Return cc
    End Function
    ''' <summary>
    ''' Takes the text after the second "$": "=Sheet1!$B$3" gives "B$3" and then "3". Returns "" on
    ''' failure.
    ''' </summary>
    Private Function getRowfromRangeVal(str As String) As String
        Try
            _log.write("getRowfromRangeVal str: " & str)
            Dim s1 As String = str.Substring(str.IndexOf("$") + 1)
            Dim s2 As String = s1.Substring(s1.IndexOf("$") + 1)
            Return s2
        Catch ex As Exception
            _log.write("SELNORIAExcelObject getRowfromRangeVal: " & ex.Message)
        End Try

        Return ""
    End Function
    ''' <summary>
    ''' Takes the text between the first and second "$": "=Sheet1!$B$3" gives "B".
    ''' </summary>
    Private Function getColmunfromRangeVal(str As String) As String
        Try
            Dim s1 As String = str.Substring(str.IndexOf("$") + 1)
            Dim s2 As String = s1.Substring(0, s1.IndexOf("$"))
            Return s2
        Catch ex As Exception

        End Try

        Return ""
    End Function
    ''' <summary>
    ''' Takes the text between "=" and "!": "=Sheet1!$B$3" gives "Sheet1". The end part of a range,
    ''' such as "$D$9", has no "!" and gives "" through the catch.
    ''' </summary>
    Private Function getSheetNamefromRangeVal(str As String) As String
        Try
            Dim s1 As String = str.Substring(str.IndexOf("=") + 1)
            Dim s2 As String = s1.Substring(0, s1.IndexOf("!"))
            Return s2
        Catch ex As Exception

        End Try

        Return ""
    End Function
    ''' <summary>
    ''' Builds one field for each workbook name, sorts the fields by position, then copies the tags
    ''' from the metadata rows into them. An exception on any name ends the first loop, and the list
    ''' keeps only the names read before it.
    ''' </summary>
    Public Function getSELNORIAFields() As List(Of SELNORIAField)
        _log.write("SELNORIAExcelObject getSELNORIAFields start ")
        Dim efl As New List(Of SELNORIAField)
        Dim el As SELNORIAField

        Try

            For i As Integer = 1 To _excelapp.ActiveWorkbook.Names.Count Step 1
                el = New SELNORIAField
                el.name = _excelapp.ActiveWorkbook.Names.Item(i).Name
                el.refersRange = _excelapp.ActiveWorkbook.Names.Item(i).RefersToRange
                el.value = _excelapp.ActiveWorkbook.Names.Item(i).Value
                el.row = _excelapp.ActiveWorkbook.Names.Item(i).RefersToRange.Row
                el.column = _excelapp.ActiveWorkbook.Names.Item(i).RefersToRange.Column
                Dim defrange As String = el.value.Substring(el.value.IndexOf("!") + 1).Replace("$", "")
                ' Addresses are compared without "$", and the name's sheet must be the active
                ' sheet. _activecell keeps the last match.
                Dim selrange As String = _excelapp.Selection.Address.Replace("$", "")
                If defrange = selrange AndAlso _excelapp.ActiveWorkbook.Names.Item(i).RefersToRange.Worksheet.Name = _excelapp.ActiveSheet.Name Then
                    el.isActive = True
                    _activecell = el
                End If
                Try
                    ' Reading the cell value can fail, for example for a multi-cell range, so
                    ' valueText is simply left unset in that case.
                    el.valueText = _excelapp.ActiveWorkbook.Names.Item(i).RefersToRange.Value
                Catch ex As Exception

                End Try

                efl.Add(el)
            Next
        Catch ex As Exception
            _log.write("SELNORIAExcelObject getSELNORIAFields1: " & ex.Message)
        End Try

        ' Sorted top to bottom, then left to right, using compare.
        efl.Sort(AddressOf compare)

        Try
            ' Each metadata row is matched to a field by name; tagrow records the row so later
            ' updates and deletes can go straight to it.
            For i As Integer = getStartRowNum() To CELLMAX Step 1
                Dim dname As String = _metadatasheet.Cells(i, 1).Value
                If dname = "" Then Exit For
                For j As Integer = 0 To efl.Count - 1 Step 1
                    If efl.Item(j).name = dname Then
                        efl.Item(j).tag = _metadatasheet.Cells(i, 2).Value
                        efl.Item(j).tag2 = _metadatasheet.Cells(i, 3).Value
                        efl.Item(j).tagrow = i
                    End If
                Next
            Next
        Catch ex As Exception
            _log.write("SELNORIAExcelObject getSELNORIAFields2: " & ex.Message)
        End Try
        _log.write("SELNORIAExcelObject getSELNORIAFields end ")
        Return efl
    End Function

    ''' <summary>
    ''' Orders by row, then by column; equal positions compare as 0.
    ''' </summary>
    Private Shared Function compare(ByVal x As SELNORIAField, ByVal y As SELNORIAField) As Integer
        If x.row < y.row Then
            Return -1
        ElseIf x.row > y.row Then
            Return 1
        Else
            If x.column < y.column Then
                Return -1
            ElseIf x.column > y.column Then
                Return 1
            End If
            Return 0
        End If
    End Function
    ''' <summary>
    ''' A non-empty endtag makes the selection a group: its name gets the group prefix and endtag
    ''' goes into column C. Otherwise the active cell becomes a single field that shows label. The
    ''' tag is always written to column B of the row setCellName returns.
    ''' </summary>
    Public Sub setCell(label As String, tag As String, Optional endtag As String = "")
        Try
            Dim group As Boolean = False
            If endtag <> "" Then group = True
            Dim rownum As Integer = setCellName(label, group)
            _metadatasheet.Cells(rownum, 2).Value = tag
            If group = True Then
                _metadatasheet.Cells(rownum, 3).Value = endtag
            End If
        Catch ex As Exception
            _log.write("SELNORIAExcelObject setCell: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces any name already on the target (the whole selection for groups, the active cell
    ''' otherwise) with a fresh name. It then writes that name into the first blank column A row
    ''' from the start row and returns that row. It returns 0 on error or when no blank row exists
    ''' up to CELLMAX.
    ''' </summary>
    Private Function setCellName(label As String, Optional isGroup As Boolean = False) As Integer
        Try

            _log.write("SELNORIAExcelObject setCellName label: " & label)
            Dim newname As String = getNewCellName(isGroup)
            If isGroup = True Then
                Try
                    _excelapp.ActiveWindow.RangeSelection.Name.Delete()
                Catch ex As Exception

                End Try

                _excelapp.ActiveWindow.RangeSelection.Name = newname
            Else
                Try
                    _excelapp.ActiveCell.Name.Delete()
                Catch ex As Exception

                End Try

                _excelapp.ActiveCell.Name = newname
                _excelapp.ActiveCell.Value = label
            End If
            _log.write("SELNORIAExcelObject setCellName newname: " & newname)
            For i As Integer = getStartRowNum() To CELLMAX Step 1
                Dim dname As String = _metadatasheet.Cells(i, 1).Value
                If dname = "" Then
                    _metadatasheet.Cells(i, 1).Value = newname
                    Return i
                End If
            Next

        Catch ex As Exception
            _log.write("SELNORIAExcelObject setCellName: " & ex.Message)
        End Try
        Return 0
    End Function
    ''' <summary>
    ''' Tries counters 1 to CELLMAX and returns the first prefix &amp; counter &amp; "?" not yet
    ''' defined, or "" when all of them are taken.
    ''' </summary>
    Private Function getNewCellName(Optional isGroup As Boolean = False) As String
        Try
            Dim baseCell As String = PRECELL
            If isGroup = True Then
                baseCell = PREGROUP
            End If

            For i As Integer = 1 To CELLMAX Step 1
                Dim n As String = i.ToString
                Dim r As String = baseCell & n & "?"
                If checkNewCellName_r(r) = False Then
                    Return r
                End If
            Next
        Catch ex As Exception
            _log.write("SELNORIAExcelObject getNewCellName: " & ex.Message)
        End Try
        Return ""
    End Function
    ''' <summary>
    ''' True when the name already exists in Excel's Names collection; on error it logs and reports
    ''' False.
    ''' </summary>
    Private Function checkNewCellName_r(str As String) As Boolean
        Try
            For Each n In _excelapp.Names
                If str = n.Name Then Return True
            Next
        Catch ex As Exception
            _log.write("SELNORIAExcelObject checkNewCellName_r: " & ex.Message)
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Collects the column A names from the start row down to the first blank cell.
    ''' </summary>
    Private Function getDefinedNames() As List(Of String)
        Dim names As New List(Of String)
        Try
            For i As Integer = getStartRowNum() To CELLMAX Step 1

                Dim dname As String = _metadatasheet.Cells(i, 1).Value
                If dname = "" Then Exit For
                names.Add(dname)
                _log.write("SELNORIAExcelObject getDefinedNames Added: " & dname)
            Next
        Catch ex As Exception
            _log.write("SELNORIAExcelObject getDefinedNames: " & ex.Message)
        End Try
        Return names
    End Function
    ''' <summary>
    ''' Scans rows 1–500 of column A for a cell starting with "Data Constraints" and returns the row
    ''' below it. With the layout from createBlankTemplate, the marker is on row 10, so the result
    ''' is 11. Without a marker the result is 1.
    ''' </summary>
    Private Function getStartRowNum() As Integer
        Try
            For i As Integer = 1 To 500 Step 1
                Dim dname As String = _metadatasheet.Cells(i, 1).Value
                If dname <> "" Then
                    If dname.StartsWith(NAMESTARTSTR) Then Return i + 1
                End If
            Next
        Catch ex As Exception
            _log.write("SELNORIAExcelObject getStartRowNum: " & ex.Message)
        End Try
        Return 1
    End Function

    Public Sub gotoNextRow()
        ' Moves the selection one column to the right (row offset 0, column offset 1).
        _excelapp.ActiveCell.Offset(0, 1).Select()
    End Sub

    ''' <summary>
    ''' Adds the metadata sheet after the active sheet and writes its header labels, ending with the
    ''' "Data Constraints:" marker on row 10. Adding the sheet makes it active, so the original
    ''' sheet is activated again before the new one is hidden.
    ''' </summary>
    Public Sub createBlankTemplate()
        Try
            Dim sn As String = _excelapp.ActiveSheet.name

            _metadatasheet = _excelapp.ActiveWorkbook.Worksheets.Add(, _excelapp.ActiveSheet)
            _metadatasheet.Name = METASHEETNAME
            _metadatasheet.Cells(1, 1).Value = "Version"
            _metadatasheet.Cells(2, 1).Value = "ARU-dbdrv"
            _metadatasheet.Cells(3, 1).Value = "Extractor Version"

            _metadatasheet.Cells(4, 1).Value = "Template Code"
            _metadatasheet.Cells(5, 1).Value = "Template Type"
            _metadatasheet.Cells(5, 2).Value = "TYPE_EXCEL_TEMPLATE"


            _metadatasheet.Cells(6, 1).Value = "Preprocess XSLT File"

            _metadatasheet.Cells(7, 1).Value = "Last Modified Date"
            _metadatasheet.Cells(8, 1).Value = "Last Modified By"
            _metadatasheet.Cells(9, 1).Value = ""
            _metadatasheet.Cells(10, 1).Value = "Data Constraints:"

            _excelapp.ActiveWorkbook.Worksheets(sn).Activate()

            _metadatasheet.Visible = Excel.XlSheetVisibility.xlSheetHidden

        Catch ex As Exception
            _log.write("SELNORIAExcelObject createBlankTemplate: " & ex.Message)
        End Try
    End Sub


End Class
