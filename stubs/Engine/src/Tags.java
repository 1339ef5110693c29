// Stand-in for the report engine (jars in TB_HOME\jlib): applies the template's tags to the data.
// A plain subset: <?NAME?> or <?xpath?> gives the value, <?for-each:PATH?> and
// <?for-each-group:PATH;KEY?> repeat up to their <?end ...?>, <?if:TEST?> keeps its part when the
// test holds; other tags (sort, choose, page breaks, ...) give nothing.
import java.util.*;
import java.util.regex.*;
import javax.xml.xpath.*;
import org.w3c.dom.*;

class Tags {
    static class Part {
        String text, tag, kind = "", arg = "";
        List<Part> body = new ArrayList<>();
        Part(String text, String tag) { this.text = text; this.tag = tag; }
    }

    final List<String> problems = new ArrayList<>();
    final Part root = new Part(null, null);
    private final XPath xp = XPathFactory.newInstance().newXPath();

    /** Splits the template text into texts and tags, nesting each block's parts. */
    Tags(String template) {
        Deque<Part> open = new ArrayDeque<>();
        open.push(root);
        int i = 0;
        while (i < template.length()) {
            int a = template.indexOf("<?", i);
            if (a < 0) { open.peek().body.add(new Part(template.substring(i), null)); break; }
            if (a > i) open.peek().body.add(new Part(template.substring(i, a), null));
            int b = template.indexOf("?>", a);
            if (b < 0) { problems.add("Tag not closed: " + template.substring(a, Math.min(template.length(), a + 40))); break; }
            String tag = template.substring(a + 2, b).trim();
            i = b + 2;
            Part p = new Part(null, tag);
            Matcher m = Pattern.compile("^(for-each-group|for-each|if)(@\\w+)?:(.*)$", Pattern.DOTALL).matcher(tag);
            if (m.matches()) {
                p.kind = m.group(1);
                p.arg = m.group(3).trim();
                open.peek().body.add(p);
                open.push(p);
            } else if (tag.startsWith("end ")) {
                String kind = tag.substring(4).trim();
                if (kind.equals("choose")) continue;
                if (open.size() == 1 || !open.peek().kind.equals(kind)) problems.add("<?" + tag + "?> has no matching start");
                else open.pop();
            } else if (tag.isEmpty()) {
                problems.add("Empty tag <??>");
            } else {
                open.peek().body.add(p);
            }
        }
        while (open.size() > 1) problems.add("<?" + open.pop().tag + "?> has no end tag");
        check(root);
    }

    private void check(Part p) {
        for (Part c : p.body) {
            if (c.tag == null) continue;
            String expr = c.kind.isEmpty() ? c.tag : c.arg.split(";")[0];
            if (isValue(c) || !c.kind.isEmpty()) {
                try { xp.compile(expr); } catch (XPathExpressionException e) { problems.add("Bad expression in <?" + c.tag + "?>"); }
            }
            check(c);
        }
    }

    /** A value tag: not a block and not a processing instruction such as sort or choose. */
    static boolean isValue(Part p) {
        return p.kind.isEmpty() && !p.tag.matches("^[\\w-]+(@\\w+)?:.*") && !p.tag.matches("^(choose|otherwise|end .*)$");
    }

    String apply(Node data) {
        StringBuilder b = new StringBuilder();
        apply(root, data, b);
        return b.toString();
    }

    private void apply(Part p, Node ctx, StringBuilder out) {
        for (Part c : p.body) {
            if (c.tag == null) out.append(c.text);
            else if (c.kind.equals("for-each")) { for (Node n : nodes(c.arg, ctx)) apply(c, n, out); }
            else if (c.kind.equals("for-each-group")) {
                String[] a = c.arg.split(";", 2);
                Set<String> seen = new HashSet<>();
                for (Node n : nodes(a[0], ctx)) if (seen.add(a.length > 1 ? value(a[1].trim(), n) : "")) apply(c, n, out);
            }
            else if (c.kind.equals("if")) { if (test(c.arg, ctx)) apply(c, ctx, out); }
            else if (isValue(c)) out.append(value(c.tag, ctx));
        }
    }

    /** The path from the context; a bare name not found there is looked for among all descendants. */
    List<Node> nodes(String path, Node ctx) {
        List<Node> l = new ArrayList<>();
        try {
            NodeList nl = (NodeList) xp.evaluate(path, ctx, XPathConstants.NODESET);
            if (nl.getLength() == 0 && path.matches("[\\w.-]+")) nl = (NodeList) xp.evaluate(".//" + path, ctx, XPathConstants.NODESET);
            for (int k = 0; k < nl.getLength(); k++) l.add(nl.item(k));
        } catch (XPathExpressionException e) { }
        return l;
    }

    String value(String expr, Node ctx) {
        List<Node> l = nodes(expr, ctx);
        if (!l.isEmpty()) return l.get(0).getTextContent();
        try { return xp.evaluate(expr, ctx); } catch (XPathExpressionException e) { return ""; }
    }

    private boolean test(String expr, Node ctx) {
        try { return (Boolean) xp.evaluate(expr, ctx, XPathConstants.BOOLEAN); } catch (XPathExpressionException e) { return false; }
    }
}
