// Stand-in for the report engine's chart renderer (TB_HOME\jlib\DORMELIN.jar, started by DormeLin
// ChartImage with chartimg_param.xml): draws the chart that chart.xml describes over the data as a
// PNG of the asked width and height (out, in the tmp folder). A plain reading of the chart XML:
// the row node and dimension from its group/count expressions, the first measure's expression
// (its first data cell's value-of: per row, or per group of the dimension's value with
// current-group() standing for the group's rows), the graph type (bar, line, pie; gauge for type
// "gauge") and the title. Errors go to the log.
import java.awt.*;
import java.awt.image.BufferedImage;
import java.util.*;
import java.util.List;
import java.util.regex.*;
import javax.imageio.ImageIO;
import javax.xml.xpath.*;
import org.w3c.dom.Node;

public class Chart {
    public static void main(String[] args) throws Exception {
        System.setProperty("java.awt.headless", "true");
        Param p = new Param(args[0]);
        try {
            draw(p);
        } catch (Exception e) {
            p.log("Engine error: " + e);
        }
    }

    static String find(String s, String re, String dflt) {
        Matcher m = Pattern.compile(re).matcher(s);
        return m.find() ? m.group(1) : dflt;
    }

    static void draw(Param p) throws Exception {
        String xml = Param.read(p.file("template"));
        String node = find(xml, "(?:count|group)\\(\\.//([\\w.-]+)", "");
        String dim = find(xml, "group\\(\\.//[\\w.-]+\\s*,\\s*'([\\w.-]+)'", "");
        String measure = find(xml, "<Cell>\\s*<xsl:value-of select=\"([^\"]+)\"", "");
        String graph = find(xml, "graphType=\\s*\"(\\w+)\"", "BAR");
        String title = find(xml, "<Title text=\"([^\"]*)\"", "");
        Tags t = new Tags("");
        LinkedHashMap<String, Double> values = new LinkedHashMap<>();
        XPath xp = XPathFactory.newInstance().newXPath();
        String[] group = { "" };
        xp.setXPathVariableResolver(q -> group[0]);
        int k = 0;
        for (Node n : node.isEmpty() ? new ArrayList<Node>() : t.nodes(".//" + node, p.data())) {
            String label = dim.isEmpty() ? String.valueOf(++k) : t.value(dim, n);
            if (values.containsKey(label) && !dim.isEmpty()) continue;
            group[0] = label;
            String expr = measure.replace("current-group()", dim.isEmpty() ? "." : "(//" + node + "[" + dim + "=$g])");
            double v = measure.isEmpty() ? 1 : (Double) xp.evaluate(expr, n, XPathConstants.NUMBER);
            values.merge(label, Double.isNaN(v) ? 0 : v, Double::sum);
        }
        int w = (int) Double.parseDouble(p.get("width").isEmpty() ? "288" : p.get("width"));
        int h = (int) Double.parseDouble(p.get("height").isEmpty() ? "216" : p.get("height"));
        BufferedImage img = new BufferedImage(w, h, BufferedImage.TYPE_INT_RGB);
        Graphics2D g = img.createGraphics();
        g.setRenderingHint(RenderingHints.KEY_ANTIALIASING, RenderingHints.VALUE_ANTIALIAS_ON);
        g.setColor(Color.WHITE);
        g.fillRect(0, 0, w, h);
        g.setColor(Color.BLACK);
        g.setFont(new Font(Font.SANS_SERIF, Font.PLAIN, 10));
        g.drawString(title, (w - g.getFontMetrics().stringWidth(title)) / 2, 14);
        List<String> labels = new ArrayList<>(values.keySet());
        double max = values.values().stream().mapToDouble(Math::abs).max().orElse(1);
        if (max == 0) max = 1;
        int left = 30, top = 22, bottom = h - 20, right = w - 10;
        Color[] pal = { new Color(0x33, 0x66, 0xcc), new Color(0xdc, 0x39, 0x12), new Color(0xff, 0x99, 0x00), new Color(0x10, 0x96, 0x18), new Color(0x99, 0x00, 0x99) };
        if (p.get("type").equals("gauge")) {
            double v = values.values().stream().mapToDouble(Double::doubleValue).sum();
            int r = Math.min(w, h) / 2 - 20, cx = w / 2, cy = h - 20;
            g.drawArc(cx - r, cy - r, 2 * r, 2 * r, 0, 180);
            double a = Math.PI * (1 - Math.min(1, v / (Math.pow(10, Math.ceil(Math.log10(Math.max(1, v)))))));
            g.setColor(pal[1]);
            g.drawLine(cx, cy, cx + (int) (r * Math.cos(a)), cy - (int) (r * Math.sin(a)));
            g.drawString(String.valueOf(v), cx - 10, cy + 14);
        } else if (graph.contains("PIE") || graph.contains("RING")) {
            double sum = values.values().stream().mapToDouble(Math::abs).sum(), at = 0;
            int d = Math.min(right - left, bottom - top);
            for (int i = 0; i < labels.size(); i++) {
                double part = sum == 0 ? 0 : 360 * Math.abs(values.get(labels.get(i))) / sum;
                g.setColor(pal[i % pal.length]);
                g.fillArc(left, top, d, d, (int) at, (int) Math.ceil(part));
                g.drawString(labels.get(i), left + d + 8, top + 12 * (i + 1));
                at += part;
            }
        } else {
            g.drawLine(left, top, left, bottom);
            g.drawLine(left, bottom, right, bottom);
            int n = Math.max(1, labels.size()), slot = (right - left) / n;
            int px = -1, py = -1;
            for (int i = 0; i < labels.size(); i++) {
                int bh = (int) ((bottom - top) * Math.abs(values.get(labels.get(i))) / max), x = left + i * slot;
                g.setColor(pal[0]);
                if (graph.contains("LINE")) {
                    int cx = x + slot / 2, cy = bottom - bh;
                    if (px >= 0) g.drawLine(px, py, cx, cy);
                    g.fillOval(cx - 2, cy - 2, 5, 5);
                    px = cx;
                    py = cy;
                } else {
                    g.fillRect(x + slot / 6, bottom - bh, Math.max(1, slot * 2 / 3), bh);
                }
                g.setColor(Color.BLACK);
                g.drawString(labels.get(i), x + 2, bottom + 12);
            }
        }
        g.dispose();
        ImageIO.write(img, "png", p.file("out"));
    }
}
