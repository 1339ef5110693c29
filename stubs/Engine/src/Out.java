// Stand-in for the report engine (jars in TB_HOME\jlib): writes the report text in the asked
// output format. Lines are paragraphs or table rows; a tab separates table cells.
import java.io.*;
import java.nio.charset.StandardCharsets;
import java.nio.file.Files;
import java.util.*;
import java.util.zip.*;

class Out {
    static void write(String type, String text, File f) throws IOException {
        String[] lines = text.split("\r?\n", -1);
        byte[] b;
        switch (type) {
            case "HTML": b = utf8(html(lines, f.getName())); break;
            case "PPT": case "PPT2007": b = pptx(lines); break;
            case "MHTML": b = utf8("MIME-Version: 1.0\r\nContent-Type: multipart/related; boundary=\"part\"\r\n\r\n--part\r\n"
                + "Content-Type: text/html; charset=utf-8\r\nContent-Location: file:///report.html\r\n\r\n"
                + html(lines, f.getName()) + "\r\n--part--\r\n"); break;
            case "Excel": b = utf8(tableHtml(lines, f.getName())); break;
            case "Excel2007": b = xlsx(lines); break;
            case "RTF": b = rtf(lines).getBytes(StandardCharsets.ISO_8859_1); break;
            case "DOCX": b = docx(lines); break;
            case "FO": b = utf8(fo(lines)); break;
            default: b = pdf(lines); break;
        }
        Files.write(f.toPath(), b);
    }

    static byte[] utf8(String s) { return s.getBytes(StandardCharsets.UTF_8); }

    static String esc(String s) { return s.replace("&", "&amp;").replace("<", "&lt;").replace(">", "&gt;").replace("\"", "&quot;"); }

    /** Paragraphs, with runs of tabbed lines as tables. */
    static String html(String[] lines, String title) {
        StringBuilder b = new StringBuilder("<html><head><meta charset=\"utf-8\"><title>" + esc(title) + "</title></head><body>\n");
        boolean table = false;
        for (String l : lines) {
            boolean row = l.contains("\t");
            if (row && !table) b.append("<table border=\"1\">\n");
            if (!row && table) b.append("</table>\n");
            table = row;
            if (row) b.append("<tr><td>").append(esc(l).replace("\t", "</td><td>")).append("</td></tr>\n");
            else b.append("<p>").append(esc(l)).append("</p>\n");
        }
        if (table) b.append("</table>\n");
        return b.append("</body></html>\n").toString();
    }

    /** One worksheet row per line, one cell per tab-separated part, as spreadsheet HTML. */
    static String tableHtml(String[] lines, String title) {
        StringBuilder b = new StringBuilder("<html><head><meta charset=\"utf-8\"><title>" + esc(title) + "</title></head><body><table>\n");
        for (String l : lines) b.append("<tr><td>").append(esc(l).replace("\t", "</td><td>")).append("</td></tr>\n");
        return b.append("</table></body></html>\n").toString();
    }

    static String rtf(String[] lines) {
        StringBuilder b = new StringBuilder("{\\rtf1\\ansi\\deff0{\\fonttbl{\\f0 Arial;}}\\f0\\fs20\n");
        for (String l : lines) {
            for (char c : l.toCharArray()) {
                if (c == '\\' || c == '{' || c == '}') b.append('\\').append(c);
                else if (c == '\t') b.append("\\tab ");
                else if (c > 127) b.append("\\u").append((int) (short) c).append('?');
                else b.append(c);
            }
            b.append("\\par\n");
        }
        return b.append("}\n").toString();
    }

    static String fo(String[] lines) {
        StringBuilder b = new StringBuilder("<?xml version=\"1.0\" encoding=\"UTF-8\"?>\n<fo:root xmlns:fo=\"http://www.w3.org/1999/XSL/Format\">"
            + "<fo:layout-master-set><fo:simple-page-master master-name=\"page\" page-height=\"11in\" page-width=\"8.5in\" margin=\"1in\">"
            + "<fo:region-body/></fo:simple-page-master></fo:layout-master-set><fo:page-sequence master-reference=\"page\">"
            + "<fo:flow flow-name=\"xsl-region-body\">\n");
        for (String l : lines) b.append("<fo:block>").append(esc(l)).append("</fo:block>\n");
        return b.append("</fo:flow></fo:page-sequence></fo:root>\n").toString();
    }

