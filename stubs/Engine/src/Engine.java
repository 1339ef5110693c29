// Stand-in for the report engine (TB_HOME\jlib\TBENGINE.jar, started by TBRunner.Runner with
// tb_param.xml): previews and exports an RTF template with the data in the asked format, extracts
// its texts to XLIFF (fields inside a text as [&n], a note saying where the text is and what its
// fields show), applies an XLIFF, fills Excel templates, and validates the template or checks its
// accessibility. Errors and findings go to tmp\log\XDOPreview.log.
import java.io.File;
import java.nio.charset.StandardCharsets;
import java.nio.file.Files;
import java.util.*;
import java.util.regex.*;
import javax.xml.parsers.DocumentBuilderFactory;
import org.w3c.dom.*;

public class Engine {
    public static void main(String[] args) throws Exception {
        Param p = new Param(args[0]);
        try {
            run(p);
        } catch (Exception e) {
            p.log("Engine error: " + e);
        }
    }

    static void run(Param p) throws Exception {
        String type = p.get("type");
        File template = p.file("template");
        if (type.equals("Excel") && ExcelTemplate.isWorkbook(template)) { ExcelTemplate.fill(p); return; }
        String raw = Param.read(template);
        String text = Rtf.text(raw);
        if (type.equals("PDFWITHXLIFF")) text = translate(text, p.file("xlifffile"));
        Tags tags = new Tags(text);
        switch (type) {
            case "VALIDATION": report(p, "Template validation", tags.problems); return;
            case "ACCESSIBILITY": report(p, "Accessibility check", accessibility(raw)); return;
            default: break;
        }
        if (!tags.problems.isEmpty()) {
            for (String s : tags.problems) p.log(s);
            return;
        }
        File out = p.file("out");
        switch (type) {
            case "XLIFF": write(out, xliff(raw, template.getName(), p.get("locale"))); break;
            case "XSL": write(out, xsl(tags.root)); break;
            case "PDFWITHXLIFF": Out.write("PDF", tags.apply(p.data()), out); break;
            default: Out.write(type, tags.apply(p.data()), out); break;
        }
    }

    static void write(File f, String s) throws Exception { Files.write(f.toPath(), s.getBytes(StandardCharsets.UTF_8)); }

    static void report(Param p, String title, List<String> found) {
        p.log(title + ": " + (found.isEmpty() ? "no problems found." : found.size() + " problem(s) found."));
        for (String s : found) p.log(s);
    }

    static List<String> accessibility(String rtf) {
        List<String> l = new ArrayList<>();
        if (!rtf.contains("{\\title")) l.add("The document has no title.");
        if (rtf.contains("\\trowd") && !rtf.contains("\\trhdr")) l.add("A table has no header row.");
        int pics = count(rtf, "{\\pict"), alts = 0;
        for (Matcher m = Pattern.compile("\\{\\\\sn wzDescription\\}\\{\\\\sv [^}]+\\}").matcher(rtf); m.find(); ) alts++;
        if (pics > alts) l.add((pics - alts) + " image(s) without alternative text.");
        return l;
    }

    static int count(String s, String what) {
        int n = 0;
        for (int i = s.indexOf(what); i >= 0; i = s.indexOf(what, i + 1)) n++;
        return n;
    }

    static final Pattern TAG = Pattern.compile("<\\?.*?\\?>", Pattern.DOTALL);
    static final Pattern BLOCK = Pattern.compile("<\\?\\s*(?:for-each|end )[^?]*\\?>");
    static final Pattern LEAD = Pattern.compile("(?:\\s|" + BLOCK.pattern() + ")*");

    /** The template's texts, each once per place, as translation units: the n-th field inside a text as [&n] in source and
     *  target, the note telling where the text is (header, footer, body) and what its fields show. */
    static String xliff(String rtf, String name, String locale) {
        Map<String, String> shown = new HashMap<>();
        Set<String> seen = new HashSet<>();
        StringBuilder b = new StringBuilder("<?xml version=\"1.0\" encoding=\"UTF-8\"?>\n<xliff version=\"1.0\">\n<file source-language=\""
            + locale + "\" target-language=\"" + locale + "\" datatype=\"XDO\" original=\"" + Out.esc(name) + "\">\n<body>\n");
        int id = 0;
        for (Map.Entry<String, String> story : Rtf.stories(rtf, shown).entrySet())
            for (String seg : story.getValue().split("[\n\t]")) {
                List<String> fields = new ArrayList<>();
                String src = source(seg, fields);
                if (!src.replaceAll("\\[&\\d+\\]", "").matches("(?s).*\\p{L}.*")) continue;
                StringBuilder note = new StringBuilder("Text located: " + story.getKey());
                for (int k = 0; k < fields.size(); k++) note.append(k == 0 ? ", token " : ", ").append("&").append(k + 1);
                for (int k = 0; k < fields.size(); k++) note.append(k == 0 ? ": " : ", ").append(shown.getOrDefault(fields.get(k), ""));
                if (!seen.add(src + "\n" + note)) continue;
                b.append("<trans-unit id=\"").append(++id).append("\" translate=\"yes\"><source>").append(Out.esc(src))
                 .append("</source><target>").append(Out.esc(src)).append("</target><note>").append(Out.esc(note.toString())).append("</note></trans-unit>\n");
            }
        return b.append("</body>\n</file>\n</xliff>\n").toString();
    }

