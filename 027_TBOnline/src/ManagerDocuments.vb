''' <summary>
''' The open-document bookkeeping of the Word manager (Manager4SELNORIA holds the Excel versions).
''' </summary>
Partial Public Class Manager

    ''' <summary>
    ''' Activates the first document whose FullName matches exactly. The Documents collection is
    ''' 1-based.
    ''' </summary>
    Public Function checkIsDocOpen(ByVal pPath As String) As Boolean
        TelvaNia.Logger.log("checkIsDocOpen start", "blue")
        Dim b As Boolean = False
        For ct As Integer = 1 To _app.Documents.Count
            If pPath = _app.Documents(ct).FullName Then
                _app.Documents(ct).Activate()
                b = True
                Exit For
            End If
        Next
        TelvaNia.Logger.log("checkIsDocOpen end", "blue")
        Return b
    End Function

    ''' <summary>
    ''' Unlike checkIsDocOpen, this only checks and does not activate.
    ''' </summary>
    Public Function isDocumentOpen(ByVal pFullName As String) As Boolean
        For ct As Integer = 1 To _app.Documents.Count
            If _app.Documents(ct).FullName = pFullName Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' An empty name is ignored. Only the first matching document is closed.
    ''' </summary>
    Public Sub closeDocument(ByVal pFullName As String)
        If pFullName = "" Then
            Return
        End If
        For ct As Integer = 1 To _app.Documents.Count
            If _app.Documents(ct).FullName = pFullName Then
                _app.Documents(ct).Close()
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Handles a save after Word has finished it (see InCaseFileSaved). If a Save As changed the
    ''' path of a mapped template and the old file is no longer open, the mapping moves to the new
    ''' path with a new index.
    ''' </summary>
    Public Sub documentAfterSave()
        TelvaNia.Logger.log("documentAfterSave start", "blue")
        If cTm Is Nothing Then
            Return
        End If
        If Not mBeforeDocumentPath = _app.ActiveDocument.FullName And cTm.IsFileExists(mBeforeDocumentPath) Then
            For ct As Integer = 1 To _app.Documents.Count
                If _app.Documents(ct).FullName = mBeforeDocumentPath Then
                    Return
                End If
            Next
            Dim pReportPath As String = cTm.getReportPath(mBeforeDocumentPath)
            Dim pTemplateName As String = cTm.getTemplateName(mBeforeDocumentPath)
            Dim localestr As String = cTm.getTemplateInfo(mBeforeDocumentPath).locale
            cTm.remove(mBeforeDocumentPath)
            cTm.add(cTm.getNewIndex, pReportPath, pTemplateName, _app.ActiveDocument.FullName, localestr)
        End If
        mBeforeDocumentPath = ""
        TelvaNia.Logger.log("documentAfterSave end", "blue")
    End Sub
End Class
