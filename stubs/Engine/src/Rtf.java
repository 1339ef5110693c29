// Stand-in for the report engine (jars in TB_HOME\jlib): reads an RTF template as plain text.
// Paragraphs, rows, header and footer end lines, table cells are separated by a tab, and a text
// form field gives its tag text (help or status text holding "<?...?>") in place of the text it
// displays; a tag <?ref:NAME?> stands for the tag kept base64-encoded in the document variable
// NAME. A row that starts blocks (for-each, if) and ends them in its last cell is part of them, so
// a for-each over a row gives one row per data row.
import java.nio.charset.StandardCharsets;
import java.util.*;
import java.util.regex.*;

class Rtf {
    private static final Set<String> SKIP = new HashSet<>(Arrays.asList("fonttbl", "colortbl", "stylesheet",
        "info", "pict", "listtable", "listoverridetable", "rsidtbl", "generator", "xmlnstbl", "themedata",
        "colorschememapping", "latentstyles", "datastore", "nonshppict", "nonesttables", "object", "mmathPr"));
    private static final Pattern DOCVAR = Pattern.compile("\\\\\\*\\\\docvar\\s*\\{((?:[^{}\\\\]|\\\\.)*)\\}\\{((?:[^{}\\\\]|\\\\.)*)\\}");
    private static final Pattern TAGTEXT = Pattern.compile("\\\\ff(?:helptext|stattext)\\s?((?:[^{}\\\\]|\\\\.)*)");
    private static final Pattern REF = Pattern.compile("<\\?ref:([\\w.-]+)\\?>");
    private static final char ROW = '\u001e';
    private static final Pattern BLOCKROW = Pattern.compile("(?<![^\n" + ROW + "])((?:<\\?(?:for-each|if)[^?]*\\?>)+[^\n" + ROW + "]*?)((?:<\\?end [^?]*\\?>)+)\t?" + ROW);
    private final String s;
    private final Map<String, String> vars = new HashMap<>();
    private final Map<String, String> shown = new HashMap<>();
    private Map<String, StringBuilder> stories;
    private int i;

    private Rtf(String s) {
        this.s = s;
        Matcher v = DOCVAR.matcher(s);
        while (v.find()) {
            try { vars.put(text(v.group(1)), new String(Base64.getDecoder().decode(text(v.group(2)).trim()), StandardCharsets.UTF_8)); }
            catch (IllegalArgumentException e) { }
        }
    }

    static String text(String rtf) {
        StringBuilder b = new StringBuilder();
        new Rtf(rtf).content(b);
        return rows(b.toString());
    }

    /** The texts of the body, header and footer apart (keys "body", "header", "footer"); shown gets the text each field shows, by its tag. */
    static Map<String, String> stories(String rtf, Map<String, String> shown) {
        Rtf r = new Rtf(rtf);
        r.stories = new LinkedHashMap<>();
        StringBuilder b = new StringBuilder();
        r.content(b);
        Map<String, String> m = new LinkedHashMap<>();
        r.stories.forEach((k, v) -> m.put(k, rows(v.toString())));
        m.put("body", rows(b.toString()));
        shown.putAll(r.shown);
        return m;
    }

    /** A row that starts blocks (for-each, if) and ends them in its last cell is part of them: its end goes inside as many. */
    private static String rows(String t) {
        Matcher m = BLOCKROW.matcher(t);
        StringBuffer b = new StringBuffer();
        while (m.find()) {
            int starts = m.group(1).replaceAll("^((?:<\\?(?:for-each|if)[^?]*\\?>)+).*", "$1").split("<\\?").length - 1;
            String[] ends = m.group(2).split("(?=<\\?)");
            int keep = Math.max(0, ends.length - starts);
            m.appendReplacement(b, Matcher.quoteReplacement(m.group(1) + String.join("", Arrays.copyOf(ends, keep)) + ROW
                + String.join("", Arrays.copyOfRange(ends, keep, ends.length))));
        }
        return m.appendTail(b).toString().replace(ROW, '\n').replace("\t\n", "\n");
    }

