// Stand-in for the MSHTML DOM (outside code): a live document over an HtmlAgilityPack tree. Each parsed node has one
// wrapper object, so wrappers compare by reference like the browser's; the wrapper class follows the tag (cell, row,
// table, section, col/colgroup, img, span). Box geometry (offset*) comes from the layout in Layout.cs, which runs again
// after every change of the tree.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Text;
using System.Web;
using HtmlAgilityPack;

namespace mshtml
{
    public class HTMLDocument : IHTMLDocument2, IHTMLSelectionObject, IHTMLLocation
    {
        private readonly Dictionary<HtmlNode, HTMLDOMNode> wrappers = new Dictionary<HtmlNode, HTMLDOMNode>();
        internal readonly HtmlDocument Source;
        internal ReportBrowser.Layout Layout;
        private int scrollTop, scrollLeft;

        /// <summary>Raised after any change of the tree.</summary>
        public event EventHandler Changed;

        public HTMLDocument(string html, string url)
        {
            Source = new HtmlDocument();
            Source.OptionOutputOriginalCase = true;
            Source.LoadHtml(html);
            href = url;
        }

        internal HTMLDOMNode Wrap(HtmlNode node)
        {
            // The document node gives null, so parentNode of the root element is null here; in the
            // browser it is the document object.
            if (node == null || node.NodeType == HtmlNodeType.Document)
                return null;
            if (!wrappers.TryGetValue(node, out HTMLDOMNode w))
            {
                if (node.NodeType != HtmlNodeType.Element)
                    w = new HTMLDOMNode(this, node);
                else
                {
                    switch (node.Name.ToLowerInvariant())
                    {
                        case "td": case "th": w = new HTMLTableCell(this, node); break;
                        case "tr": w = new HTMLTableRow(this, node); break;
                        case "table": w = new HTMLTable(this, node); break;
                        case "tbody": case "thead": case "tfoot": w = new HTMLTableSection(this, node); break;
                        case "col": case "colgroup": w = new HTMLTableCol(this, node); break;
                        case "img": w = new HTMLImg(this, node); break;
                        case "span": w = new HTMLSpan(this, node); break;
                        default: w = new HTMLElement(this, node); break;
                    }
                }
                wrappers[node] = w;
            }
            return w;
        }

        internal HTMLElement WrapElement(HtmlNode node) { return Wrap(node) as HTMLElement; }

        internal void OnChanged()
        {
            if (Layout != null) Layout.Invalidate();
            Changed?.Invoke(this, EventArgs.Empty);
        }

        internal void EnsureLayout() { Layout?.Ensure(); }

        /// <summary>
        /// A page with no html tag gives null here, and body falls back to the first top-level
        /// element; the browser always builds both elements.
        /// </summary>
        public HTMLElement documentElement { get { return WrapElement(Source.DocumentNode.Descendants("html").FirstOrDefault()); } }

        public IHTMLElement body
        {
            get { return WrapElement(Source.DocumentNode.Descendants("body").FirstOrDefault() ?? Source.DocumentNode.ChildNodes.FirstOrDefault(n => n.NodeType == HtmlNodeType.Element)); }
        }

        public IHTMLElementCollection all { get { return new HTMLElementCollection(this, Source.DocumentNode.Descendants().Where(n => n.NodeType == HtmlNodeType.Element)); } }

        public IHTMLSelectionObject selection { get { return this; } }
        /// <summary>
        /// Nothing can be selected here, so empty does nothing; in the browser it clears the
        /// current selection.
        /// </summary>
        public void empty() { }

        public IHTMLLocation location { get { return this; } }
        /// <summary>
        /// Setting href only stores the string; no page is loaded, whereas the browser navigates to
        /// the new address.
        /// </summary>
        public string href { get; set; }
        public string url { get { return href; } }

        /// <summary>A tag name, or markup as in createElement("&lt;col width=50%&gt;").</summary>
        public IHTMLElement createElement(string eTag)
        {
            string html = eTag.TrimStart().StartsWith("<") ? eTag : "<" + eTag + "></" + eTag + ">";
            HtmlDocument frag = new HtmlDocument();
            frag.OptionOutputOriginalCase = true;
            frag.LoadHtml(html);
            HtmlNode node = frag.DocumentNode.ChildNodes.First(n => n.NodeType == HtmlNodeType.Element);
            node.Remove();
            return WrapElement(node);
        }