    static byte[] pdf(String[] lines) {
        int perPage = 60, pages = Math.max(1, (lines.length + perPage - 1) / perPage);
        List<String> objs = new ArrayList<>();
        StringBuilder kids = new StringBuilder();
        objs.add("<< /Type /Catalog /Pages 2 0 R >>");
        objs.add(null);
        objs.add("<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica /Encoding /WinAnsiEncoding >>");
        for (int p = 0; p < pages; p++) {
            StringBuilder c = new StringBuilder("BT /F1 10 Tf 12 TL 56 780 Td\n");
            for (int k = p * perPage; k < Math.min(lines.length, (p + 1) * perPage); k++) {
                c.append('(');
                for (char ch : lines[k].replace("\t", "    ").toCharArray()) {
                    if (ch == '(' || ch == ')' || ch == '\\') c.append('\\');
                    c.append(ch < 256 ? ch : '?');
                }
                c.append(") Tj T*\n");
            }
            c.append("ET");
            int pageObj = objs.size() + 1;
            objs.add("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 612 842] /Resources << /Font << /F1 3 0 R >> >> /Contents " + (pageObj + 1) + " 0 R >>");
            objs.add("<< /Length " + c.length() + " >>\nstream\n" + c + "\nendstream");
            kids.append(pageObj).append(" 0 R ");
        }
        objs.set(1, "<< /Type /Pages /Kids [" + kids + "] /Count " + pages + " >>");
        StringBuilder b = new StringBuilder("%PDF-1.4\n");
        int[] at = new int[objs.size()];
        for (int k = 0; k < objs.size(); k++) {
            at[k] = b.length();
            b.append(k + 1).append(" 0 obj\n").append(objs.get(k)).append("\nendobj\n");
        }
        int xref = b.length();
        b.append("xref\n0 ").append(objs.size() + 1).append("\n0000000000 65535 f \n");
        for (int a : at) b.append(String.format("%010d 00000 n \n", a));
        b.append("trailer\n<< /Size ").append(objs.size() + 1).append(" /Root 1 0 R >>\nstartxref\n").append(xref).append("\n%%EOF\n");
        return b.toString().getBytes(StandardCharsets.ISO_8859_1);
    }

    static byte[] docx(String[] lines) throws IOException {
        StringBuilder d = new StringBuilder("<?xml version=\"1.0\" encoding=\"UTF-8\" standalone=\"yes\"?>\n"
            + "<w:document xmlns:w=\"http://schemas.openxmlformats.org/wordprocessingml/2006/main\"><w:body>");
        for (String l : lines) d.append("<w:p><w:r><w:t xml:space=\"preserve\">").append(esc(l).replace("\t", "</w:t><w:tab/><w:t xml:space=\"preserve\">")).append("</w:t></w:r></w:p>");
        d.append("</w:body></w:document>");
        return zip(new String[] {
            "[Content_Types].xml", types("word/document.xml", "application/vnd.openxmlformats-officedocument.wordprocessingml.document.main+xml"),
            "_rels/.rels", rels("rId1", "http://schemas.openxmlformats.org/officeDocument/2006/relationships/officeDocument", "word/document.xml"),
            "word/document.xml", d.toString() });
    }

    static byte[] xlsx(String[] lines) throws IOException {
        StringBuilder s = new StringBuilder("<?xml version=\"1.0\" encoding=\"UTF-8\" standalone=\"yes\"?>\n"
            + "<worksheet xmlns=\"http://schemas.openxmlformats.org/spreadsheetml/2006/main\"><sheetData>");
        for (int r = 0; r < lines.length; r++) {
            s.append("<row r=\"").append(r + 1).append("\">");
            for (String cell : lines[r].split("\t")) s.append("<c t=\"inlineStr\"><is><t>").append(esc(cell)).append("</t></is></c>");
            s.append("</row>");
        }
        s.append("</sheetData></worksheet>");
        String main = "http://schemas.openxmlformats.org/spreadsheetml/2006/main";
        return zip(new String[] {
            "[Content_Types].xml", types("xl/workbook.xml", "application/vnd.openxmlformats-officedocument.spreadsheetml.sheet.main+xml")
                .replace("</Types>", "<Override PartName=\"/xl/worksheets/sheet1.xml\" ContentType=\"application/vnd.openxmlformats-officedocument.spreadsheetml.worksheet+xml\"/></Types>"),
            "_rels/.rels", rels("rId1", "http://schemas.openxmlformats.org/officeDocument/2006/relationships/officeDocument", "xl/workbook.xml"),
            "xl/workbook.xml", "<?xml version=\"1.0\" encoding=\"UTF-8\" standalone=\"yes\"?>\n<workbook xmlns=\"" + main
                + "\" xmlns:r=\"http://schemas.openxmlformats.org/officeDocument/2006/relationships\"><sheets><sheet name=\"Sheet1\" sheetId=\"1\" r:id=\"rId1\"/></sheets></workbook>",
            "xl/_rels/workbook.xml.rels", rels("rId1", "http://schemas.openxmlformats.org/officeDocument/2006/relationships/worksheet", "worksheets/sheet1.xml"),
            "xl/worksheets/sheet1.xml", s.toString() });
    }

