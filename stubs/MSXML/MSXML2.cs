// Stand-in for MSXML2 (outside code): DOMDocument, IXMLDOMNode, IXMLDOMElement and the attribute map, with only the
// members the callers use, each handed on to System.Xml. XmlNode gives the System.Xml node behind a wrapper.
using System.Runtime.InteropServices;
using System.Xml;

namespace MSXML2
{
    public interface IXMLDOMNamedNodeMap
    {
        IXMLDOMNode getNamedItem(string name);
    }

    public interface IXMLDOMNode
    {
        string nodeName { get; }
        string text { get; set; }
        string xml { get; }
        IXMLDOMNode firstChild { get; }
        IXMLDOMNamedNodeMap attributes { get; }
        IXMLDOMNode appendChild(IXMLDOMNode newChild);
        XmlNode XmlNode { get; }
    }

    public interface IXMLDOMElement : IXMLDOMNode
    {
        void setAttribute(string name, object value);
        object getAttribute(string name);
    }

    /// <summary>Wrapper of one System.Xml node; elements get the element interface.</summary>
    public class XMLDOMNode : IXMLDOMElement, IXMLDOMNamedNodeMap
    {
        private readonly XmlNode node;

        internal XMLDOMNode(XmlNode node) { this.node = node; }

        public static XMLDOMNode Wrap(XmlNode node) { return node == null ? null : new XMLDOMNode(node); }

        public XmlNode XmlNode { get { return node; } }
        public string nodeName { get { return node.Name; } }
        public string text { get { return node.InnerText; } set { node.InnerText = value; } }
        public string xml { get { return node.OuterXml; } }
        public IXMLDOMNode firstChild { get { return Wrap(node.FirstChild); } }
        public IXMLDOMNamedNodeMap attributes { get { return node.Attributes == null ? null : this; } }

        public IXMLDOMNode getNamedItem(string name) { return Wrap(node.Attributes[name]); }

        public IXMLDOMNode appendChild(IXMLDOMNode newChild)
        {
            XmlNode child = newChild.XmlNode;
            XmlDocument own = node as XmlDocument ?? node.OwnerDocument;
            if (child.OwnerDocument != own)
                child = own.ImportNode(child, true);
            return Wrap(node.AppendChild(child));
        }

        public void setAttribute(string name, object value) { ((XmlElement)node).SetAttribute(name, System.Convert.ToString(value)); }

        public object getAttribute(string name)
        {
            XmlAttribute a = ((XmlElement)node).GetAttributeNode(name);
            return a == null ? null : a.Value;
        }

        public override bool Equals(object obj) { return obj is XMLDOMNode n && n.node == node; }
        public override int GetHashCode() { return node.GetHashCode(); }
    }

    [ProgId("MSXML2.DOMDocument")]
    public class DOMDocument : IXMLDOMNode
    {
        private XmlDocument doc = new XmlDocument();

        /// <summary>
        /// Stored but never read: loading here always finishes before load returns, whereas MSXML
        /// with async true may return before the document is loaded.
        /// </summary>
        public bool async { get; set; } = true;

        public XmlNode XmlNode { get { return doc; } }
        public string nodeName { get { return doc.Name; } }
        public string text { get { return doc.InnerText; } set { doc.InnerText = value; } }
        public string xml { get { return doc.OuterXml; } }
        public IXMLDOMNode firstChild { get { return XMLDOMNode.Wrap(doc.FirstChild); } }
        public IXMLDOMNamedNodeMap attributes { get { return null; } }

        public IXMLDOMNode appendChild(IXMLDOMNode newChild) { return new XMLDOMNode(doc).appendChild(newChild); }

        public IXMLDOMElement documentElement
        {
            get { return XMLDOMNode.Wrap(doc.DocumentElement); }
            set
            {
                XmlNode root = value.XmlNode;
                if (root.OwnerDocument != doc)
                    root = doc.ImportNode(root, true);
                else if (root.ParentNode != null)
                    root.ParentNode.RemoveChild(root);
                if (doc.DocumentElement != null)
                    doc.ReplaceChild(root, doc.DocumentElement);
                else
                    doc.AppendChild(root);
            }
        }

        public bool load(object source)
        {
            // Only malformed XML gives false here; a missing or unreadable file throws, where
            // MSXML's load returns false instead.
            try { doc.Load(source.ToString()); return true; }
            catch (XmlException) { return false; }
        }

        public bool loadXML(string bstrXML)
        {
            try { doc.LoadXml(bstrXML); return true; }
            catch (XmlException) { return false; }
        }

        /// <summary>
        /// The destination is always used as a path through ToString, whereas MSXML's save also
        /// accepts a stream or another document.
        /// </summary>
        public void save(object destination) { doc.Save(destination.ToString()); }

        public IXMLDOMElement createElement(string tagName) { return XMLDOMNode.Wrap(doc.CreateElement(tagName)); }
    }

    public class DOMDocumentClass : DOMDocument { }
}
