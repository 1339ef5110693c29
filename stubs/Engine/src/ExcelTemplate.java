// Stand-in for the report engine (jars in TB_HOME\jlib): fills an Excel template, kept in the
// Excel stand-in's plain workbook file, with the data. Cells named XDO_?FIELD? get their tag's
// value (tag from the XDO_METADATA sheet, column B), rows named XDO_GROUP_?G? repeat once per node
// of their for-each; the metadata sheet and the XDO_ names are left out of the output.
import java.io.File;
import java.util.*;
import java.util.regex.*;
import javax.xml.parsers.DocumentBuilderFactory;
import javax.xml.transform.TransformerFactory;
import javax.xml.transform.dom.DOMSource;
import javax.xml.transform.stream.StreamResult;
import org.w3c.dom.*;

class ExcelTemplate {
    static final Pattern REF = Pattern.compile("\\$?([A-Z]+)\\$?(\\d+)(?::\\$?([A-Z]+)\\$?(\\d+))?");

    static boolean isWorkbook(File f) {
        try { return Param.read(f).contains("<workbook"); } catch (Exception e) { return false; }
    }

    static void fill(Param p) throws Exception {
        Document wb = DocumentBuilderFactory.newInstance().newDocumentBuilder().parse(p.file("template"));
        Document data = p.data();
        Tags tags = new Tags("");
        Map<String, String[]> meta = new HashMap<>();
        Element metaSheet = null;
        for (Element sh : list(wb.getDocumentElement(), "sheet"))
            if (sh.getAttribute("name").equals("XDO_METADATA")) metaSheet = sh;
        if (metaSheet != null) {
            Map<String, String> cells = new HashMap<>();
            for (Element c : list(metaSheet, "cell")) cells.put(c.getAttribute("ref"), c.getTextContent());
            for (String ref : cells.keySet())
                if (ref.matches("A\\d+")) meta.put(cells.get(ref), new String[] { cells.getOrDefault("B" + ref.substring(1), ""), cells.getOrDefault("C" + ref.substring(1), "") });
            metaSheet.getParentNode().removeChild(metaSheet);
        }
        Map<String, Map<Integer, String>> fields = new HashMap<>();   // sheet -> row*1000+col -> expression
        Map<String, TreeMap<Integer, Object[]>> groups = new HashMap<>(); // sheet -> first row -> {last row, select}
        for (Element n : list(wb.getDocumentElement(), "name")) {
            String name = n.getAttribute("name");
            Matcher m = REF.matcher(n.getAttribute("ref"));
            if (!name.startsWith("XDO_") || !m.find()) continue;
            String tag = meta.containsKey(name) ? meta.get(name)[0] : "";
            String sheet = n.getAttribute("sheet");
            int row = Integer.parseInt(m.group(2));
            if (name.startsWith("XDO_GROUP_")) {
                Matcher s = Pattern.compile("select=\"([^\"]+)\"").matcher(tag);
                String sel = s.find() ? s.group(1) : name.replaceAll("^XDO_GROUP_\\?|\\?$", "");
                groups.computeIfAbsent(sheet, k -> new TreeMap<>()).put(row, new Object[] { m.group(4) == null ? row : Integer.parseInt(m.group(4)), sel });
            } else {
                Matcher t = Pattern.compile("<\\?(.*?)\\?>").matcher(tag);
                String expr = t.find() ? t.group(1).trim() : name.replaceAll("^XDO_\\?|\\?$", "");
                fields.computeIfAbsent(sheet, k -> new HashMap<>()).put(row * 1000 + col(m.group(1)), expr);
            }
            n.getParentNode().removeChild(n);
        }
        for (Element sh : list(wb.getDocumentElement(), "sheet")) {
            String sheet = sh.getAttribute("name");
            Map<Integer, String> f = fields.getOrDefault(sheet, Collections.emptyMap());
            TreeMap<Integer, Object[]> g = groups.getOrDefault(sheet, new TreeMap<>());
            List<Element> cells = list(sh, "cell");
            for (Element c : cells) sh.removeChild(c);
            int shift = 0, done = 0;
            for (Map.Entry<Integer, Object[]> e : g.entrySet()) {
                int first = e.getKey(), last = (Integer) e.getValue()[0];
                if (first <= done) continue;
                shift = copyRows(sh, cells, f, done + 1, first - 1, shift, data, tags);
                List<Node> nodes = tags.nodes((String) e.getValue()[1], data);
                for (Node node : nodes) shift = copyRows(sh, cells, f, first, last, shift, node, tags) + (last - first + 1);
                shift -= last - first + 1;
                done = last;
            }
            copyRows(sh, cells, f, done + 1, Integer.MAX_VALUE, shift, data, tags);
        }
        wb.getDocumentElement().setAttribute("active", "1");
        TransformerFactory.newInstance().newTransformer().transform(new DOMSource(wb), new StreamResult(p.file("out")));
    }

    /** Copies the cells of rows from..to, moved down by shift, with field values from ctx. */
    private static int copyRows(Element sh, List<Element> cells, Map<Integer, String> f, int from, int to, int shift, Node ctx, Tags tags) {
        for (Element c : cells) {
            Matcher m = REF.matcher(c.getAttribute("ref"));
            if (!m.find()) continue;
            int row = Integer.parseInt(m.group(2));
            if (row < from || row > to) continue;
            Element n = (Element) c.cloneNode(true);
            n.setAttribute("ref", m.group(1) + (row + shift));
            String expr = f.get(row * 1000 + col(m.group(1)));
            if (expr != null) {
                String v = tags.value(expr, ctx);
                n.setTextContent(v);
                n.setAttribute("type", v.matches("-?\\d+(\\.\\d+)?") ? "number" : "string");
            }
            sh.appendChild(n);
        }
        return shift;
    }

    static int col(String letters) {
        int c = 0;
        for (char ch : letters.toCharArray()) c = c * 26 + (ch - 'A' + 1);
        return c;
    }

    static List<Element> list(Element parent, String tag) {
        List<Element> l = new ArrayList<>();
        for (Node n = parent.getFirstChild(); n != null; n = n.getNextSibling())
            if (n instanceof Element && ((Element) n).getTagName().equals(tag)) l.add((Element) n);
        return l;
    }
}
