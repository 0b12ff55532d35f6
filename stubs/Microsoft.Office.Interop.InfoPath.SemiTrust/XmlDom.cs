// Stand-in for the XML DOM that InfoPath hands to form code (used by 011): the node members the
// form code calls, over System.Xml. One System.Xml node always comes back as the same DOMNode,
// so form code may compare nodes by identity.
using System.Runtime.CompilerServices;
using System.Xml;

namespace Microsoft.Office.Interop.InfoPath.SemiTrust
{
    /// <summary>
    /// Wraps System.Xml nodes in the MSXML-style node interfaces that form code uses. DOMNode.Of
    /// keeps each wrapper in a weak table keyed by its XmlNode, so the wrapper lives as long as
    /// that node does, and an XmlDocument is wrapped as a DOMDocument.
    /// </summary>
    public enum DOMNodeType
    {
        NODE_ELEMENT = 1,
        NODE_ATTRIBUTE = 2,
        NODE_TEXT = 3,
        NODE_DOCUMENT = 9
    }

    public interface IXMLDOMNode
    {
        string text { get; set; }
        string xml { get; }
        DOMNodeType nodeType { get; }
        string nodeName { get; }
        string baseName { get; }
        string prefix { get; }
        string namespaceURI { get; }
        IXMLDOMNode parentNode { get; }
        IXMLDOMNode firstChild { get; }
        IXMLDOMNode nextSibling { get; }
        IXMLDOMNodeList childNodes { get; }
        IXMLDOMNamedNodeMap attributes { get; }
        DOMDocument ownerDocument { get; }
        bool hasChildNodes();
    }

    public interface IXMLDOMNodeList
    {
        int length { get; }
        IXMLDOMNode item(int index);
    }

    public interface IXMLDOMNamedNodeMap
    {
        int length { get; }
        IXMLDOMNode item(int index);
        IXMLDOMNode getNamedItem(string name);
    }

    public class DOMNode : IXMLDOMNode
    {
        static readonly ConditionalWeakTable<XmlNode, DOMNode> nodes = new ConditionalWeakTable<XmlNode, DOMNode>();

        /// <summary>The System.Xml node under this DOM node.</summary>
        public XmlNode Node { get; private set; }

        protected DOMNode(XmlNode node)
        {
            Node = node;
        }

        /// <summary>The one DOM node of a System.Xml node (Nothing for Nothing).</summary>
        public static DOMNode Of(XmlNode node)
        {
            if (node == null)
                return null;
            return nodes.GetValue(node, n => n is XmlDocument ? new DOMDocument((XmlDocument)n) : new DOMNode(n));
        }

        public string text
        {
            get { return Node.InnerText; }
            set { Node.InnerText = value; }
        }

        public string xml { get { return Node.OuterXml; } }
        /// <summary>
        /// The System.Xml node type is cast unchanged, so XML declarations (17) and whitespace
        /// nodes (13, 14) give numbers outside MSXML's range of 1 to 12. MSXML reports a
        /// declaration as a processing instruction (7) instead.
        /// </summary>
        public DOMNodeType nodeType { get { return (DOMNodeType)Node.NodeType; } }
        public string nodeName { get { return Node.Name; } }
        public string baseName { get { return Node.LocalName; } }
        public string prefix { get { return Node.Prefix; } }
        public string namespaceURI { get { return Node.NamespaceURI; } }
        public IXMLDOMNode parentNode { get { return Of(Node.ParentNode); } }
        public IXMLDOMNode firstChild { get { return Of(Node.FirstChild); } }
        public IXMLDOMNode nextSibling { get { return Of(Node.NextSibling); } }
        public DOMDocument ownerDocument { get { return (DOMDocument)Of(Node.OwnerDocument); } }

        public IXMLDOMNodeList childNodes
        {
            get { return new NodeList(Node.ChildNodes); }
        }

        public IXMLDOMNamedNodeMap attributes
        {
            get { return Node.Attributes == null ? null : new NamedNodeMap(Node.Attributes); }
        }

        public bool hasChildNodes()
        {
            return Node.HasChildNodes;
        }

        class NodeList : IXMLDOMNodeList
        {
            readonly XmlNodeList list;
            public NodeList(XmlNodeList list) { this.list = list; }
            public int length { get { return list.Count; } }
            public IXMLDOMNode item(int index) { return Of(list[index]); }
        }

        class NamedNodeMap : IXMLDOMNamedNodeMap
        {
            readonly XmlAttributeCollection map;
            public NamedNodeMap(XmlAttributeCollection map) { this.map = map; }
            public int length { get { return map.Count; } }
            public IXMLDOMNode item(int index) { return Of(map[index]); }
            public IXMLDOMNode getNamedItem(string name) { return Of(map[name]); }
        }
    }

    public class DOMDocument : DOMNode
    {
        internal DOMDocument(XmlDocument document) : base(document)
        {
        }

        public IXMLDOMNode documentElement
        {
            get { return Of(((XmlDocument)Node).DocumentElement); }
        }
    }
}
