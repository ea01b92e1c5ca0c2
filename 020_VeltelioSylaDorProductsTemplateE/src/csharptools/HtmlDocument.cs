using System.Xml;
using HtmlAgilityPack;

namespace Veltelio.SylaDor.Libraries.csharptools
{
    /// <summary>
    /// Puts an HTML fragment into an XML element, parsed leniently: entities are decoded and a line break
    /// becomes CR LF, so the element's InnerText is the text as the page shows it.
    /// </summary>
    public class HtmlDocument
    {
        public static void SetInnerHtml(XmlElement a_node, string a_html)
        {
            HtmlAgilityPack.HtmlDocument html = new HtmlAgilityPack.HtmlDocument();
            html.LoadHtml(a_html ?? "");
            a_node.RemoveAll();
            copy_children(html.DocumentNode, a_node);
        }

        private static void copy_children(HtmlNode a_from, XmlElement a_to)
        {
            XmlDocument doc = a_to.OwnerDocument;
            foreach (HtmlNode child in a_from.ChildNodes)
            {
                if (child.NodeType == HtmlNodeType.Text)
                    a_to.AppendChild(doc.CreateTextNode(HtmlEntity.DeEntitize(child.InnerText)));
                else if (child.NodeType == HtmlNodeType.Element && child.Name == "br")
                    a_to.AppendChild(doc.CreateTextNode("\r\n"));
                else if (child.NodeType == HtmlNodeType.Element)
                {
                    XmlElement element = doc.CreateElement(XmlConvert.EncodeLocalName(child.Name));
                    foreach (HtmlAttribute attr in child.Attributes)
                        element.SetAttribute(XmlConvert.EncodeLocalName(attr.Name), HtmlEntity.DeEntitize(attr.Value));
                    copy_children(child, element);
                    a_to.AppendChild(element);
                }
            }
        }
    }
}