        public void close() { }

        /// <summary>Vertical scroll of the view, in pixels.</summary>
        public int ScrollTop { get { return scrollTop; } set { scrollTop = Math.Max(0, value); } }
        /// <summary>
        /// Only negative values are clamped, here and in ScrollTop; the browser also stops at the
        /// largest scroll the content allows, which is not known here.
        /// </summary>
        public int ScrollLeft { get { return scrollLeft; } set { scrollLeft = Math.Max(0, value); } }

        /// <summary>Resolves an image source the way the browser reports it: "file:///" + the full path.</summary>
        internal string ResolveUrl(string src)
        {
            if (string.IsNullOrEmpty(src) || src.Contains("://") || src.StartsWith("about:"))
                return src;
            string path = src.Replace('\\', '/');
            if (!System.IO.Path.IsPathRooted(src) && !(path.Length > 1 && path[1] == ':'))
            {
                string baseUrl = href ?? "";
                path = baseUrl.Substring(0, baseUrl.LastIndexOf('/') + 1) + path;
                return path;
            }
            return "file:///" + path;
        }

        /// <summary>The local file behind a resolved URL.</summary>
        public static string LocalPath(string url)
        {
            if (url == null) return null;
            url = HttpUtility.UrlDecode(url);
            if (!url.StartsWith("file:", StringComparison.OrdinalIgnoreCase)) return url;
            string p = url.Substring(5).TrimStart('/');
            if (p.Length > 1 && p[1] == ':') return p;
            return "/" + p;
        }

        public static string FileUrl(string path) { return "file:///" + path.Replace('\\', '/'); }
    }

    /// <summary>Any node; text and comment nodes use this class itself.</summary>
    public class HTMLDOMNode : IHTMLDOMNode
    {
        internal readonly HTMLDocument Doc;
        internal readonly HtmlNode Node;

        internal HTMLDOMNode(HTMLDocument doc, HtmlNode node) { Doc = doc; Node = node; }

        public int nodeType
        {
            get
            {
                switch (Node.NodeType)
                {
                    case HtmlNodeType.Element: return 1;
                    case HtmlNodeType.Text: return 3;
                    case HtmlNodeType.Comment: return 8;
                    default: return 9;
                }
            }
        }

        /// <summary>
        /// Comment nodes come out as "#COMMENT" here, upper-cased like tag names, while the browser
        /// gives "#comment".
        /// </summary>
        public string nodeName { get { return Node.NodeType == HtmlNodeType.Text ? "#text" : Node.Name.ToUpperInvariant(); } }

        public object nodeValue
        {
            // Comment nodes give null here, whereas the browser returns their text.
            get { return Node.NodeType == HtmlNodeType.Text ? HtmlEntity.DeEntitize(Node.InnerText) : null; }
            set
            {
                if (Node is HtmlTextNode t) { t.Text = HttpUtility.HtmlEncode(Convert.ToString(value)); Doc.OnChanged(); }
            }
        }

        public IHTMLDOMNode parentNode { get { return Doc.Wrap(Node.ParentNode); } }
        public object childNodes { get { return new HTMLDOMChildrenCollection(Doc, Node.ChildNodes); } }
        public virtual object attributes { get { return null; } }
        public IHTMLDOMNode firstChild { get { return Doc.Wrap(Node.FirstChild); } }
        public IHTMLDOMNode nextSibling { get { return Doc.Wrap(Node.NextSibling); } }
        public bool hasChildNodes() { return Node.HasChildNodes; }

        public IHTMLDOMNode appendChild(IHTMLDOMNode newChild)
        {
            HtmlNode c = ((HTMLDOMNode)newChild).Node;
            c.ParentNode?.RemoveChild(c);
            Node.AppendChild(c);
            Doc.OnChanged();
            return newChild;
        }

