// Stand-in renderer (outside code): a plain block and table layout of the DOM in HtmlDom.cs and its GDI+ painter.
// Blocks stack; inline content of a block is one wrapped text run; tables follow their colgroup (widths in % or px),
// colSpan/rowSpan and cellpadding/cellspacing/border; cell content is aligned with align/valign. Styles come from the
// inline style, the usual presentational attributes and simple CSS rules (tag, .class, tag.class, #id) of the page's
// <style> and linked style sheets. Hit-testing gives the deepest element under a point.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using HtmlAgilityPack;
using mshtml;

namespace ReportBrowser
{
    public class BorderSide
    {
        public int Width;
        public Color Color = Color.Black;
        public DashStyle Dash = DashStyle.Solid;
    }

    public class ComputedStyle
    {
        public string FontFamily = "Arial";
        public float FontSize = 10f;
        public bool Bold, Italic, Underline, Strike;
        public Color Color = Color.Black;
        public Color Background = Color.Empty;
        public string TextAlign = "left";
        public string VerticalAlign;
        public BorderSide Top, Right, Bottom, Left;
        public string Width, Height;

        public ComputedStyle Inherit()
        {
            return new ComputedStyle { FontFamily = FontFamily, FontSize = FontSize, Bold = Bold, Italic = Italic, Underline = Underline, Strike = Strike, Color = Color, TextAlign = TextAlign };
        }

        public Font Font
        {
            get
            {
                FontStyle fs = (Bold ? FontStyle.Bold : 0) | (Italic ? FontStyle.Italic : 0) | (Underline ? FontStyle.Underline : 0) | (Strike ? FontStyle.Strikeout : 0);
                // Only the first family in the list is used, while a browser tries the later
                // families of a font-family list in turn when the first font is missing.
                string family = FontFamily.Split(',')[0].Trim().Trim('\'', '"');
                return new Font(family, Math.Max(1f, FontSize), fs, GraphicsUnit.Point);
            }
        }
    }

    public class Layout
    {
        private class TextRun
        {
            public Rectangle Box;
            public string Text;
            public ComputedStyle Style;
        }

        private class CssRule
        {
            public string Tag, Class, Id;
            public List<KeyValuePair<string, string>> Decls;
        }

        private static readonly HashSet<string> Inline = new HashSet<string> { "span", "font", "b", "i", "u", "s", "strike", "strong", "em", "a", "br", "small", "big", "sub", "sup", "label", "nobr" };
        private static readonly HashSet<string> Hidden = new HashSet<string> { "head", "script", "style", "title", "link", "meta" };
        private static readonly float[] FontSizes = { 7.5f, 7.5f, 10f, 12f, 13.5f, 18f, 24f, 36f };

        private readonly HTMLDocument doc;
        private readonly List<TextRun> runs = new List<TextRun>();
        private readonly Dictionary<HtmlNode, ComputedStyle> styles = new Dictionary<HtmlNode, ComputedStyle>();
        private readonly Dictionary<string, Image> images = new Dictionary<string, Image>();
        private List<CssRule> rules;
        private readonly Graphics measure = Graphics.FromImage(new Bitmap(1, 1));
        private bool dirty = true;
        private bool measuring;

        public int ViewWidth = 600;
        public int Height { get; private set; }
        public bool Editing;

        public Layout(HTMLDocument doc)
        {
            this.doc = doc;
            doc.Layout = this;
        }

        public void Invalidate() { dirty = true; }

        public void Ensure()
        {
            if (!dirty) return;
            dirty = false;
            runs.Clear();
            styles.Clear();
            if (rules == null) rules = LoadRules();
            HTMLElement body = doc.body as HTMLElement;
            if (body == null) { Height = 0; return; }
            Height = LayoutBlock(body.Node, 8, 8, Math.Max(50, ViewWidth - 16), StyleOf(body.Node)) + 16;
            body.Box = new Rectangle(0, 0, ViewWidth, Height);
        }

        #region styles

        private List<CssRule> LoadRules()
        {
            List<CssRule> list = new List<CssRule>();
            foreach (HtmlNode n in doc.Source.DocumentNode.Descendants())
            {
                string css = null;
                if (n.Name == "style")
                    css = n.InnerText;
                else if (n.Name == "link" && (n.GetAttributeValue("rel", "") ?? "").ToLowerInvariant() == "stylesheet")
                {
                    string file = HTMLDocument.LocalPath(doc.ResolveUrl(n.GetAttributeValue("href", "")));
                    if (file != null && File.Exists(file)) css = File.ReadAllText(file);
                }
                if (css != null) ParseRules(css, list);
            }
            return list;
        }

