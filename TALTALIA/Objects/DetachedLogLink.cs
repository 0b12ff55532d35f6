/*
 * Builds a logical link between two DetachedReqObject instances. The link comes either from an XML
 * node, whose @Id1 and @Id2 are resolved through the DetachedObjectStore, or directly from two
 * objects as a virtual link. Both constructors add the link to the p_LogicalLinks of both
 * endpoints, so it can be reached from either side.
 */
using System;
using System.Xml;
using SmApplic;

namespace TALTALIA.Objects
{
    public class DetachedLogLink : DetachedLink
    {
        private DetachedReqObject _ReqObject1;
        private DetachedReqObject _ReqObject2;

        public DetachedReqObject ReqObject1
        {
            get { return this._ReqObject1; }
            set { this._ReqObject1 = value; }
        }

        public DetachedReqObject ReqObject2
        {
            get { return this._ReqObject2; }
            set { this._ReqObject2 = value; }
        }

        public DetachedLogLink(ISmSession smSession, XmlNode xmlNode, DetachedObjectStore detachedObjectStore)
        {
            GetBaseAttributes(smSession, xmlNode);


            string xmlChildReqId = GetXMLValue(xmlNode, "@Id1");
            if (string.IsNullOrEmpty(xmlChildReqId))
            {
                throw new Exception("Null ChildId value found for a Logical Link (Id='" + this.p_XmlId + "') in the document.");
            }
            string xmlParentReqId = GetXMLValue(xmlNode, "@Id2");
            if (string.IsNullOrEmpty(xmlParentReqId))
            {
                throw new Exception("Null ParentId value found for a Logical Link (Id='" + this.p_XmlId + "') in the document.");
            }

            // A null result here means the referenced requirement is not in the store.
            DetachedReqObject childReq = detachedObjectStore.GetReqObjectByXmlId(xmlChildReqId);
            if (childReq == null)
            {
                throw new Exception("The Object 1 (source) (Id='" + xmlChildReqId + "') of a Logical Link (Id='" + this.p_XmlId + "') could not be found.");
            }
            DetachedReqObject parentReq = detachedObjectStore.GetReqObjectByXmlId(xmlParentReqId);
            if (parentReq == null)
            {
                throw new Exception("The Object 2 (target) (Id='" + xmlParentReqId + "') of a Logical Link (Id='" + this.p_XmlId + "') could not be found.");
            }


            // The link is registered only after both ends have resolved, so a constructor that
            // throws leaves no endpoint holding it.
            this.ReqObject1 = childReq;
            ReqObject1.p_LogicalLinks.Add(this);
            this.ReqObject2 = parentReq;
            ReqObject2.p_LogicalLinks.Add(this);
        }
        /// <summary>
        /// A null p_XmlId makes p_IsVirtualData true. If the same object is passed twice, its
        /// p_LogicalLinks receives the link twice.
        /// </summary>
        public DetachedLogLink(DetachedReqObject sourceReq, DetachedReqObject targetReq)
        {
            this.p_XmlId = null;// Virtual Link
            this.ReqObject1 = sourceReq;
            ReqObject1.p_LogicalLinks.Add(this);
            this.ReqObject2 = targetReq;
            ReqObject2.p_LogicalLinks.Add(this);
        }

    }
}