        public IHTMLDOMNode insertBefore(IHTMLDOMNode newChild, object refChild)
        {
            HtmlNode c = ((HTMLDOMNode)newChild).Node;
            c.ParentNode?.RemoveChild(c);
            if (refChild is HTMLDOMNode r)
                Node.InsertBefore(c, r.Node);
            else
                Node.AppendChild(c);
            Doc.OnChanged();
            return newChild;
        }

        public IHTMLDOMNode removeChild(IHTMLDOMNode oldChild)
        {
            Node.RemoveChild(((HTMLDOMNode)oldChild).Node);
            Doc.OnChanged();
            return oldChild;
        }

    }

    public class HTMLElement : HTMLDOMNode, IHTMLElement, IHTMLElement2
    {
        private HTMLStyle styleObject;

        internal HTMLElement(HTMLDocument doc, HtmlNode node) : base(doc, node) { }

        /// <summary>The box from the last layout, in document coordinates.</summary>
        internal Rectangle Box;

        internal string Attr(string name)
        {
            HtmlAttribute a = Node.Attributes[name];
            return a == null ? null : HtmlEntity.DeEntitize(a.Value);
        }

        internal void SetAttr(string name, string value)
        {
            if (value == null)
                Node.Attributes.Remove(name);
            else
                Node.SetAttributeValue(name, value.Replace("\"", "&quot;"));
            Doc.OnChanged();
        }

        public string id { get { return Attr("id"); } set { SetAttr("id", value); } }
        public string className { get { return Attr("class"); } set { SetAttr("class", value); } }
        public string tagName { get { return Node.Name.ToUpperInvariant(); } }
        public IHTMLStyle style { get { return styleObject ?? (styleObject = new HTMLStyle(this)); } }

        public override object attributes { get { return new HTMLAttributeCollection(this); } }

        public object children { get { return new HTMLElementCollection(Doc, Node.ChildNodes.Where(n => n.NodeType == HtmlNodeType.Element)); } }
        public object all { get { return new HTMLElementCollection(Doc, Node.Descendants().Where(n => n.NodeType == HtmlNodeType.Element)); } }

        public string innerHTML
        {
            get { return Node.InnerHtml; }
            set { Node.InnerHtml = value ?? ""; Doc.OnChanged(); }
        }

        public string innerText
        {
            get
            {
                // Only br makes a line break; block elements such as p, div or tr add none here,
                // while the browser starts a new line for them.
                StringBuilder sb = new StringBuilder();
                AppendText(Node, sb);
                return System.Text.RegularExpressions.Regex.Replace(sb.ToString(), "[ \t\n]+", " ").Replace(" \r", "\r").Replace("\r ", "\r").Trim(' ');
            }
            set
            {
                Node.InnerHtml = HttpUtility.HtmlEncode(value ?? "").Replace("\r\n", "<br>").Replace("\n", "<br>");
                Doc.OnChanged();
            }
        }

        private static void AppendText(HtmlNode n, StringBuilder sb)
        {
            foreach (HtmlNode c in n.ChildNodes)
            {
                if (c.NodeType == HtmlNodeType.Text)
                    sb.Append(HtmlEntity.DeEntitize(c.InnerText).Replace('\u00a0', ' ').Replace("\r", ""));
                else if (c.NodeType == HtmlNodeType.Element && c.Name == "br")
                    sb.Append("\r\n");
                else if (c.NodeType == HtmlNodeType.Element && c.Name != "script" && c.Name != "style")
                    AppendText(c, sb);
            }
        }

        public string outerHTML { get { return Node.OuterHtml; } }

        public IHTMLElement parentElement { get { return Doc.Wrap(Node.ParentNode) as IHTMLElement; } }

        /// <summary>The nearest enclosing cell, table or body, as the browser reports it.</summary>
        public IHTMLElement offsetParent
        {
            get
            {
                string own = Node.Name;
                if (own == "body" || own == "html") return null;
                for (HtmlNode p = Node.ParentNode; p != null; p = p.ParentNode)
                {
                    if (p.NodeType != HtmlNodeType.Element) continue;
                    switch (p.Name)
                    {
                        case "td": case "th":
                            if (own == "tr" || own == "tbody" || own == "thead" || own == "tfoot" || own == "col" || own == "colgroup") continue;
                            return Doc.WrapElement(p);
                        case "table": case "body":
                            return Doc.WrapElement(p);
                    }
                }
                return null;
            }
        }