        private static void ParseRules(string css, List<CssRule> into)
        {
            css = Regex.Replace(css, @"/\*.*?\*/", "", RegexOptions.Singleline);
            foreach (Match m in Regex.Matches(css, @"([^{}]+)\{([^}]*)\}"))
            {
                var decls = HTMLStyle.Parse(m.Groups[2].Value);
                foreach (string sel in m.Groups[1].Value.Split(','))
                {
                    Match s = Regex.Match(sel.Trim(), @"^([A-Za-z0-9]*)(?:\.([\w-]+))?(?:#([\w-]+))?$");
                    if (!s.Success) continue;
                    into.Add(new CssRule { Tag = s.Groups[1].Value.ToLowerInvariant(), Class = s.Groups[2].Value, Id = s.Groups[3].Value, Decls = decls });
                }
            }
        }

        private ComputedStyle StyleOf(HtmlNode n)
        {
            if (styles.TryGetValue(n, out ComputedStyle cs)) return cs;
            ComputedStyle parent = n.ParentNode != null && n.ParentNode.NodeType == HtmlNodeType.Element ? StyleOf(n.ParentNode) : new ComputedStyle();
            cs = parent.Inherit();
            switch (n.Name)
            {
                case "b": case "strong": case "th": cs.Bold = true; break;
                case "i": case "em": cs.Italic = true; break;
                case "u": cs.Underline = true; break;
                case "s": case "strike": cs.Strike = true; break;
                case "h1": cs.FontSize = 24; cs.Bold = true; break;
                case "h2": cs.FontSize = 18; cs.Bold = true; break;
                case "h3": cs.FontSize = 14; cs.Bold = true; break;
                case "font":
                    string face = n.GetAttributeValue("face", null);
                    if (face != null) cs.FontFamily = face;
                    string color = n.GetAttributeValue("color", null);
                    if (color != null) cs.Color = ParseColor(color, cs.Color);
                    if (int.TryParse(n.GetAttributeValue("size", ""), out int sz)) cs.FontSize = FontSizes[Math.Max(1, Math.Min(7, sz))];
                    break;
            }
            string align = n.GetAttributeValue("align", null);
            if (align != null && n.Name != "img" && n.Name != "table") cs.TextAlign = align.ToLowerInvariant();
            cs.VerticalAlign = n.GetAttributeValue("valign", null);
            string bg = n.GetAttributeValue("bgcolor", null);
            if (bg != null) cs.Background = ParseColor(bg, Color.Empty);
            cs.Width = n.GetAttributeValue("width", null);
            cs.Height = n.GetAttributeValue("height", null);
            if (n.Name == "td" || n.Name == "th")
            {
                HtmlNode table = n.Ancestors("table").FirstOrDefault();
                if (table != null && int.TryParse(table.GetAttributeValue("border", "0"), out int b) && b > 0)
                    cs.Top = cs.Right = cs.Bottom = cs.Left = new BorderSide { Width = 1, Color = Color.Gray };
            }
            else if (n.Name == "table" && int.TryParse(n.GetAttributeValue("border", "0"), out int tb) && tb > 0)
                cs.Top = cs.Right = cs.Bottom = cs.Left = new BorderSide { Width = tb, Color = Color.Gray };

            string cls = n.GetAttributeValue("class", "") ?? "";
            string id = n.GetAttributeValue("id", "") ?? "";
            foreach (CssRule r in rules ?? new List<CssRule>())
            {
                // Matching rules are applied in the order they appear in the page's style sheets,
                // whatever their specificity, so a later tag rule overrides an earlier class or id
                // rule; in a browser the more specific selector wins.
                if ((r.Tag == "" || r.Tag == n.Name) && (r.Class == "" || cls.Split(' ').Contains(r.Class)) && (r.Id == "" || r.Id == id)
                    && (r.Tag != "" || r.Class != "" || r.Id != ""))
                    Apply(cs, parent, r.Decls);
            }
            Apply(cs, parent, HTMLStyle.Parse(HtmlEntity.DeEntitize(n.GetAttributeValue("style", "") ?? "")));
            styles[n] = cs;
            return cs;
        }

