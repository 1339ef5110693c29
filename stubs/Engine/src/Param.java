// Stand-in for the report engine (jars in TB_HOME\jlib): reads the parameter file the add-ins
// write (tb_param.xml, preview_param.xml, chartimg_param.xml) and writes the engine's log.
import java.io.*;
import java.nio.charset.StandardCharsets;
import java.nio.file.*;
import javax.xml.parsers.DocumentBuilderFactory;
import org.w3c.dom.*;

class Param {
    private final Element root;

    Param(String file) throws Exception {
        root = DocumentBuilderFactory.newInstance().newDocumentBuilder().parse(new File(file)).getDocumentElement();
    }

    String root() { return root.getTagName(); }

    /** Text of the child element, "" when absent; Windows "\" separators read as "/". */
    String get(String name) {
        NodeList l = root.getElementsByTagName(name);
        return l.getLength() == 0 ? "" : l.item(0).getTextContent().trim().replace('\\', '/');
    }

    /** A path element; a relative one lies in the tmp folder. */
    File file(String name) {
        File f = new File(get(name));
        return f.isAbsolute() ? f : new File(get("tmppath"), get(name));
    }

    /** The engine's log: any text in it tells the add-in that the run failed or what was found. */
    void log(String line) {
        try {
            File f = new File(get("tmppath"), "log/XDOPreview.log");
            f.getParentFile().mkdirs();
            Files.write(f.toPath(), (line + System.lineSeparator()).getBytes(StandardCharsets.UTF_8),
                StandardOpenOption.CREATE, StandardOpenOption.APPEND);
        } catch (IOException e) {
            System.err.println(line);
        }
    }

    static String read(File f) throws IOException {
        return new String(Files.readAllBytes(f.toPath()), StandardCharsets.ISO_8859_1);
    }

    /** The data document; an empty one when no data file was given. */
    Document data() throws Exception {
        DocumentBuilderFactory f = DocumentBuilderFactory.newInstance();
        if (get("data").isEmpty() || !file("data").exists()) return f.newDocumentBuilder().newDocument();
        return f.newDocumentBuilder().parse(file("data"));
    }
}
