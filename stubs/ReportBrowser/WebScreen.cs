// Stand-in for the report browser control (outside code), hosted by 004's AxWebScreen under its CLSID. RefreshReport
// reads the template named by ReportConfigName (folder F holding F.pxm): its page is F/F.htm, rendered with the XML
// data (PIXmlDocument) into the element idReportBody; outside editing, an element whose id is "id" + a data name
// shows that value. The bridge gives the live DOM, finds template files and writes an edited area (idHeader*/idFooter*)
// back into F/F.htm. Mouse input becomes browser events (srcElement, button, clientX/Y) for the event sinks.
using System;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Text;
using System.Web;
using System.Windows.Forms;
using System.Xml;
using AxControls;
using HtmlAgilityPack;
using HtmlDocument = HtmlAgilityPack.HtmlDocument;
using mshtml;

namespace ReportBrowser
{
    [Guid("8A0C5B6E-2F4D-4E71-9B3A-1D6C7E8F9A20")]
    public class WebScreen : ManagedOcx, IWebScreen, IrbDHTMLBridge
    {
        private HTMLDocument document;
        private Layout layout;
        private MouseButtons pressed;
        private bool doubleClicked;

        public rbTemplatesManager templatesManager { get; set; }
        public bool Editing { get; set; }
        public string ReportConfigName { get; set; }
        public object PIXmlDocument { get; set; }
        public object PIDocument { get; set; }
        public string RegistrySettingsPath { get; set; }
        public IrbDHTMLBridge DHTMLBridge { get { return this; } }
        public object ReportDocument { get { return document; } }
        public object ReportCustomiserEngine { get { return null; } }

        public WebScreen()
        {
            BackColor = System.Drawing.Color.White;
        }

        private string TemplateDir { get { return Path.GetDirectoryName(Path.GetFullPath(ReportConfigName)); } }

        /// <summary>The page of the template: F/F.htm beside F/F.pxm.</summary>
        public string LayoutFile { get { return Path.ChangeExtension(Path.GetFullPath(ReportConfigName), ".htm"); } }

        public void RefreshReport()
        {
            Fire<_IWebScreenEvents>(s => s.OnReportGenerationStarted());
            if (string.IsNullOrEmpty(ReportConfigName) || !File.Exists(LayoutFile))
                throw new FileNotFoundException("The template page was not found", LayoutFile);
            document = new HTMLDocument(File.ReadAllText(LayoutFile), HTMLDocument.FileUrl(LayoutFile));
            FillData();
            layout = new Layout(document) { Editing = Editing, ViewWidth = ClientSize.Width };
            document.Changed += (o, e) => Invalidate();
            Invalidate();
            Fire<_IWebScreenEvents>(s => s.ReportCompleted());
        }

        private XmlNode Data { get { return (PIXmlDocument as MSXML2.IXMLDOMNode)?.XmlNode; } }

        /// <summary>The data rows: one per child of the data root, one column per attribute name.</summary>
        private void FillData()
        {
            XmlNode data = Data;
            HtmlNode body = document.Source.GetElementbyId("idReportBody");
            if (data == null) return;
            if (body != null)
            {
                var items = data.ChildNodes.OfType<XmlElement>().ToList();
                var names = items.SelectMany(i => i.Attributes.Cast<XmlAttribute>().Select(a => a.Name)).Distinct().ToList();
                StringBuilder sb = new StringBuilder("<table id=\"idDataTable\" width=\"100%\" border=\"1\" cellspacing=\"0\"><tr>");
                foreach (string n in names) sb.Append("<th>").Append(HttpUtility.HtmlEncode(n)).Append("</th>");
                sb.Append("</tr>");
                foreach (XmlElement i in items)
                {
                    sb.Append("<tr>");
                    foreach (string n in names) sb.Append("<td>").Append(HttpUtility.HtmlEncode(i.GetAttribute(n))).Append("</td>");
                    sb.Append("</tr>");
                }
                body.InnerHtml = sb.Append("</table>").ToString();
            }
            if (Editing) return;
            foreach (HtmlNode n in document.Source.DocumentNode.Descendants().Where(n => n.Id.StartsWith("id") && n.Id.Length > 2).ToList())
            {
                string name = n.Id.Substring(2);
                XmlNode value = (XmlNode)data.Attributes?[name] ?? data.SelectSingleNode(name);
                if (value != null) n.InnerHtml = HttpUtility.HtmlEncode(value.InnerText);
            }
        }

        public string tm_locate_file(string a_relative)
        {
            return (templatesManager ?? new rbTemplatesManagerClass()).LocateFile(TemplateDir, a_relative);
        }

