// Stand-in for the report engine (jars in TB_HOME\jlib): reads an RTF template as plain text.
// Paragraphs and rows end lines, table cells end with a tab, and a text form field gives its tag
// text (help or status text holding "<?...?>") in place of the text it displays; a tag
// <?ref:NAME?> stands for the tag kept in the document variable NAME.
import java.util.*;
import java.util.regex.*;

class Rtf {
    private static final Set<String> SKIP = new HashSet<>(Arrays.asList("fonttbl", "colortbl", "stylesheet",
        "info", "pict", "listtable", "listoverridetable", "rsidtbl", "generator", "xmlnstbl", "themedata",
        "colorschememapping", "latentstyles", "datastore", "nonshppict", "nonesttables", "object", "mmathPr"));
    private static final Pattern DOCVAR = Pattern.compile("\\\\\\*\\\\docvar\\s*\\{((?:[^{}\\\\]|\\\\.)*)\\}\\{((?:[^{}\\\\]|\\\\.)*)\\}");
    private static final Pattern TAGTEXT = Pattern.compile("\\\\ff(?:helptext|stattext)\\s?((?:[^{}\\\\]|\\\\.)*)");
    private final String s;
    private int i;

    private Rtf(String s) { this.s = s; }

    static String text(String rtf) {
        StringBuilder b = new StringBuilder();
        new Rtf(rtf).content(b);
        String t = b.toString().replace("\t\n", "\n");
        Matcher v = DOCVAR.matcher(rtf);
        while (v.find()) t = t.replace("<?ref:" + text(v.group(1)) + "?>", text(v.group(2)));
        return t;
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
        if (!word.equals("field")) { content(out); return; }
        int e = end(i);
        String raw = s.substring(i, e - 1);
        i = e;
        int inst = raw.indexOf("{\\*\\fldinst"), rslt = raw.indexOf("{\\fldrslt");
        if (inst >= 0) {
            Matcher t = TAGTEXT.matcher(raw.substring(inst, end(raw, inst + 1)));
            while (t.find()) {
                String tag = text(t.group(1));
                if (tag.contains("<?")) { out.append(tag); return; }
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
            case "par": case "line": case "row": case "sect": case "page": out.append('\n'); break;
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