    static final String NS = " xmlns:a=\"http://schemas.openxmlformats.org/drawingml/2006/main\" xmlns:r=\"http://schemas.openxmlformats.org/officeDocument/2006/relationships\""
        + " xmlns:p=\"http://schemas.openxmlformats.org/presentationml/2006/main\"";
    static final String REL = "http://schemas.openxmlformats.org/officeDocument/2006/relationships/";
    static final String PML = "application/vnd.openxmlformats-officedocument.presentationml.";
    static final String TREE = "<p:nvGrpSpPr><p:cNvPr id=\"1\" name=\"\"/><p:cNvGrpSpPr/><p:nvPr/></p:nvGrpSpPr><p:grpSpPr/>";

    /** A presentation package (also for PPT): one slide per 20 lines, with the plain master, layout and theme it needs. */
    static byte[] pptx(String[] lines) throws IOException {
        int slides = Math.max(1, (lines.length + 19) / 20);
        String fill = "<a:solidFill><a:schemeClr val=\"phClr\"/></a:solidFill>", font = "<a:latin typeface=\"Arial\"/><a:ea typeface=\"\"/><a:cs typeface=\"\"/>";
        StringBuilder clr = new StringBuilder();
        String[] names = { "dk1", "lt1", "dk2", "lt2", "accent1", "accent2", "accent3", "accent4", "accent5", "accent6", "hlink", "folHlink" };
        String[] vals = { "000000", "FFFFFF", "1F497D", "EEECE1", "4F81BD", "C0504D", "9BBB59", "8064A2", "4BACC6", "F79646", "0000FF", "800080" };
        for (int k = 0; k < names.length; k++) clr.append("<a:").append(names[k]).append("><a:srgbClr val=\"").append(vals[k]).append("\"/></a:").append(names[k]).append('>');
        String three = fill + fill + fill;
        String theme = "<a:theme xmlns:a=\"http://schemas.openxmlformats.org/drawingml/2006/main\" name=\"Plain\"><a:themeElements><a:clrScheme name=\"Plain\">" + clr
            + "</a:clrScheme><a:fontScheme name=\"Plain\"><a:majorFont>" + font + "</a:majorFont><a:minorFont>" + font + "</a:minorFont></a:fontScheme>"
            + "<a:fmtScheme name=\"Plain\"><a:fillStyleLst>" + three + "</a:fillStyleLst><a:lnStyleLst>" + "<a:ln>" + fill + "</a:ln><a:ln>" + fill + "</a:ln><a:ln>" + fill + "</a:ln>"
            + "</a:lnStyleLst><a:effectStyleLst><a:effectStyle><a:effectLst/></a:effectStyle><a:effectStyle><a:effectLst/></a:effectStyle><a:effectStyle><a:effectLst/></a:effectStyle>"
            + "</a:effectStyleLst><a:bgFillStyleLst>" + three + "</a:bgFillStyleLst></a:fmtScheme></a:themeElements></a:theme>";
        List<String> parts = new ArrayList<>(Arrays.asList(
            "ppt/theme/theme1.xml", theme,
            "ppt/slideMasters/slideMaster1.xml", "<p:sldMaster" + NS + "><p:cSld><p:spTree>" + TREE + "</p:spTree></p:cSld><p:clrMap bg1=\"lt1\" tx1=\"dk1\" bg2=\"lt2\" tx2=\"dk2\""
                + " accent1=\"accent1\" accent2=\"accent2\" accent3=\"accent3\" accent4=\"accent4\" accent5=\"accent5\" accent6=\"accent6\" hlink=\"hlink\" folHlink=\"folHlink\"/>"
                + "<p:sldLayoutIdLst><p:sldLayoutId id=\"2147483649\" r:id=\"rId1\"/></p:sldLayoutIdLst></p:sldMaster>",
            "ppt/slideMasters/_rels/slideMaster1.xml.rels", rels("rId1", REL + "slideLayout", "../slideLayouts/slideLayout1.xml", "rId2", REL + "theme", "../theme/theme1.xml"),
            "ppt/slideLayouts/slideLayout1.xml", "<p:sldLayout" + NS + "><p:cSld><p:spTree>" + TREE + "</p:spTree></p:cSld><p:clrMapOvr><a:masterClrMapping/></p:clrMapOvr></p:sldLayout>",
            "ppt/slideLayouts/_rels/slideLayout1.xml.rels", rels("rId1", REL + "slideMaster", "../slideMasters/slideMaster1.xml")));
        StringBuilder ids = new StringBuilder(), types = new StringBuilder();
        List<String> presRels = new ArrayList<>(Arrays.asList("rId1", REL + "slideMaster", "slideMasters/slideMaster1.xml", "rId2", REL + "theme", "theme/theme1.xml"));
        for (int n = 1; n <= slides; n++) {
            StringBuilder t = new StringBuilder();
            for (int k = (n - 1) * 20; k < Math.min(lines.length, n * 20); k++)
                t.append("<a:p><a:r><a:rPr lang=\"en-US\" sz=\"1400\"/><a:t>").append(esc(lines[k].replace("\t", "    "))).append("</a:t></a:r></a:p>");
            if (t.length() == 0) t.append("<a:p/>");
            parts.addAll(Arrays.asList("ppt/slides/slide" + n + ".xml", "<p:sld" + NS + "><p:cSld><p:spTree>" + TREE + "<p:sp><p:nvSpPr><p:cNvPr id=\"2\" name=\"Text\"/>"
                + "<p:cNvSpPr txBox=\"1\"/><p:nvPr/></p:nvSpPr><p:spPr><a:xfrm><a:off x=\"457200\" y=\"457200\"/><a:ext cx=\"8229600\" cy=\"5943600\"/></a:xfrm>"
                + "<a:prstGeom prst=\"rect\"><a:avLst/></a:prstGeom></p:spPr><p:txBody><a:bodyPr/><a:lstStyle/>" + t + "</p:txBody></p:sp></p:spTree></p:cSld></p:sld>",
                "ppt/slides/_rels/slide" + n + ".xml.rels", rels("rId1", REL + "slideLayout", "../slideLayouts/slideLayout1.xml")));
            ids.append("<p:sldId id=\"").append(255 + n).append("\" r:id=\"rId").append(n + 2).append("\"/>");
            presRels.addAll(Arrays.asList("rId" + (n + 2), REL + "slide", "slides/slide" + n + ".xml"));
            types.append("<Override PartName=\"/ppt/slides/slide").append(n).append(".xml\" ContentType=\"").append(PML).append("slide+xml\"/>");
        }
        parts.addAll(Arrays.asList("ppt/presentation.xml", "<p:presentation" + NS + "><p:sldMasterIdLst><p:sldMasterId id=\"2147483648\" r:id=\"rId1\"/></p:sldMasterIdLst>"
                + "<p:sldIdLst>" + ids + "</p:sldIdLst><p:sldSz cx=\"9144000\" cy=\"6858000\"/><p:notesSz cx=\"6858000\" cy=\"9144000\"/></p:presentation>",
            "ppt/_rels/presentation.xml.rels", rels(presRels.toArray(new String[0])),
            "_rels/.rels", rels("rId1", REL + "officeDocument", "ppt/presentation.xml"),
            "[Content_Types].xml", types("ppt/presentation.xml", PML + "presentation.main+xml").replace("</Types>", types
                + "<Override PartName=\"/ppt/slideMasters/slideMaster1.xml\" ContentType=\"" + PML + "slideMaster+xml\"/>"
                + "<Override PartName=\"/ppt/slideLayouts/slideLayout1.xml\" ContentType=\"" + PML + "slideLayout+xml\"/>"
                + "<Override PartName=\"/ppt/theme/theme1.xml\" ContentType=\"application/vnd.openxmlformats-officedocument.theme+xml\"/></Types>")));
        return zip(parts.toArray(new String[0]));
    }

