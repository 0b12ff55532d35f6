/*
 * Common base for objects read from an XML document. It holds a class name, an XML id, a
 * name-to-text attribute dictionary and the ZENMEZO_RIF_PRIMARY_KEY value. Subclass constructors
 * call GetBaseAttributes, which reads @Name and @Id through GetXMLValue and then loads the
 * ATTRIBUTE children. A null XML id marks data that has no XML source.
 */
using System;
using System.Collections.Generic;
using System.Xml;
using SmApplic;

namespace TALTALIA.Objects
{
    public abstract class DetachedZenmezoObject
    {
        private DetachedObjectStore _DetachedObjectStore;

        private string _ClassName;
        private string _ZenmezoRifPrimaryKey;
        private string _XmlId;


        private Dictionary<string, string> _Attributes = null;


        public DetachedObjectStore DetachedObjectStore
        {
            get { return this._DetachedObjectStore; }
            set { this._DetachedObjectStore = value; }
        }

        public string p_ClassName
        {
            get { return this._ClassName; }
            set { this._ClassName = value; }
        }

        public string p_ZenmezoRifPrimaryKey
        {
            get { return this._ZenmezoRifPrimaryKey; }
            set { this._ZenmezoRifPrimaryKey = value; }
        }

        public string p_XmlId
        {
            get { return this._XmlId; }
            set { this._XmlId = value; }
        }

        /// <summary>
        /// Only null counts as virtual; an empty id read from XML still counts as real data.
        /// </summary>
        public bool p_IsVirtualData
        {
            get { return (this.p_XmlId == null); }
        }

        /// <summary>
        /// Created lazily, so assigning null makes the next read return a new empty dictionary.
        /// </summary>
        public Dictionary<string, string> Attributes
        {
            get
            {
                if (this._Attributes == null) this._Attributes = new Dictionary<string, string>();
                return this._Attributes;
            }
            set { this._Attributes = value; }
        }

        protected string GetXMLValue(XmlNode xmlNode, string xPathExpr)
        {
            XmlNodeList xmlNodeList = xmlNode.SelectNodes(xPathExpr);
            if (xmlNodeList == null || xmlNodeList.Count == 0)
            {
                throw new Exception("The node '" + xPathExpr + "' could not be found in the " + xmlNode.Name + " node.");
            }
            if (xmlNodeList.Count > 1)
            {
                throw new Exception("Multiple nodes found for the expression '" + xPathExpr + "' in the " + xmlNode.Name + " node.");
            }
            return xmlNodeList[0].InnerText;
        }

        /// <summary>
        /// Dictionary.Add throws on a repeated Name, so calling this twice on the same node fails.
        /// A matching ATTRIBUTE's text is also cached as the primary key while remaining in the
        /// dictionary.
        /// </summary>
        protected void FillAttributes(XmlNode xmlNode) 
        {
            XmlNodeList attributeList = xmlNode.SelectNodes("ATTRIBUTE");
            foreach (XmlNode attribute in attributeList)
            {
                this.Attributes.Add(attribute.Attributes["Name"].Value, attribute.InnerText);
                if (attribute.Attributes["Name"].Value == "ZENMEZO_RIF_PRIMARY_KEY") this._ZenmezoRifPrimaryKey = attribute.InnerText;
            }
        }

        
        
        /// <summary>
        /// Gets the 'Name', 'Rif ID' and 'Xml ID'.
        /// </summary>
        /// <param name="smSession"></param>
        /// <param name="xmlNode"></param>
        protected void GetBaseAttributes(ISmSession smSession, XmlNode xmlNode)
        {
            // Reading order is class name, then id, then attributes. A missing @Name or @Id throws
            // before any attribute is loaded.
            this._ClassName = GetXMLValue(xmlNode, "@Name");

            this._XmlId = GetXMLValue(xmlNode, "@Id");
            FillAttributes(xmlNode);
        }
    }
    
}