        private Rectangle ParentBox
        {
            get
            {
                HTMLElement p = offsetParent as HTMLElement;
                return p == null ? Rectangle.Empty : p.Box;
            }
        }

        public int offsetTop { get { Doc.EnsureLayout(); return Box.Top - ParentBox.Top; } }
        public int offsetLeft { get { Doc.EnsureLayout(); return Box.Left - ParentBox.Left; } }
        public int offsetWidth { get { Doc.EnsureLayout(); return Box.Width; } }
        public int offsetHeight { get { Doc.EnsureLayout(); return Box.Height; } }

        /// <summary>
        /// Every element reads and writes the one document scroll position; in the browser each
        /// scrollable element keeps its own, and others report 0.
        /// </summary>
        public int scrollTop { get { return Doc.ScrollTop; } set { Doc.ScrollTop = value; } }
        public int scrollLeft { get { return Doc.ScrollLeft; } set { Doc.ScrollLeft = value; } }
        /// <summary>
        /// Same as offsetWidth and offsetHeight here; the browser's client size leaves out borders
        /// and scroll bars.
        /// </summary>
        public int clientWidth { get { Doc.EnsureLayout(); return Box.Width; } }
        public int clientHeight { get { Doc.EnsureLayout(); return Box.Height; } }

        public object getAttribute(string strAttributeName, int lFlags)
        {
            // lFlags is ignored and the name lower-cased, so the case-sensitive lookup the browser
            // does for flag 1 never happens.
            if (string.Equals(strAttributeName, "className", StringComparison.OrdinalIgnoreCase)) strAttributeName = "class";
            return Attr(strAttributeName.ToLowerInvariant());
        }

        public void setAttribute(string strAttributeName, object AttributeValue, int lFlags)
        {
            if (string.Equals(strAttributeName, "className", StringComparison.OrdinalIgnoreCase)) strAttributeName = "class";
            SetAttr(strAttributeName.ToLowerInvariant(), Convert.ToString(AttributeValue));
        }

        public bool removeAttribute(string strAttributeName, int lFlags)
        {
            bool had = Node.Attributes[strAttributeName.ToLowerInvariant()] != null;
            SetAttr(strAttributeName.ToLowerInvariant(), null);
            return had;
        }

        public void insertAdjacentHTML(string where, string html)
        {
            HtmlDocument frag = new HtmlDocument();
            frag.OptionOutputOriginalCase = true;
            frag.LoadHtml(html);
            List<HtmlNode> nodes = frag.DocumentNode.ChildNodes.ToList();
            foreach (HtmlNode n in nodes)
            {
                n.Remove();
                switch (where.ToLowerInvariant())
                {
                    case "beforebegin": Node.ParentNode.InsertBefore(n, Node); break;
                    case "afterbegin": Node.PrependChild(n); break;
                    case "afterend": Node.ParentNode.InsertAfter(n, Node); break;
                    // Any other position string, not only beforeend, appends at the end here; the
                    // browser rejects an unknown position with an error.
                    default: Node.AppendChild(n); break;
                }
            }
            Doc.OnChanged();
        }

        internal object IntOrString(string name)
        {
            string v = Attr(name);
            if (v == null) return null;
            return int.TryParse(v, out int i) ? (object)i : v;
        }
    }

    public class HTMLSpan : HTMLElement, IHTMLSpanElement
    {
        internal HTMLSpan(HTMLDocument doc, HtmlNode node) : base(doc, node) { }
    }

    public class HTMLImg : HTMLElement, IHTMLImgElement
    {
        internal HTMLImg(HTMLDocument doc, HtmlNode node) : base(doc, node) { }