        /// <summary>Replaces the area's element (id "id" + area name ...) in the template page.</summary>
        public void tm_saveTemplate(string a_area_name, string a_html, object a_reserved)
        {
            HtmlDocument page = new HtmlDocument { OptionOutputOriginalCase = true };
            page.Load(LayoutFile);
            HtmlNode old = page.DocumentNode.Descendants().FirstOrDefault(n => n.Id.StartsWith("id" + a_area_name));
            if (old == null)
                throw new InvalidOperationException("The template has no area " + a_area_name);
            HtmlDocument frag = new HtmlDocument { OptionOutputOriginalCase = true };
            frag.LoadHtml(a_html);
            HtmlNode fresh = frag.DocumentNode.ChildNodes.First(n => n.NodeType == HtmlNodeType.Element);
            old.ParentNode.ReplaceChild(fresh, old);
            File.WriteAllText(LayoutFile, page.DocumentNode.OuterHtml);
        }

        /// <summary>The element of the template configuration with that local name.</summary>
        public object tm_getConfig(string a_key, object a_reserved)
        {
            MSXML2.DOMDocument config = new MSXML2.DOMDocument();
            config.load(Path.GetFullPath(ReportConfigName));
            XmlNode node = config.XmlNode.SelectSingleNode("//*[local-name()='" + a_key + "']");
            return MSXML2.XMLDOMNode.Wrap(node);
        }

        #region view and events

        protected override void OnPaint(PaintEventArgs e)
        {
            if (layout == null) { e.Graphics.Clear(BackColor); return; }
            layout.Paint(e.Graphics, document.ScrollTop);
        }

        /// <summary>A removed child (an in-place editor) stops being the active control of the windows around it.</summary>
        protected override void OnControlRemoved(ControlEventArgs e)
        {
            for (Control p = Parent; p != null; p = p.Parent)
            {
                ContainerControl c = p as ContainerControl;
                if (c != null && c.ActiveControl != null && (c.ActiveControl == e.Control || e.Control.Contains(c.ActiveControl)))
                    c.ActiveControl = null;
            }
            Parent?.Focus();
            base.OnControlRemoved(e);
        }

        protected override void OnResize(EventArgs e)
        {
            base.OnResize(e);
            if (layout == null) return;
            layout.ViewWidth = ClientSize.Width;
            layout.Invalidate();
            Invalidate();
            Fire<_IWebScreenEvents>(s => s.OnResize(Event(Point(null), "resize", 0)));
        }

        private System.Drawing.Point Point(MouseEventArgs e)
        {
            return e == null ? PointToClient(Cursor.Position) : e.Location;
        }

        private static int Buttons(MouseButtons b)
        {
            return ((b & MouseButtons.Left) != 0 ? 1 : 0) | ((b & MouseButtons.Right) != 0 ? 2 : 0) | ((b & MouseButtons.Middle) != 0 ? 4 : 0);
        }

        private HTMLEventObj Event(System.Drawing.Point p, string type, int buttons)
        {
            HTMLEventObj ev = new HTMLEventObj { type = type, button = buttons, clientX = p.X, clientY = p.Y };
            if (document != null)
            {
                ev.x = p.X + document.ScrollLeft;
                ev.y = p.Y + document.ScrollTop;
                ev.srcElement = layout.HitTest(new System.Drawing.Point(ev.x, ev.y));
            }
            return ev;
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            pressed = e.Button;
            // As in the browser, the second press of a double click raises no mousedown.
            if (document != null && e.Clicks < 2) Fire<_IWebScreenEvents>(s => s.OnMouseDown(Event(e.Location, "mousedown", Buttons(e.Button))));
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            if (document == null) return;
            HTMLEventObj ev = Event(e.Location, "mouseup", Buttons(e.Button));
            Fire<_IWebScreenEvents>(s => s.OnMouseUp(ev));
            if (doubleClicked) Fire<_IWebScreenEvents>(s => s.OnDoubleClick(Event(e.Location, "dblclick", Buttons(e.Button))));
            else if (e.Button == MouseButtons.Left) Fire<_IWebScreenEvents>(s => s.OnMouseLClick(Event(e.Location, "click", 1)));
            else if (e.Button == MouseButtons.Right) Fire<_IWebScreenEvents>(s => s.OnMouseRClick(Event(e.Location, "contextmenu", 2)));
            pressed = MouseButtons.None;
            doubleClicked = false;
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            if (document != null) Fire<_IWebScreenEvents>(s => s.OnMouseMove(Event(e.Location, "mousemove", Buttons(pressed))));
        }

        protected override void OnMouseDoubleClick(MouseEventArgs e)
        {
            base.OnMouseDoubleClick(e);
            // As in the browser, dblclick follows the second mouseup.
            doubleClicked = true;
        }

        protected override void OnMouseWheel(MouseEventArgs e)
        {
            base.OnMouseWheel(e);
            if (document == null) return;
            int max = Math.Max(0, layout.Height - ClientSize.Height);
            document.ScrollTop = Math.Min(max, document.ScrollTop - e.Delta / 3);
            Invalidate();
            HTMLEventObj ev = Event(e.Location, "scroll", 0);
            ev.wheelDelta = e.Delta;
            Fire<_IWebScreenEvents>(s => s.OnScroll(ev));
        }

        #endregion
    }
}
