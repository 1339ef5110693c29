// Stand-in for the report engine's HTML preview (TB_HOME\jlib\CROSSTAB.jar, started by TalmeTix
// PreviewRunner with preview_param.xml for the table form and crosstab dialogs): runs the dialog's
// temporary RTF template on the data and writes the HTML page (out, in the tmp folder). Errors go
// to tmp\log\XDOPreview.log.
public class Crosstab {
    public static void main(String[] args) throws Exception {
        Param p = new Param(args[0]);
        try {
            Tags tags = new Tags(Rtf.text(Param.read(p.file("template"))));
            if (!tags.problems.isEmpty()) {
                for (String s : tags.problems) p.log(s);
                return;
            }
            Out.write("HTML", tags.apply(p.data()), p.file("out"));
        } catch (Exception e) {
            p.log("Engine error: " + e);
        }
    }
}