        /// <summary>
        /// Only colour, background colour, font, text-align, vertical-align, width, height and
        /// border declarations take effect; margin, padding, display and all other properties are
        /// ignored, whereas a browser applies them.
        /// </summary>
        private static void Apply(ComputedStyle cs, ComputedStyle parent, List<KeyValuePair<string, string>> decls)
        {
            foreach (var d in decls)
            {
                string v = d.Value.Trim();
                string lv = v.ToLowerInvariant();
                switch (d.Key)
                {
                    case "color": cs.Color = ParseColor(v, cs.Color); break;
                    // Only the first word of a background value is read as a colour, so
                    // "url(x.png) white" leaves the background unchanged, unlike a browser, which
                    // finds the colour anywhere in the shorthand.
                    case "background-color": case "background": cs.Background = ParseColor(v.Split(' ')[0], cs.Background); break;
                    case "font-family": cs.FontFamily = v; break;
                    case "font-size": cs.FontSize = ParseFontSize(lv, parent.FontSize); break;
                    case "font-weight": cs.Bold = lv == "bold" || lv == "bolder" || (int.TryParse(lv, out int w) && w >= 600); break;
                    case "font-style": cs.Italic = lv == "italic" || lv == "oblique"; break;
                    case "text-decoration": cs.Underline = lv.Contains("underline"); cs.Strike = lv.Contains("line-through"); break;
                    case "text-align": cs.TextAlign = lv; break;
                    case "vertical-align": cs.VerticalAlign = lv; break;
                    case "width": cs.Width = lv; break;
                    case "height": cs.Height = lv; break;
                    case "border": cs.Top = cs.Right = cs.Bottom = cs.Left = ParseBorder(lv); break;
                    case "border-top": cs.Top = ParseBorder(lv); break;
                    case "border-right": cs.Right = ParseBorder(lv); break;
                    case "border-bottom": cs.Bottom = ParseBorder(lv); break;
                    case "border-left": cs.Left = ParseBorder(lv); break;
                }
            }
        }

        public static Color ParseColor(string v, Color fallback)
        {
            if (string.IsNullOrEmpty(v)) return fallback;
            v = v.Trim();
            // Only rgb() with integer channels is read here; rgba(), hsl() and percentage channels
            // go to ColorTranslator, which does not read them, though a browser accepts them.
            Match rgb = Regex.Match(v, @"rgb\(\s*(\d+)\s*,\s*(\d+)\s*,\s*(\d+)\s*\)", RegexOptions.IgnoreCase);
            if (rgb.Success)
                return Color.FromArgb(int.Parse(rgb.Groups[1].Value), int.Parse(rgb.Groups[2].Value), int.Parse(rgb.Groups[3].Value));
            if (Regex.IsMatch(v, "^[0-9a-fA-F]{6}$")) v = "#" + v;
            try { Color c = ColorTranslator.FromHtml(v); return c.IsEmpty ? fallback : c; }
            catch (Exception) { return fallback; }
        }

        public static float ParseFontSize(string v, float parent)
        {
            switch (v)
            {
                case "xx-small": return 7.5f;
                case "x-small": return 7.5f;
                case "small": return 10f;
                case "medium": return 12f;
                case "large": return 13.5f;
                case "x-large": return 18f;
                case "xx-large": return 24f;
                case "smaller": return parent / 1.2f;
                case "larger": return parent * 1.2f;
            }
            Match m = Regex.Match(v, @"^([\d.]+)\s*(pt|px|em|%|)$");
            if (!m.Success || !float.TryParse(m.Groups[1].Value, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, out float n))
                return parent;
            switch (m.Groups[2].Value)
            {
                case "px": case "": return n * 0.75f;
                case "em": return parent * n;
                case "%": return parent * n / 100f;
                default: return n;
            }
        }