        public string src { get { return Doc.ResolveUrl(Attr("src")); } set { SetAttr("src", value); } }
        public string alt { get { return Attr("alt") ?? ""; } set { SetAttr("alt", value); } }
        public int width { get { Doc.EnsureLayout(); return Box.Width; } set { SetAttr("width", value.ToString()); } }
        public int height { get { Doc.EnsureLayout(); return Box.Height; } set { SetAttr("height", value.ToString()); } }
    }

    public class HTMLTableCol : HTMLElement, IHTMLTableCol
    {
        internal HTMLTableCol(HTMLDocument doc, HtmlNode node) : base(doc, node) { }

        public object width { get { return Attr("width"); } set { SetAttr("width", Convert.ToString(value)); } }
        public int span { get { return int.TryParse(Attr("span"), out int s) && s > 0 ? s : 1; } set { SetAttr("span", value.ToString()); } }
    }

    public class HTMLTableCell : HTMLElement, IHTMLTableCell
    {
        internal HTMLTableCell(HTMLDocument doc, HtmlNode node) : base(doc, node) { }

        public int colSpan { get { return int.TryParse(Attr("colspan"), out int s) && s > 0 ? s : 1; } set { SetAttr("colspan", value == 1 ? null : value.ToString()); } }
        public int rowSpan { get { return int.TryParse(Attr("rowspan"), out int s) && s > 0 ? s : 1; } set { SetAttr("rowspan", value == 1 ? null : value.ToString()); } }

        public int cellIndex
        {
            get { return Node.ParentNode == null ? -1 : Node.ParentNode.ChildNodes.Where(n => n.Name == "td" || n.Name == "th").ToList().IndexOf(Node); }
        }

        public object width { get { return IntOrString("width"); } set { SetAttr("width", Convert.ToString(value)); } }
        public object height { get { return IntOrString("height"); } set { SetAttr("height", Convert.ToString(value)); } }
        public string align { get { return Attr("align"); } set { SetAttr("align", value); } }
        public string vAlign { get { return Attr("valign"); } set { SetAttr("valign", value); } }
        public object bgColor { get { return Attr("bgcolor"); } set { SetAttr("bgcolor", Convert.ToString(value)); } }
        public object borderColor { get { return Attr("bordercolor"); } set { SetAttr("bordercolor", Convert.ToString(value)); } }
        public string background { get { return Attr("background"); } set { SetAttr("background", value); } }
        public bool noWrap { get { return Attr("nowrap") != null; } set { SetAttr("nowrap", value ? "nowrap" : null); } }
    }

    public class HTMLTableRow : HTMLElement, IHTMLTableRow
    {
        internal HTMLTableRow(HTMLDocument doc, HtmlNode node) : base(doc, node) { }

        internal List<HtmlNode> CellNodes { get { return Node.ChildNodes.Where(n => n.Name == "td" || n.Name == "th").ToList(); } }

        public IHTMLElementCollection cells { get { return new HTMLElementCollection(Doc, CellNodes); } }

        internal HtmlNode TableNode
        {
            get
            {
                HtmlNode p = Node.ParentNode;
                while (p != null && p.Name != "table") p = p.ParentNode;
                return p;
            }
        }

        public int rowIndex { get { HtmlNode t = TableNode; return t == null ? -1 : HTMLTable.RowNodes(t).IndexOf(Node); } }
        public int sectionRowIndex { get { return Node.ParentNode.ChildNodes.Where(n => n.Name == "tr").ToList().IndexOf(Node); } }

        public object insertCell(int index)
        {
            List<HtmlNode> cells = CellNodes;
            HtmlNode td = HtmlNode.CreateNode("<td></td>");
            // An index below 0 or past the last cell appends here; the browser appends only for -1
            // or the cell count and fails for other indexes.
            if (index < 0 || index >= cells.Count)
            {
                if (cells.Count > 0) Node.InsertAfter(td, cells[cells.Count - 1]); else Node.AppendChild(td);
            }
            else
                Node.InsertBefore(td, cells[index]);
            Doc.OnChanged();
            return Doc.Wrap(td);
        }