    /** A line or table cell as translation source: its n-th field as [&n] (fields gets their tags), block tags left out. */
    static String source(String seg, List<String> fields) {
        StringBuffer b = new StringBuffer();
        Matcher m = TAG.matcher(seg);
        while (m.find()) {
            boolean block = BLOCK.matcher(m.group()).matches();
            if (!block) fields.add(m.group());
            m.appendReplacement(b, block ? "" : "[&" + fields.size() + "]");
        }
        return m.appendTail(b).toString().trim();
    }

    /** The template text with each text whose source the XLIFF holds replaced by its target, fields and block tags kept. */
    static String translate(String text, File xliff) throws Exception {
        Map<String, String> map = new HashMap<>();
        NodeList units = DocumentBuilderFactory.newInstance().newDocumentBuilder().parse(xliff).getElementsByTagName("trans-unit");
        for (int k = 0; k < units.getLength(); k++) {
            Element u = (Element) units.item(k);
            NodeList s = u.getElementsByTagName("source"), t = u.getElementsByTagName("target");
            if (s.getLength() > 0 && t.getLength() > 0) map.put(s.item(0).getTextContent().trim(), t.item(0).getTextContent());
        }
        StringBuilder b = new StringBuilder();
        for (String seg : text.split("(?<=[\n\t])|(?=[\n\t])")) {
            List<String> fields = new ArrayList<>();
            String t = map.get(source(seg, fields));
            if (t == null || seg.trim().isEmpty()) { b.append(seg); continue; }
            for (int k = fields.size(); k > 0; k--) t = t.replace("[&" + k + "]", fields.get(k - 1));
            Matcher lead = LEAD.matcher(seg);
            lead.lookingAt();
            b.append(lead.group()).append(t);
            for (Matcher m = BLOCK.matcher(seg.substring(lead.end())); m.find(); ) b.append(m.group());
        }
        return b.toString();
    }

    /** The template as an XSL-FO stylesheet: texts as xsl:text, tags as XSLT instructions. */
    static String xsl(Tags.Part root) {
        return "<?xml version=\"1.0\" encoding=\"UTF-8\"?>\n<xsl:stylesheet version=\"2.0\" xmlns:xsl=\"http://www.w3.org/1999/XSL/Transform\""
            + " xmlns:fo=\"http://www.w3.org/1999/XSL/Format\">\n<xsl:template match=\"/\">\n<fo:root><fo:layout-master-set>"
            + "<fo:simple-page-master master-name=\"page\" page-height=\"11in\" page-width=\"8.5in\" margin=\"1in\"><fo:region-body/>"
            + "</fo:simple-page-master></fo:layout-master-set><fo:page-sequence master-reference=\"page\"><fo:flow flow-name=\"xsl-region-body\">"
            + "<fo:block linefeed-treatment=\"preserve\">\n" + xslBody(root) + "\n</fo:block></fo:flow></fo:page-sequence></fo:root>\n</xsl:template>\n</xsl:stylesheet>\n";
    }

    static String xslBody(Tags.Part p) {
        StringBuilder b = new StringBuilder();
        for (Tags.Part c : p.body) {
            if (c.tag == null) b.append("<xsl:text>").append(Out.esc(c.text)).append("</xsl:text>");
            else if (c.kind.equals("for-each")) b.append("<xsl:for-each select=\"").append(Out.esc(c.arg)).append("\">").append(xslBody(c)).append("</xsl:for-each>");
            else if (c.kind.equals("for-each-group")) {
                String[] a = c.arg.split(";", 2);
                b.append("<xsl:for-each-group select=\"").append(Out.esc(a[0])).append("\" group-by=\"").append(Out.esc(a.length > 1 ? a[1] : ".")).append("\">")
                 .append(xslBody(c)).append("</xsl:for-each-group>");
            }
            else if (c.kind.equals("if")) b.append("<xsl:if test=\"").append(Out.esc(c.arg)).append("\">").append(xslBody(c)).append("</xsl:if>");
            else if (Tags.isValue(c)) b.append("<xsl:value-of select=\"").append(Out.esc(c.tag)).append("\"/>");
        }
        return b.toString();
    }
}
