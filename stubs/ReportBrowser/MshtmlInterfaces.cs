// Stand-in for the MSHTML type library (outside code): the DOM interfaces the template editor calls, implemented
// over HtmlAgilityPack in HtmlDom.cs. Only the members the callers use are declared.
using System.Collections;

namespace mshtml
{
    /// <summary>
    /// Declared as ordinary managed interfaces, without the ComImport and Guid attributes that the
    /// MSHTML interop assembly puts on these interfaces. A cast to them therefore succeeds only for
    /// classes that implement them in managed code, and not for a browser's COM objects.
    /// </summary>
    public interface IHTMLDOMNode
    {
        int nodeType { get; }
        string nodeName { get; }
        object nodeValue { get; set; }
        IHTMLDOMNode parentNode { get; }
        object childNodes { get; }
        object attributes { get; }
        IHTMLDOMNode firstChild { get; }
        IHTMLDOMNode nextSibling { get; }
        bool hasChildNodes();
        IHTMLDOMNode appendChild(IHTMLDOMNode newChild);
        IHTMLDOMNode insertBefore(IHTMLDOMNode newChild, object refChild);
        IHTMLDOMNode removeChild(IHTMLDOMNode oldChild);
    }

    public interface IHTMLElement
    {
        string id { get; set; }
        string className { get; set; }
        string tagName { get; }
        IHTMLStyle style { get; }
        object children { get; }
        object all { get; }
        string innerHTML { get; set; }
        string innerText { get; set; }
        string outerHTML { get; }
        IHTMLElement parentElement { get; }
        IHTMLElement offsetParent { get; }
        int offsetTop { get; }
        int offsetLeft { get; }
        int offsetWidth { get; }
        int offsetHeight { get; }
        object getAttribute(string strAttributeName, int lFlags);
        void setAttribute(string strAttributeName, object AttributeValue, int lFlags);
        bool removeAttribute(string strAttributeName, int lFlags);
        void insertAdjacentHTML(string where, string html);
    }

    public interface IHTMLElement2
    {
        int scrollTop { get; set; }
        int scrollLeft { get; set; }
        int clientWidth { get; }
        int clientHeight { get; }
    }

    public interface IHTMLElementCollection : IEnumerable
    {
        int length { get; }
        object item(object name, object index);
        object tags(object tagName);
    }

    public interface IHTMLDOMChildrenCollection : IEnumerable
    {
        int length { get; }
        object item(int index);
    }

    public interface IHTMLAttributeCollection : IEnumerable
    {
        int length { get; }
        object item(ref object name);
    }

    public interface IHTMLDOMAttribute
    {
        string nodeName { get; }
        object nodeValue { get; set; }
        bool specified { get; }
    }

    public interface IHTMLStyle
    {
        string cssText { get; set; }
        object color { get; set; }
        object backgroundColor { get; set; }
        string fontFamily { get; set; }
        object fontSize { get; set; }
        string fontWeight { get; set; }
        string fontStyle { get; set; }
        bool textDecorationUnderline { get; set; }
        bool textDecorationLineThrough { get; set; }
        string textAlign { get; set; }
        object verticalAlign { get; set; }
        object width { get; set; }
        object height { get; set; }
        string borderTop { get; set; }
        string borderBottom { get; set; }
        string borderLeft { get; set; }
        string borderRight { get; set; }
        string border { get; set; }
        object getAttribute(string strAttributeName, int lFlags);
        void setAttribute(string strAttributeName, object AttributeValue, int lFlags);
        bool removeAttribute(string strAttributeName, int lFlags);
    }

    public interface IHTMLTableCell
    {
        int colSpan { get; set; }
        int rowSpan { get; set; }
        int cellIndex { get; }
        object width { get; set; }
        object height { get; set; }
        string align { get; set; }
        string vAlign { get; set; }
        object bgColor { get; set; }
        object borderColor { get; set; }
        string background { get; set; }
        bool noWrap { get; set; }
    }

    public interface IHTMLTableRow
    {
        IHTMLElementCollection cells { get; }
        int rowIndex { get; }
        int sectionRowIndex { get; }
        object insertCell(int index);
        void deleteCell(int index);
    }

    public interface IHTMLTable
    {
        IHTMLElementCollection rows { get; }
        object insertRow(int index);
        void deleteRow(int index);
    }

    public interface IHTMLTableSection
    {
        IHTMLElementCollection rows { get; }
        object insertRow(int index);
        void deleteRow(int index);
    }

    /// <summary>Both COL and COLGROUP.</summary>
    public interface IHTMLTableCol
    {
        object width { get; set; }
        int span { get; set; }
    }

    public interface IHTMLImgElement
    {
        string src { get; set; }
        string alt { get; set; }
        int width { get; set; }
        int height { get; set; }
    }

    public interface IHTMLSpanElement { }

    public interface IHTMLLocation
    {
        string href { get; set; }
    }

    public interface IHTMLSelectionObject
    {
        void empty();
    }

    public interface IHTMLDocument2
    {
        IHTMLElementCollection all { get; }
        IHTMLElement body { get; }
        IHTMLSelectionObject selection { get; }
        IHTMLLocation location { get; }
        string url { get; }
        IHTMLElement createElement(string eTag);
        void close();
    }

    public interface IHTMLEventObj2
    {
        IHTMLElement srcElement { get; }
        int button { get; }
        int clientX { get; }
        int clientY { get; }
        int x { get; }
        int y { get; }
        string type { get; }
    }

    public interface IHTMLEventObj4
    {
        int wheelDelta { get; }
    }
}