        /// <summary>"1px solid black", "black medium solid", "none": width, style and colour in any order.</summary>
        public static BorderSide ParseBorder(string v)
        {
            // A border value without a colour stays black, while CSS draws such a border in the
            // element's own text colour.
            BorderSide b = new BorderSide { Width = 3 };
            bool styled = false;
            foreach (string t in v.Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries))
            {
                switch (t)
                {
                    case "none": case "hidden": return null;
                    case "thin": b.Width = 1; break;
                    case "medium": b.Width = 3; break;
                    case "thick": b.Width = 5; break;
                    // double, groove, ridge, inset and outset are all drawn as plain solid lines,
                    // while a browser draws two lines or shaded three-dimensional edges for them.
                    case "solid": case "double": case "groove": case "ridge": case "inset": case "outset": styled = true; break;
                    case "dashed": styled = true; b.Dash = DashStyle.Dash; break;
                    case "dotted": styled = true; b.Dash = DashStyle.Dot; break;
                    default:
                        Match m = Regex.Match(t, @"^([\d.]+)(px|pt|)$");
                        if (m.Success) b.Width = Math.Max(1, (int)Math.Round(double.Parse(m.Groups[1].Value, System.Globalization.CultureInfo.InvariantCulture)));
                        else b.Color = ParseColor(t, b.Color);
                        break;
                }
            }
            return styled ? b : null;
        }

        #endregion

        #region layout

        private HTMLElement El(HtmlNode n) { return doc.WrapElement(n); }

        private void SetBox(HtmlNode n, Rectangle r)
        {
            HTMLElement e = El(n);
            if (e != null) e.Box = r;
        }

        private static int Length(string v, int of, int fallback)
        {
            if (string.IsNullOrEmpty(v)) return fallback;
            Match m = Regex.Match(v.Trim(), @"^([\d.]+)\s*(%|px|pt|)$");
            if (!m.Success) return fallback;
            double n = double.Parse(m.Groups[1].Value, System.Globalization.CultureInfo.InvariantCulture);
            if (m.Groups[2].Value == "%") return (int)(of * n / 100);
            if (m.Groups[2].Value == "pt") return (int)(n * 4 / 3);
            return (int)n;
        }

        /// <summary>Lays out the children of a block at (x, y) in width w; returns the height used.</summary>
        private int LayoutBlock(HtmlNode block, int x, int y, int w, ComputedStyle style)
        {
            int top = y;
            List<HtmlNode> inline = new List<HtmlNode>();
            foreach (HtmlNode c in block.ChildNodes)
            {
                // img is not in the inline set, so each image ends the current text flow and takes
                // a line of its own, whereas a browser places images inline with the surrounding
                // text.
                if (c.NodeType == HtmlNodeType.Text || (c.NodeType == HtmlNodeType.Element && Inline.Contains(c.Name)))
                {
                    inline.Add(c);
                    continue;
                }
                if (c.NodeType != HtmlNodeType.Element || Hidden.Contains(c.Name)) continue;
                y += FlowInline(inline, block, x, y, w, style);
                inline.Clear();
                if (c.Name == "table")
                    y += LayoutTable(c, x, y, w, style);
                else if (c.Name == "img")
                    y += LayoutImage(c, x, y, w, style);
                else
                {
                    ComputedStyle cs = StyleOf(c);
                    int h = LayoutBlock(c, x, y, w, cs);
                    h = Math.Max(h, Length(cs.Height, 0, 0));
                    // Paragraphs and headings get only 6 pixels below them and nothing above,
                    // instead of the default top and bottom margins a browser gives them, which
                    // collapse between neighbours.
                    if (c.Name == "p" || c.Name.StartsWith("h") && c.Name.Length == 2) h += 6;
                    SetBox(c, new Rectangle(x, y, w, h));
                    y += h;
                }
            }
            y += FlowInline(inline, block, x, y, w, style);
            return y - top;
        }

        private int LayoutImage(HtmlNode img, int x, int y, int w, ComputedStyle parent)
        {
            HTMLImg e = (HTMLImg)El(img);
            Image pic = ImageOf(e);
            ComputedStyle cs = StyleOf(img);
            int iw = pic != null ? pic.Width : 16, ih = pic != null ? pic.Height : 16;
            int nw = Length(cs.Width, w, -1), nh = Length(cs.Height, 0, -1);
            if (nw > 0 && nh < 0 && iw > 0) { nh = ih * nw / iw; }
            else if (nh > 0 && nw < 0 && ih > 0) { nw = iw * nh / ih; }
            iw = nw > 0 ? nw : iw;
            ih = nh > 0 ? nh : ih;
            int ix = x;
            if (parent.TextAlign == "center") ix = x + (w - iw) / 2;
            else if (parent.TextAlign == "right") ix = x + w - iw;
            e.Box = new Rectangle(ix, y, iw, ih);
            return ih;
        }

        internal Image ImageOf(HTMLImg e)
        {
            string file = HTMLDocument.LocalPath(e.src);
            if (string.IsNullOrEmpty(file)) return null;
            if (!images.TryGetValue(file, out Image pic))
            {
                try { pic = File.Exists(file) ? Image.FromFile(file) : null; } catch (Exception) { pic = null; }
                images[file] = pic;
            }
            return pic;
        }

