Imports System.IO
Imports Xunit

' Runs TBRunner.Runner on a small RTF template and data with the engine stand-in jars the build put
' in the checkout's tbhome/jlib, started through the javaw stand-in in stubs/Engine. Engine message
' boxes are closed. With no viewer on the machine, Mono's Process.Start raises Win32Exception for the
' output handed to it; the callers' Try blocks report that.
Public Class RunnerTests
    ''' <summary>
    ''' Shared fields initialize in textual order before the shared constructor, so repo, work and
    ''' data are ready when it runs.
    ''' </summary>
    Private Shared ReadOnly repo As String = findRepo(AppDomain.CurrentDomain.BaseDirectory)
    Private Shared ReadOnly work As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private Shared ReadOnly data As String = Path.Combine(work, "data.xml")

    ''' <summary>
    ''' An RTF text form field whose help text carries the tag; TAG is replaced by the tag, and "x"
    ''' is the displayed result.
    ''' </summary>
    Private Const FIELD As String = "{\field{\*\fldinst FORMTEXT {\*\ffdata{\*\ffhelptext TAG}}}{\fldrslt x}}"

    Shared Sub New()
        Directory.CreateDirectory(work)
        ' Puts stubs/Engine first on PATH, joined with ":" as a Unix path list, so the javaw found
        ' there is started.
        Environment.SetEnvironmentVariable("PATH", Path.Combine(repo, "stubs", "Engine") & ":" & Environment.GetEnvironmentVariable("PATH"))
        ' Two ROW records with amounts 3 and 5, under a single CUSTOMER.
        File.WriteAllText(data, "<DATA><CUSTOMER>Acme</CUSTOMER><ROW><NAME>Pen</NAME><AMOUNT>3</AMOUNT></ROW><ROW><NAME>Ink</NAME><AMOUNT>5</AMOUNT></ROW></DATA>")
    End Sub

    Private Shared Function findRepo(ByVal dir As String) As String
        Do Until File.Exists(Path.Combine(dir, "ReportTemplates.slnx"))
            dir = Path.GetDirectoryName(dir.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Return dir
    End Function

    ''' <summary>An RTF template whose form fields hold the given tags, one paragraph per item.</summary>
    Private Shared Function template(ByVal name As String, ByVal ParamArray paras As String()) As String
        Dim body As String = ""
        For Each p As String In paras
            ' Pieces split on "|" that start with "<?" become form fields, and the rest stay
            ' literal text; for example "<?if:AMOUNT>1?>|big" gives a field followed by "big".
            For Each part As String In p.Split("|"c)
                body &= If(part.StartsWith("<?"), FIELD.Replace("TAG", part), part)
            Next
            body &= "\par" & vbLf
        Next
        Dim f As String = Path.Combine(work, name)
        ' Wraps the body in a minimal RTF header with a single Arial font.
        File.WriteAllText(f, "{\rtf1\ansi{\fonttbl{\f0 Arial;}}" & vbLf & body & "}")
        Return f
    End Function

    ''' <summary>Runs the action with TB_HOME on the checkout's tbhome, closing any dialog it shows.</summary>
    Private Shared Sub run(ByVal action As Action)
        Installer.Installer.register(Path.Combine(repo, "tbhome"))
        ' Every 300 ms, closes each open form; ToList takes a copy first, because closing forms
        ' changes OpenForms during the loop.
        Dim t As New Timer With {.Interval = 300}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                   f.Close()
                               Next
                           End Sub
        t.Start()
        Try
            action()
        Finally
            ' The timer is stopped even if the action throws, so it cannot close forms of later
            ' tests.
            t.Stop()
        End Try
    End Sub

    ''' <summary>Runs the preview; True when the output was handed to a viewer, even one missing here.</summary>
    Private Shared Function preview(ByVal r As TBRunner.Runner, ByVal tpl As String, ByVal format As String, ByVal xliff As String, ByRef ok As Boolean) As Boolean
        Dim handed As Boolean = False
        Dim result As Boolean = False
        run(Sub()
                Try
                    result = r.runTBPreview(data, tpl, format, xliff)
                    ' RTF and XLIFF output is not handed to a viewer, so success alone does not
                    ' count for those formats.
                    handed = result And format <> "RTF" And format <> "XLIFF"
                Catch ex As System.ComponentModel.Win32Exception
                    ' A Win32Exception from a missing viewer still means the output got that far;
                    ' result then stays False, so ok is False too.
                    handed = True
                End Try
            End Sub)
        ok = result
        Return handed
    End Function

    Private Shared Function read(ByVal f As String) As String
        Return If(File.Exists(f), File.ReadAllText(f), "")
    End Function

    Private Shared Function logText() As String
        ' The log path is joined with a backslash under the TMP path from TBPath.
        Return read(New TalmeTix.TBPath().getTMPPath() & "\log\XDOPreview.log")
    End Function

    <Fact>
    Public Sub EngineErrorInLogFailsThePreview()
        Dim r As New TBRunner.Runner
        Dim ok As Boolean = True
        ' A for-each with no end tag makes the engine fail, so the preview reports False and hands
        ' nothing over.
        Assert.False(preview(r, template("broken.rtf", "<?for-each:ROW?>|<?NAME?>"), "PDF", "", ok))
        Assert.False(ok)
        Assert.Contains("<?for-each:ROW?> has no end tag", logText())
        Assert.False(File.Exists(r.outfile))
    End Sub

    <Fact>
    Public Sub AccessibilityCheckReportsFindings()
        ' The template has an end for-each with no start and a conditional with no end; the
        ' checker's findings are read from the log.
        Dim rtf As String = template("check.rtf", "<?if:AMOUNT>1?>|big", "<?end for-each?>")
        run(Sub() Call New TBRunner.Runner().runRTFAccessibilityChecker(rtf))
        Assert.Contains("The document has no title.", logText())
    End Sub

    <Fact>
    Public Sub ExcelPreviewFillsTheWorkbook()
        Dim book As String = Path.Combine(work, "book.xls")
        ' The XDO_METADATA sheet binds named ranges to tags; the group name spans A2:B2, so that
        ' row repeats for each ROW, which puts Ink in B3 and moves End from A4 to A5.
        File.WriteAllText(book, "<workbook active=""1""><palette/><sheet name=""Sheet1"" visible=""-1"">" &
            "<cell ref=""A1"" type=""string"">Name</cell><cell ref=""B2"" type=""string"">&lt;?NAME?&gt;</cell><cell ref=""A4"" type=""string"">End</cell></sheet>" &
            "<sheet name=""XDO_METADATA"" visible=""0""><cell ref=""A12"" type=""string"">XDO_?XDOFIELD1?</cell><cell ref=""B12"" type=""string"">&lt;?NAME?&gt;</cell>" &
            "<cell ref=""A13"" type=""string"">XDO_GROUP_?XDOG1?</cell><cell ref=""B13"" type=""string"">&lt;xsl:for-each select="".//ROW""&gt;</cell></sheet>" &
            "<name name=""XDO_?XDOFIELD1?"" sheet=""Sheet1"" ref=""$B$2""/><name name=""XDO_GROUP_?XDOG1?"" sheet=""Sheet1"" ref=""$A$2:$B$2""/></workbook>")
        Dim out As String = ""
        run(Sub() out = New TBRunner.Runner().runSELNORIAPreview(data, book))
        Dim result As String = read(out)
        Assert.Contains("<cell ref=""B2"" type=""string"">Pen</cell>", result)
        Assert.Contains("<cell ref=""B3"" type=""string"">Ink</cell>", result)
        Assert.Contains("<cell ref=""A5"" type=""string"">End</cell>", result)
        ' The filled workbook keeps no XDO_ names or metadata.
        Assert.DoesNotContain("XDO_", result)
    End Sub
End Class
