' Runs XSDStarter on the given XSD file after making sure a tmp subfolder exists and deleting any
' earlier data.xml, and returns that output path.
Imports TalmeTix
Imports TBXSD


Public Class XsdStarter

    Function startModule(ByVal xsdfile As String) As String
        Dim p As New TBPath()
        Dim outdir As String = p.getTMPPath() + "\tmp"
        If Not System.IO.Directory.Exists(outdir) Then
            System.IO.Directory.CreateDirectory(outdir)
        End If
        Dim outputFile As String = p.getTMPPath() + "\data.xml"
        System.IO.File.Delete(outputFile)
        Dim s As New TBXSD.XSDStarter()
        s.run(xsdfile, outputFile)
        Return outputFile

    End Function
End Class