        public void deleteCell(int index)
        {
            List<HtmlNode> cells = CellNodes;
            // Any negative index removes the last cell and an index past the end does nothing
            // here; the browser deletes the last cell only for -1 and fails on other indexes out
            // of range.
            if (index < 0) index = cells.Count - 1;
            if (index >= 0 && index < cells.Count)
            {
                Node.RemoveChild(cells[index]);
                Doc.OnChanged();
            }
        }
    }

    public class HTMLTable : HTMLElement, IHTMLTable
    {
        internal HTMLTable(HTMLDocument doc, HtmlNode node) : base(doc, node) { }

        /// <summary>The rows of this table (directly or in its sections), not of nested tables.</summary>
        internal static List<HtmlNode> RowNodes(HtmlNode table)
        {
            List<HtmlNode> rows = new List<HtmlNode>();
            foreach (HtmlNode c in table.ChildNodes)
            {
                if (c.Name == "tr") rows.Add(c);
                else if (c.Name == "thead" || c.Name == "tbody" || c.Name == "tfoot")
                    rows.AddRange(c.ChildNodes.Where(n => n.Name == "tr"));
            }
            return rows;
        }

        public IHTMLElementCollection rows { get { return new HTMLElementCollection(Doc, RowNodes(Node)); } }

        internal static object InsertRow(HTMLDocument doc, HtmlNode container, List<HtmlNode> rows, int index)
        {
            HtmlNode tr = HtmlNode.CreateNode("<tr></tr>");
            // As in insertCell, every out-of-range index appends after the last row, instead of
            // failing for all but -1 as the browser does.
            if (index < 0 || index >= rows.Count)
            {
                if (rows.Count > 0) rows[rows.Count - 1].ParentNode.InsertAfter(tr, rows[rows.Count - 1]);
                else
                {
                    // With no rows and no tbody, the row goes straight into the table here; the
                    // browser creates a tbody for it first.
                    HtmlNode body = container.ChildNodes.FirstOrDefault(n => n.Name == "tbody") ?? container;
                    body.AppendChild(tr);
                }
            }
            else
                rows[index].ParentNode.InsertBefore(tr, rows[index]);
            doc.OnChanged();
            return doc.Wrap(tr);
        }

        public object insertRow(int index) { return InsertRow(Doc, Node, RowNodes(Node), index); }

        public void deleteRow(int index)
        {
            List<HtmlNode> rs = RowNodes(Node);
            // Same range handling as deleteCell: negatives delete the last row and too-large
            // indexes are ignored rather than raising an error.
            if (index < 0) index = rs.Count - 1;
            if (index >= 0 && index < rs.Count)
            {
                rs[index].Remove();
                Doc.OnChanged();
            }
        }
    }

    public class HTMLTableSection : HTMLElement, IHTMLTableSection
    {
        internal HTMLTableSection(HTMLDocument doc, HtmlNode node) : base(doc, node) { }

        private List<HtmlNode> RowNodes { get { return Node.ChildNodes.Where(n => n.Name == "tr").ToList(); } }

        public IHTMLElementCollection rows { get { return new HTMLElementCollection(Doc, RowNodes); } }
        public object insertRow(int index) { return HTMLTable.InsertRow(Doc, Node, RowNodes, index); }

        public void deleteRow(int index)
        {
            List<HtmlNode> rs = RowNodes;
            if (index < 0) index = rs.Count - 1;
            if (index >= 0 && index < rs.Count)
            {
                rs[index].Remove();
                Doc.OnChanged();
            }
        }
    }

    /// <summary>A snapshot of elements: foreach, length, item(index or id), tags(name).</summary>
    public class HTMLElementCollection : IHTMLElementCollection
    {
        private readonly HTMLDocument doc;
        private readonly List<HtmlNode> nodes;

        /// <summary>
        /// The nodes are copied once, so the collection does not follow later changes of the tree,
        /// unlike the browser's live collections.
        /// </summary>
        internal HTMLElementCollection(HTMLDocument doc, IEnumerable<HtmlNode> nodes) { this.doc = doc; this.nodes = nodes.ToList(); }

        public int length { get { return nodes.Count; } }

