''' <summary>
''' ImageListStreamer cannot be read on Mono, so a form's image list keeps its images one by one in
''' the form's resources as &lt;list name&gt;.Image0, .Image1, ... in key order.
''' </summary>
Friend Module ImageListFill
    Friend Sub fill(ByVal list As ImageList, ByVal resources As System.ComponentModel.ComponentResourceManager, ByVal name As String)
        Dim i As Integer = 0
        Dim img As Object = resources.GetObject(name & ".Image" & i)
        While img IsNot Nothing
            list.Images.Add(CType(img, System.Drawing.Image))
            i += 1
            img = resources.GetObject(name & ".Image" & i)
        End While
    End Sub
End Module