        /// <summary>Inline content (text, spans, fonts, br) wraps as one run in the style of its first text.</summary>
        private int FlowInline(List<HtmlNode> nodes, HtmlNode block, int x, int y, int w, ComputedStyle blockStyle)
        {
            if (nodes.Count == 0) return 0;
            System.Text.StringBuilder sb = new System.Text.StringBuilder();
            ComputedStyle first = null;
            List<HtmlNode> elements = new List<HtmlNode>();
            foreach (HtmlNode n in nodes) Collect(n, sb, ref first, elements);
            // White space is collapsed everywhere, including inside pre, where a browser keeps
            // spaces and line breaks as written.
            string text = Regex.Replace(sb.ToString(), "[ \t\r\n]+", " ").Replace(" \n", "\n").Replace("\n ", "\n").Trim(' ');
            if (text.Length == 0 && elements.Count == 0) return 0;
            ComputedStyle style = first ?? blockStyle;
            int h;
            using (Font f = style.Font)
            {
                SizeF size = measure.MeasureString(text.Length == 0 ? " " : text, f, w);
                h = (int)Math.Ceiling(size.Height);
            }
            Rectangle box = new Rectangle(x, y, w, h);
            foreach (HtmlNode e in elements) SetBox(e, box);
            if (!measuring && text.Length > 0)
                runs.Add(new TextRun { Box = box, Text = text, Style = new ComputedStyle { FontFamily = style.FontFamily, FontSize = style.FontSize, Bold = style.Bold, Italic = style.Italic, Underline = style.Underline, Strike = style.Strike, Color = style.Color, TextAlign = blockStyle.TextAlign } });
            return h;
        }

        private void Collect(HtmlNode n, System.Text.StringBuilder sb, ref ComputedStyle first, List<HtmlNode> elements)
        {
            if (n.NodeType == HtmlNodeType.Text)
            {
                string t = HtmlEntity.DeEntitize(n.InnerText).Replace('\u00a0', ' ');
                if (first == null && t.Trim().Length > 0 && n.ParentNode != null) first = StyleOf(n.ParentNode);
                sb.Append(t);
                return;
            }
            if (n.NodeType != HtmlNodeType.Element) return;
            elements.Add(n);
            if (n.Name == "br") { sb.Append('\n'); return; }
            foreach (HtmlNode c in n.ChildNodes) Collect(c, sb, ref first, elements);
        }