    private void content(StringBuilder out) {
        while (i < s.length()) {
            char c = s.charAt(i);
            if (c == '}') { i++; return; }
            if (c == '{') { i++; group(out); continue; }
            if (c == '\\') { control(out); continue; }
            if (c != '\r' && c != '\n') out.append(c);
            i++;
        }
    }

    private void group(StringBuilder out) {
        Matcher m = Pattern.compile("\\\\(\\*|[a-zA-Z]+)").matcher(s).region(i, s.length());
        String word = m.lookingAt() ? m.group(1) : "";
        if (word.equals("*") || SKIP.contains(word)) { i = end(i); return; }
        if (word.matches("(header|footer)[lrf]?")) {
            StringBuilder story = stories == null ? out : stories.computeIfAbsent(word.substring(0, 6), k -> new StringBuilder());
            content(story);
            story.append('\n');
            return;
        }
        if (!word.equals("field")) { content(out); return; }
        int e = end(i);
        String raw = s.substring(i, e - 1);
        i = e;
        int inst = raw.indexOf("{\\*\\fldinst"), rslt = raw.indexOf("{\\fldrslt");
        if (inst >= 0) {
            Matcher t = TAGTEXT.matcher(raw.substring(inst, end(raw, inst + 1)));
            while (t.find()) {
                String tag = text(t.group(1));
                if (!tag.contains("<?")) continue;
                Matcher r = REF.matcher(tag.trim());
                if (r.matches() && vars.containsKey(r.group(1))) tag = vars.get(r.group(1));
                if (rslt >= 0) shown.put(tag, text(raw.substring(rslt + 1, end(raw, rslt + 1) - 1)));
                out.append(tag);
                return;
            }
        }
        if (rslt >= 0) out.append(text(raw.substring(rslt + 1, end(raw, rslt + 1) - 1)));
    }

    /** Index just past the '}' closing the group whose content starts at from. */
    private int end(int from) { return end(s, from); }

    private static int end(String s, int from) {
        int depth = 1, j = from;
        while (j < s.length() && depth > 0) {
            char c = s.charAt(j++);
            if (c == '\\') j++;
            else if (c == '{') depth++;
            else if (c == '}') depth--;
        }
        return j;
    }

    private void control(StringBuilder out) {
        i++;
        if (i >= s.length()) return;
        char c = s.charAt(i);
        if (!Character.isLetter(c)) {
            i++;
            if (c == '\'' && i + 2 <= s.length()) {
                out.append((char) Integer.parseInt(s.substring(i, i + 2), 16));
                i += 2;
            } else if (c == '{' || c == '}' || c == '\\') out.append(c);
            else if (c == '~') out.append(' ');
            else if (c == '_') out.append('-');
            else if (c == '\n' || c == '\r') out.append('\n');
            return;
        }
        int st = i;
        while (i < s.length() && Character.isLetter(s.charAt(i))) i++;
        String word = s.substring(st, i);
        int ns = i;
        if (i < s.length() && s.charAt(i) == '-') i++;
        while (i < s.length() && Character.isDigit(s.charAt(i))) i++;
        String num = s.substring(ns, i);
        if (i < s.length() && s.charAt(i) == ' ') i++;
        switch (word) {
            case "par": case "line": case "sect": case "page": out.append('\n'); break;
            case "row": out.append(ROW); break;
            case "cell": case "nestcell": case "tab": out.append('\t'); break;
            case "u":
                out.append((char) (Integer.parseInt(num) & 0xFFFF));
                if (i < s.length() && s.charAt(i) == '\\' && i + 1 < s.length() && s.charAt(i + 1) == '\'') i += 4;
                else if (i < s.length() && s.charAt(i) != '\\' && s.charAt(i) != '{' && s.charAt(i) != '}') i++;
                break;
            default: break;
        }
    }
}