    static String types(String part, String type) {
        return "<?xml version=\"1.0\" encoding=\"UTF-8\" standalone=\"yes\"?>\n<Types xmlns=\"http://schemas.openxmlformats.org/package/2006/content-types\">"
            + "<Default Extension=\"rels\" ContentType=\"application/vnd.openxmlformats-package.relationships+xml\"/>"
            + "<Default Extension=\"xml\" ContentType=\"application/xml\"/><Override PartName=\"/" + part + "\" ContentType=\"" + type + "\"/></Types>";
    }

    /** Relationships given as id, type, target triples. */
    static String rels(String... r) {
        StringBuilder b = new StringBuilder("<?xml version=\"1.0\" encoding=\"UTF-8\" standalone=\"yes\"?>\n<Relationships xmlns=\"http://schemas.openxmlformats.org/package/2006/relationships\">");
        for (int k = 0; k < r.length; k += 3) b.append("<Relationship Id=\"").append(r[k]).append("\" Type=\"").append(r[k + 1]).append("\" Target=\"").append(r[k + 2]).append("\"/>");
        return b.append("</Relationships>").toString();
    }

    static byte[] zip(String[] entries) throws IOException {
        ByteArrayOutputStream o = new ByteArrayOutputStream();
        try (ZipOutputStream z = new ZipOutputStream(o)) {
            for (int k = 0; k < entries.length; k += 2) {
                z.putNextEntry(new ZipEntry(entries[k]));
                z.write(utf8(entries[k + 1]));
                z.closeEntry();
            }
        }
        return o.toByteArray();
    }
}