        private int LayoutTable(HtmlNode table, int x, int y, int avail, ComputedStyle parent)
        {
            ComputedStyle ts = StyleOf(table);
            int tw = Math.Max(10, Length(ts.Width, avail, avail));
            // Without a cellspacing attribute the spacing is 0, while browsers default to 2 pixels
            // of spacing between table cells.
            int spacing = Length(table.GetAttributeValue("cellspacing", null), 0, 0);
            int pad = Length(table.GetAttributeValue("cellpadding", null), 0, 2);
            string talign = (table.GetAttributeValue("align", "") ?? "").ToLowerInvariant();
            if (talign == "center") x += (avail - tw) / 2; else if (talign == "right") x += avail - tw;

            List<HtmlNode> rows = HTMLTable.RowNodes(table);
            // grid placement, as the cell matrix of the editor
            var place = new Dictionary<HtmlNode, Point>();
            var taken = new HashSet<Point>();
            int ncols = 0;
            for (int r = 0; r < rows.Count; r++)
            {
                int c = 0;
                foreach (HtmlNode cell in rows[r].ChildNodes.Where(n => n.Name == "td" || n.Name == "th"))
                {
                    while (taken.Contains(new Point(c, r))) c++;
                    HTMLTableCell tc = (HTMLTableCell)El(cell);
                    place[cell] = new Point(c, r);
                    for (int i = 0; i < tc.colSpan; i++)
                        for (int j = 0; j < tc.rowSpan; j++)
                            taken.Add(new Point(c + i, r + j));
                    c += tc.colSpan;
                    ncols = Math.Max(ncols, c);
                }
            }
            List<HtmlNode> cols = new List<HtmlNode>();
            List<HtmlNode> groups = table.ChildNodes.Where(n => n.Name == "colgroup" || n.Name == "col").ToList();
            foreach (HtmlNode g in groups)
            {
                if (g.Name == "col") cols.Add(g);
                else cols.AddRange(g.ChildNodes.Where(n => n.Name == "col"));
            }
            ncols = Math.Max(ncols, cols.Count);
            if (ncols == 0) ncols = 1;
            int inner = tw - spacing * (ncols + 1);
            int[] cw = new int[ncols];
            int fixedSum = 0, free = 0;
            for (int i = 0; i < ncols; i++)
            {
                string wv = i < cols.Count ? cols[i].GetAttributeValue("width", null) : null;
                cw[i] = Length(wv, inner, -1);
                if (cw[i] < 0) free++; else fixedSum += cw[i];
            }
            for (int i = 0; i < ncols; i++)
                if (cw[i] < 0) cw[i] = Math.Max(4, (inner - fixedSum) / free);
            int[] cx = new int[ncols + 1];
            cx[0] = x + spacing;
            for (int i = 0; i < ncols; i++) cx[i + 1] = cx[i] + cw[i] + spacing;

            // row heights from content
            int[] rh = new int[rows.Count];
            var contentH = new Dictionary<HtmlNode, int>();
            bool was = measuring;
            measuring = true;
            foreach (var kv in place)
            {
                HTMLTableCell tc = (HTMLTableCell)El(kv.Key);
                int last = Math.Min(ncols, kv.Value.X + tc.colSpan);
                int width = cx[last] - spacing - cx[kv.Value.X] - 2 * pad;
                ComputedStyle cs = StyleOf(kv.Key);
                int h = LayoutBlock(kv.Key, 0, 0, Math.Max(4, width), cs);
                contentH[kv.Key] = h;
                int need = Math.Max(h + 2 * pad, Math.Max(Length(cs.Height, 0, 0), 18));
                if (tc.rowSpan == 1) rh[kv.Value.Y] = Math.Max(rh[kv.Value.Y], need);
            }
            foreach (var kv in place)
            {
                HTMLTableCell tc = (HTMLTableCell)El(kv.Key);
                if (tc.rowSpan == 1) continue;
                int lastRow = Math.Min(rows.Count, kv.Value.Y + tc.rowSpan) - 1;
                int have = 0;
                for (int r = kv.Value.Y; r <= lastRow; r++) have += rh[r] + (r > kv.Value.Y ? spacing : 0);
                int need = contentH[kv.Key] + 2 * pad;
                if (need > have) rh[lastRow] += need - have;
            }
            measuring = was;
            int[] ry = new int[rows.Count + 1];
            ry[0] = y + spacing;
            for (int r = 0; r < rows.Count; r++) ry[r + 1] = ry[r] + rh[r] + spacing;
            int th = ry[rows.Count] - y;

            SetBox(table, new Rectangle(x, y, tw, th));
            for (int r = 0; r < rows.Count; r++) SetBox(rows[r], new Rectangle(x, ry[r], tw, rh[r]));
            foreach (HtmlNode sec in table.ChildNodes.Where(n => n.Name == "tbody" || n.Name == "thead" || n.Name == "tfoot"))
            {
                List<int> idx = sec.ChildNodes.Where(n => n.Name == "tr").Select(n => rows.IndexOf(n)).ToList();
                if (idx.Count > 0) SetBox(sec, new Rectangle(x, ry[idx.Min()], tw, ry[idx.Max() + 1] - spacing - ry[idx.Min()]));
            }
            for (int i = 0; i < cols.Count && i < ncols; i++) SetBox(cols[i], new Rectangle(cx[i], y, cw[i], th));
            foreach (HtmlNode g in groups.Where(n => n.Name == "colgroup"))
                SetBox(g, new Rectangle(x, y, tw, th));

            foreach (var kv in place)
            {
                HTMLTableCell tc = (HTMLTableCell)El(kv.Key);
                int lastCol = Math.Min(ncols, kv.Value.X + tc.colSpan);
                int lastRow = Math.Min(rows.Count, kv.Value.Y + tc.rowSpan);
                Rectangle box = new Rectangle(cx[kv.Value.X], ry[kv.Value.Y], cx[lastCol] - spacing - cx[kv.Value.X], ry[lastRow] - spacing - ry[kv.Value.Y]);
                tc.Box = box;
                ComputedStyle cs = StyleOf(kv.Key);
                string va = (cs.VerticalAlign ?? StyleOf(kv.Key.ParentNode).VerticalAlign ?? "middle").ToLowerInvariant();
                int free_h = box.Height - 2 * pad - contentH[kv.Key];
                int dy = va == "top" ? 0 : va == "bottom" ? free_h : free_h / 2;
                LayoutBlock(kv.Key, box.X + pad, box.Y + pad + Math.Max(0, dy), Math.Max(4, box.Width - 2 * pad), cs);
            }
            return th;
        }

