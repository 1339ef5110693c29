' Builds a cross-tab preview in two stages: Word automation first produces an empty RTF file, then
' Crosstab3 opens that file as its template. Crosstab3 is filled from the dialog's column, row,
' measure and for-each selections and from its CrossTabProperties before create runs. The class
' keeps only the dialog it reads from, so process can be called again, and each call deletes and
' rewrites the same temporary file.
Imports TBRTFTemplate


Public Class CrossTabPreviewTemplate
    Private _Dlg As CrossTabDialog4
    Private _message1 As String = ""

    Sub New(ByVal pDlg As CrossTabDialog4)
        _Dlg = pDlg
    End Sub


    ''' <summary>
    ''' Returns True once the template has been created. Every failure in either stage is rethrown,
    ''' so the caller gets True or an exception and never False.
    ''' </summary>
    Public Function process() As Boolean

        Dim result As Boolean = False

        'open crosstab template
        Dim T1 As Crosstab3
        Dim tmpFile As String = "'"
        Dim p As TalmeTix.TBProperty
        Dim wordApp As Object
        Dim wordDoc As Object

        Try
            wordApp = Nothing
            Dim rtfFormat As Integer = 6

            p = New TalmeTix.TBProperty
            Dim tmpPath As New TalmeTix.TBPath
            tmpPath.createTmpDirectory()

            ' The same file name is used on every call inside the temporary directory that
            ' createTmpDirectory has just ensured.
            tmpFile = tmpPath.getTMPPath & "\crosstab_tmp.rtf"

            ' A file left by an earlier run is removed first; an error while deleting it is
            ' swallowed here.
            Try
                If System.IO.File.Exists(tmpFile) Then
                    System.IO.File.Delete(tmpFile)
                End If
            Catch ex As Exception
            End Try

            'create the path
            Dim startedWord As Boolean = False
            ' GetObject attaches to a Word instance that is already running, and CreateObject runs
            ' only when that fails. startedWord records that case so the Quit below closes only a
            ' Word this method launched and leaves an existing session open.
            Try
                wordApp = GetObject(, "Word.Application")
            Catch ex As Exception
                wordApp = CreateObject("Word.Application")
                startedWord = True
            End Try
            wordDoc = wordApp.Documents.Add
            ' The Finally closes the blank document even when SaveAs fails. The document is saved
            ' in the file format held by rtfFormat through late-bound COM calls.
            Try
                wordDoc.SaveAs(FileName:=tmpFile, fileformat:=rtfFormat)
            Finally
                wordDoc.close()
                wordDoc = Nothing
                If startedWord Then wordApp.Quit()
            End Try
            'end create the path

        Catch ex As Exception
            Throw New Exception(ex.Message, ex)
        End Try

        'file empty, so now its possible to open the template
        T1 = New Crosstab3(tmpFile)

        Try
            T1.TableHeaderColor = p.TableHeaderColor

            T1.setColItems(_Dlg.getColItems)
            T1.setRowItems(_Dlg.getRowItems)
            T1.setMeasureItems(_Dlg.getMeasures)

            T1.setForeachNode(_Dlg.getForEachNodeName)

            Dim pp As CrossTabProperties
            pp = _Dlg.CrossTabPropertiesObject

            Dim ctList As New CrosstabAggregationList
            ' The options are stored as translated display texts, and each list class turns them
            ' back into byte IDs. A text not found in that list's current entries maps to ID 0.
            T1.setCalc(ctList.getID(pp.Aggregation))

            T1.ColTotal = pp.Column_TotalEx
            T1.RowTotal = pp.Row_TotalEx
            T1.ColSubTotal = pp.Column_SubTotalEx
            T1.RowSubTotal = pp.Row_SubTotalEx



            T1.FormatString = pp.Format


            'sort
            Dim soList As New CrosstabSortOptionList
            T1.SortCol1 = soList.getID(pp.SortCol1)
            T1.SortCol2 = soList.getID(pp.SortCol2)
            T1.SortCol3 = soList.getID(pp.SortCol3)
            T1.SortCol4 = soList.getID(pp.SortCol4)

            T1.SortRow1 = soList.getID(pp.SortRow1)
            T1.SortRow2 = soList.getID(pp.SortRow2)
            T1.SortRow3 = soList.getID(pp.SortRow3)
            T1.SortRow4 = soList.getID(pp.SortRow4)
            T1.SortRow5 = soList.getID(pp.SortRow5)

            Dim rlList As New CrosstabRowLayoutList

            T1.RowStyle = rlList.getID(pp.RowStyle)

            T1.create(True)


            result = True


        Catch ex As TBRTFTemplate.TBCodeTooLongException
            ' The too-long case is rethrown as its own type so callers can still catch it apart
            ' from the general exceptions wrapped below.
            Throw New TBRTFTemplate.TBCodeTooLongException("")
        Catch ex As Exception
            Throw New Exception(ex.Message, ex)
        Finally
            ' Runs after success and after failure, so Crosstab3 can release the objects it opened
            ' on the temporary file.
            Call T1.ColoseObjects()
            T1 = Nothing
        End Try


        Return result
    End Function

End Class
