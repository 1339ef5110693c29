' Turns the active Excel worksheet into a report template. Element names are read from row 7,
' starting at column B, into _eList. The sheet's tables are removed, and each name is passed to
' SELNORIAExcelObject.setCell as a "<?name?>" field. The row-7 range is then wrapped in an
' xsl:for-each over the names' common parent path, which XMLCommon2 finds in the XML file given to
' generate. Last, a hidden sheet and several VBA modules are removed from the workbook.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports MelmeVio
Imports System.Xml
Imports TelvaNia.Logger
Imports TBCommon2
Public Class EAObject

    ''' <summary>
    ''' GetObject with no path attaches to an Excel instance that is already running, so creating an
    ''' EAObject fails if none is open.
    ''' </summary>
    Private _excelapp As Excel.Application = GetObject(, "Excel.Application")
    ''' <summary>
    ''' Assigned only in setElementList, so generate must call that method before anything that uses
    ''' the sheet.
    ''' </summary>
    Public _activesheet As Excel.Worksheet
    Private _eList As New List(Of String)
    Private _filepath As String
    Private _xdom As XmlDocument = New XmlDocument
    
    Public Sub generate(ByVal file As String)
        Try
            log("EAObject generate start", "blue")
            _filepath = file
            ' Must run first because it fills _activesheet and _eList. It catches its own errors,
            ' so a failure leaves _activesheet as Nothing and the next line throws into the outer
            ' handler.
            setElementList()

            'remove all table
            _activesheet.AutoFilterMode = False
            Dim ls As ListObjects = _activesheet.ListObjects
            For Each tbl As ListObject In ls
                tbl.Delete()
            Next

            'fill form field
            log("_eList.Count: " & _eList.Count.ToString)
            ' B7 is the first cell setElementList read, so writing the fields starts where the
            ' names came from.
            _activesheet.Cells(7, 2).Select()
            Dim i As Integer
            ' One putFF call per name, in column order. An empty list skips the loop.
            For i = 0 To _eList.Count - 1 Step 1
                putFF(_eList.Item(i))
            Next
            Dim forname As String = getForeachName()
            log("forname: " & forname)
            ' Selects row 7 from column B through column 1 + count. For example, 3 names give
            ' B7:D7, and 0 names give A7:B7.
            _activesheet.Range(_activesheet.Cells(7, 2), _activesheet.Cells(7, 1 + _eList.Count)).Select()
            'put for each
            putForeach(forname)

            'remove hidden
            removeHidden()
            ' Runs inside the same Try, so an error in removeHidden skips the macro removal.
            removeMacro()

        Catch ex As Exception
            log("EAObject generate: " & ex.Message)
        End Try
        log("EAObject generate end", "blue")
    End Sub

    Private Sub putForeach(ByVal path As String)
        Try
            Dim eeo As New SELNORIAExcelObject
            ' For example, path "ROWSET/ROW" gives <xsl:for-each select=".//ROWSET/ROW">. The path
            ' is inserted as returned, without escaping.
            Dim startFE As String = "<xsl:for-each select="".//" & path & """>"
            Dim endFE As String = "</xsl:for-each>"
            ' Passes an empty first argument, unlike putFF, which passes the element name.
            eeo.setCell("", startFE, endFE)
        Catch ex As Exception
            log("EAObject putForeach: " & ex.Message)
        End Try

    End Sub
    Private Function getForeachName() As String
        ' Uses the file path from generate and the names read from row 7, so setElementList must
        ' have run first.
        Dim xc2 As New XMLCommon2(_filepath, _eList)
        Return xc2.getCommonParentPath()
    End Function

    Private Sub setElementList()
        Try
            log("EAObject setElementList start", "blue")
            _activesheet = _excelapp.ActiveWorkbook.ActiveSheet

            ' Reading starts at column 2 (B). It stops at the first blank cell or after column
            ' 500, so at most 499 names are read.
            Dim i As Integer = 2
            Do
                log("setElementList _activesheet.Cells(7, " & i.ToString & ").value: " + _activesheet.Cells(7, i).value)
                If _activesheet.Cells(7, i).value = "" Then
                    Exit Do
                Else
                    _eList.Add(_activesheet.Cells(7, i).value)
                End If
                i = i + 1
            Loop While i <= 500
        Catch ex As Exception
            ' On error, reading stops and the names collected so far are kept.
            log("EAObject setElementList: " & ex.Message)
        End Try
        log("EAObject setElementList end", "blue")
    End Sub

    Private Sub putFF(ByVal s As String)
        Try
            log("EAObject putFF start", "blue")
            Dim eeo As New SELNORIAExcelObject
            ' For example, "INVOICE_ID" is written as <?INVOICE_ID?>.
            eeo.setCell(s, "<?" & s & "?>", "")
            eeo.gotoNextRow()
        Catch ex As Exception
            log("EAObject putFF: " & ex.Message)
        End Try
        log("EAObject putFF end", "blue")
    End Sub

    Private Sub removeHidden()
        For Each eWs As Excel.Worksheet In _excelapp.ActiveWorkbook.Worksheets
            ' Only a sheet with exactly this name is deleted.
            If eWs.Name = "XDO_HIDDEN" Then
                eWs.Delete()
            End If
        Next
    End Sub
    Private Sub removeMacro()
        Dim delFileList() As String = {"ListBoxSelector", "ListBoxSelectorRTL", "LoginScreen", "LoginScreenRTL", _
                                   "MsgBox2", "MsgBox2RTL", "PrereqWarningPanel", "PrereqWarningPanelRTL", _
                                   "ProcessingScreen", "ProcessingScreenRTL", "StatusPanel", "StatusPanelRTL", _
                                   "UploadReportTemplate", "UploadReportTemplateRTL", _
                                   "LocaleUtil", "RegUtilities", "ShellUtilities", "Utilities", _
                                   "AnalyzerInstaller", "ButtonEventHandler", "DataAnalyzer", "ExcelDataAnalyzer", _
                                   "FileDownloader", "FileTranslationAgent", "GlobalMenuBar", "ListProxy", _
                                   "MultiValueSelector", "NullListener", "ProxySettings", "ReportBrowseReportsListener", _
                                   "ReportCheckUpdatesListener", "ReportEventController", "ReportLoginListener", _
                                   "ReportLogoutListener", "ReportParameterListener", "ReportPublishNewReportListener", _
                                   "ReportPublishReportListener", "ReportShowParamsListener", "ReportShowWebPageListener", _
                                   "URLTranslationAgent", "WebServiceAdapter", "WorksheetTranslationAgent", _
                                   "XliffTranslator", "XMLTable", "ThisWorkbook"}

        ' Only this list is iterated below.
        Dim delFileList2() As String = {"LocaleUtil", "RegUtilities", "ShellUtilities", "Utilities", _
           "ThisWorkbook"}

        Dim eVBC As Microsoft.Vbe.Interop.VBComponents
        ' This line is outside the Try below, so an error here goes to generate's handler.
        eVBC = _excelapp.ActiveWorkbook.VBProject.VBComponents
        Try
            For Each vbMod As String In delFileList2
                log("remove: " & vbMod)
                Try
                    ' The lines are cleared before Remove because document modules such as
                    ' ThisWorkbook cannot be removed through VBComponents.Remove. For them, the
                    ' clearing is what takes effect. A module with one line or none is not
                    ' cleared.
                    If eVBC.Item(vbMod).CodeModule.CountOfLines > 1 Then
                        eVBC.Item(vbMod).CodeModule.DeleteLines(1, eVBC.Item(vbMod).CodeModule.CountOfLines)
                    End If
                    eVBC.Remove(eVBC.Item(vbMod))
                Catch ex As Exception
                    log("try removing: " & vbMod)
                    log(ex.Message)
                End Try

            Next

        Catch ex As Exception
            log("EAObject removeMacro: " & ex.Message)
        Finally
        End Try

    End Sub

End Class