        public object item(object name, object index)
        {
            if (name is int i)
                return i >= 0 && i < nodes.Count ? doc.Wrap(nodes[i]) : null;
            string key = Convert.ToString(name);
            List<HtmlNode> found = nodes.Where(n => n.GetAttributeValue("id", null) == key || n.GetAttributeValue("name", null) == key).ToList();
            if (found.Count == 0) return null;
            // With several matches and no index, only the first element comes back; the browser
            // returns a collection of all of them.
            int at = index is int k ? k : 0;
            return at < found.Count ? doc.Wrap(found[at]) : null;
        }

        public object tags(object tagName)
        {
            string t = Convert.ToString(tagName).ToLowerInvariant();
            return new HTMLElementCollection(doc, nodes.Where(n => n.Name == t));
        }

        public IEnumerator GetEnumerator() { return nodes.Select(n => doc.Wrap(n)).ToList().GetEnumerator(); }
    }

    public class HTMLDOMChildrenCollection : IHTMLDOMChildrenCollection
    {
        private readonly HTMLDocument doc;
        private readonly List<HtmlNode> nodes;

        /// <summary>
        /// A copy as well, not live like the browser's childNodes.
        /// </summary>
        internal HTMLDOMChildrenCollection(HTMLDocument doc, IEnumerable<HtmlNode> nodes) { this.doc = doc; this.nodes = nodes.ToList(); }

        public int length { get { return nodes.Count; } }
        public object item(int index) { return index >= 0 && index < nodes.Count ? doc.Wrap(nodes[index]) : null; }
        public IEnumerator GetEnumerator() { return nodes.Select(n => doc.Wrap(n)).ToList().GetEnumerator(); }
    }

    public class HTMLAttributeCollection : IHTMLAttributeCollection
    {
        private readonly HTMLElement owner;

        internal HTMLAttributeCollection(HTMLElement owner) { this.owner = owner; }

        public int length { get { return owner.Node.Attributes.Count; } }

        /// <summary>An attribute that is not set is still found, with a null value, like the browser's.</summary>
        public object item(ref object name)
        {
            if (name is int i)
                return i < owner.Node.Attributes.Count ? new HTMLDOMAttribute(owner, owner.Node.Attributes[i].Name) : null;
            return new HTMLDOMAttribute(owner, Convert.ToString(name).ToLowerInvariant());
        }

        public IEnumerator GetEnumerator() { return owner.Node.Attributes.Select(a => new HTMLDOMAttribute(owner, a.Name)).ToList().GetEnumerator(); }
    }

    public class HTMLDOMAttribute : IHTMLDOMAttribute
    {
        private readonly HTMLElement owner;

        internal HTMLDOMAttribute(HTMLElement owner, string name) { this.owner = owner; nodeName = name; }

        public string nodeName { get; }
        public object nodeValue { get { return owner.Attr(nodeName); } set { owner.SetAttr(nodeName, Convert.ToString(value)); } }
        public bool specified { get { return owner.Node.Attributes[nodeName] != null; } }
    }

    /// <summary>The inline style attribute, read and written as an ordered list of declarations.</summary>
    public class HTMLStyle : IHTMLStyle
    {
        private readonly HTMLElement owner;

        internal HTMLStyle(HTMLElement owner) { this.owner = owner; }

        internal static List<KeyValuePair<string, string>> Parse(string css)
        {
            List<KeyValuePair<string, string>> list = new List<KeyValuePair<string, string>>();
            if (css == null) return list;
            foreach (string decl in css.Split(';'))
            {
                int colon = decl.IndexOf(':');
                if (colon <= 0) continue;
                string name = decl.Substring(0, colon).Trim().ToLowerInvariant();
                string value = decl.Substring(colon + 1).Trim();
                list.RemoveAll(p => p.Key == name);
                if (value != "") list.Add(new KeyValuePair<string, string>(name, value));
            }
            return list;
        }

        private List<KeyValuePair<string, string>> Decls { get { return Parse(owner.Attr("style")); } }

        internal static string ToCssName(string name)
        {
            StringBuilder sb = new StringBuilder();
            foreach (char c in name)
            {
                if (char.IsUpper(c)) sb.Append('-').Append(char.ToLowerInvariant(c));
                else sb.Append(c);
            }
            return sb.ToString();
        }