        #endregion

        #region painting and hit-testing

        public void Paint(Graphics g, int scrollTop)
        {
            Ensure();
            g.Clear(Color.White);
            g.TranslateTransform(0, -scrollTop);
            HTMLElement body = doc.body as HTMLElement;
            if (body != null) PaintBoxes(g, body.Node);
            foreach (TextRun r in runs)
            {
                using (Font f = r.Style.Font)
                using (Brush b = new SolidBrush(r.Style.Color))
                using (StringFormat sf = new StringFormat())
                {
                    sf.Alignment = r.Style.TextAlign == "center" ? StringAlignment.Center : r.Style.TextAlign == "right" ? StringAlignment.Far : StringAlignment.Near;
                    g.DrawString(r.Text, f, b, new RectangleF(r.Box.X, r.Box.Y, r.Box.Width + 1, r.Box.Height + 1), sf);
                }
            }
            g.ResetTransform();
        }

        private void PaintBoxes(Graphics g, HtmlNode n)
        {
            HTMLElement e = El(n);
            if (e == null || Hidden.Contains(n.Name)) return;
            ComputedStyle cs = StyleOf(n);
            Rectangle r = e.Box;
            if (!r.IsEmpty && !cs.Background.IsEmpty && cs.Background.A > 0)
                using (Brush b = new SolidBrush(cs.Background)) g.FillRectangle(b, r);
            if (e is HTMLImg img && !r.IsEmpty)
            {
                Image pic = ImageOf(img);
                if (pic != null) g.DrawImage(pic, r);
                else g.DrawRectangle(Pens.Gray, r.X, r.Y, r.Width - 1, r.Height - 1);
            }
            if ((n.Name == "td" || n.Name == "th") && Editing && cs.Top == null && cs.Right == null && cs.Bottom == null && cs.Left == null)
                using (Pen p = new Pen(Color.LightGray) { DashStyle = DashStyle.Dot }) g.DrawRectangle(p, r.X, r.Y, r.Width - 1, r.Height - 1);
            if (!r.IsEmpty && n.Name != "col" && n.Name != "colgroup")
            {
                DrawSide(g, cs.Top, r.Left, r.Top, r.Right - 1, r.Top, 0, 1);
                DrawSide(g, cs.Bottom, r.Left, r.Bottom - 1, r.Right - 1, r.Bottom - 1, 0, -1);
                DrawSide(g, cs.Left, r.Left, r.Top, r.Left, r.Bottom - 1, 1, 0);
                DrawSide(g, cs.Right, r.Right - 1, r.Top, r.Right - 1, r.Bottom - 1, -1, 0);
            }
            foreach (HtmlNode c in n.ChildNodes)
                if (c.NodeType == HtmlNodeType.Element) PaintBoxes(g, c);
        }

        private static void DrawSide(Graphics g, BorderSide s, int x1, int y1, int x2, int y2, int dx, int dy)
        {
            if (s == null) return;
            using (Pen p = new Pen(s.Color) { DashStyle = s.Dash })
                for (int i = 0; i < s.Width; i++)
                    g.DrawLine(p, x1 + dx * i, y1 + dy * i, x2 + dx * i, y2 + dy * i);
        }

        /// <summary>The deepest element whose box holds the document point (columns are not hit).</summary>
        public IHTMLElement HitTest(Point p)
        {
            Ensure();
            HTMLElement body = doc.body as HTMLElement;
            if (body == null) return null;
            return Hit(body.Node, p) ?? body;
        }

        private HTMLElement Hit(HtmlNode n, Point p)
        {
            for (HtmlNode c = n.LastChild; c != null; c = c.PreviousSibling)
            {
                if (c.NodeType != HtmlNodeType.Element || c.Name == "col" || c.Name == "colgroup" || Hidden.Contains(c.Name)) continue;
                HTMLElement found = Hit(c, p);
                if (found != null) return found;
            }
            HTMLElement e = El(n);
            return e != null && e.Box.Contains(p) ? e : null;
        }

        #endregion
    }
}