        public string Get(string name)
        {
            string css = ToCssName(name);
            foreach (var p in Decls)
                if (p.Key == css) return p.Value;
            return null;
        }

        public void Set(string name, string value)
        {
            string css = ToCssName(name);
            var list = Decls;
            int at = list.FindIndex(p => p.Key == css);
            if (string.IsNullOrEmpty(value))
            {
                if (at >= 0) list.RemoveAt(at);
            }
            else if (at >= 0)
                list[at] = new KeyValuePair<string, string>(css, value);
            else
                list.Add(new KeyValuePair<string, string>(css, value));
            owner.SetAttr("style", list.Count == 0 ? null : Format(list));
        }

        private static string Format(List<KeyValuePair<string, string>> list)
        {
            return string.Join("; ", list.Select(p => p.Key.ToUpperInvariant() + ": " + p.Value));
        }

        public string cssText
        {
            get { var l = Decls; return l.Count == 0 ? null : Format(l); }
            set { var l = Parse(value); owner.SetAttr("style", l.Count == 0 ? null : Format(l)); }
        }

        public object color { get { return Get("color"); } set { Set("color", Convert.ToString(value)); } }
        public object backgroundColor { get { return Get("backgroundColor"); } set { Set("backgroundColor", Convert.ToString(value)); } }
        public string fontFamily { get { return Get("fontFamily"); } set { Set("fontFamily", value); } }
        public object fontSize { get { return Get("fontSize"); } set { Set("fontSize", Convert.ToString(value)); } }
        public string fontWeight { get { return Get("fontWeight"); } set { Set("fontWeight", value); } }
        public string fontStyle { get { return Get("fontStyle"); } set { Set("fontStyle", value); } }

        private bool HasDecoration(string d) { string v = Get("textDecoration"); return v != null && v.Contains(d); }

        private void SetDecoration(string d, bool on)
        {
            List<string> parts = (Get("textDecoration") ?? "").Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries).Where(p => p != "none" && p != d).ToList();
            if (on) parts.Add(d);
            Set("textDecoration", parts.Count == 0 ? (Get("textDecoration") == null ? null : "none") : string.Join(" ", parts));
        }

        public bool textDecorationUnderline { get { return HasDecoration("underline"); } set { SetDecoration("underline", value); } }
        public bool textDecorationLineThrough { get { return HasDecoration("line-through"); } set { SetDecoration("line-through", value); } }
        public string textAlign { get { return Get("textAlign"); } set { Set("textAlign", value); } }
        public object verticalAlign { get { return Get("verticalAlign"); } set { Set("verticalAlign", Convert.ToString(value)); } }
        public object width { get { return Get("width"); } set { Set("width", Convert.ToString(value)); } }
        public object height { get { return Get("height"); } set { Set("height", Convert.ToString(value)); } }
        public string borderTop { get { return Get("borderTop"); } set { Set("borderTop", value); } }
        public string borderBottom { get { return Get("borderBottom"); } set { Set("borderBottom", value); } }
        public string borderLeft { get { return Get("borderLeft"); } set { Set("borderLeft", value); } }
        public string borderRight { get { return Get("borderRight"); } set { Set("borderRight", value); } }
        public string border { get { return Get("border"); } set { Set("border", value); } }

        public object getAttribute(string strAttributeName, int lFlags) { return Get(strAttributeName); }
        public void setAttribute(string strAttributeName, object AttributeValue, int lFlags) { Set(strAttributeName, Convert.ToString(AttributeValue)); }
        public bool removeAttribute(string strAttributeName, int lFlags) { bool had = Get(strAttributeName) != null; Set(strAttributeName, null); return had; }
    }

    /// <summary>A mouse event as the browser passes it to its handlers.</summary>
    public class HTMLEventObj : IHTMLEventObj2, IHTMLEventObj4
    {
        public IHTMLElement srcElement { get; set; }
        public int button { get; set; }
        public int clientX { get; set; }
        public int clientY { get; set; }
        public int x { get; set; }
        public int y { get; set; }
        public string type { get; set; }
        public int wheelDelta { get; set; }
    }
}
