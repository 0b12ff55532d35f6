using System;
using System.Collections.Generic;

namespace TALTALIA.Objects
{
    /// <summary>
    /// In-memory collection of requirements and links kept apart from the store; each added object
    /// gets a back reference to this store.
    /// </summary>
    public class DetachedObjectStore
    {
        #region properties
        private List<DetachedZenmezoObject> _ObjectList;
        public List<DetachedZenmezoObject> ObjectList
        {
            get
            {
                // Created on first access so callers never see null unless null is assigned
                // through the setter.
                if (_ObjectList == null) _ObjectList = new List<DetachedZenmezoObject>();
                return _ObjectList;
            }
            set
            {
                _ObjectList = value;
            }
        }

        #endregion
        public void AddObject(DetachedZenmezoObject detachedObject)
        {
            detachedObject.DetachedObjectStore = this;
            ObjectList.Add(detachedObject);
        }
        /// <summary>
        /// Get a DetachedReqObject by given its Requriement RIF key
        /// </summary>
        /// <param name="RifKey">the requirement RIF primary key to look for</param>
        /// <returns>A detached REquirement Object</returns>
        public DetachedReqObject GetReqObjectByReqRifKey(string RifKey)
        {
            foreach (DetachedReqObject myReq in GetReqObjects()) 
            {
                // Returns the first match; duplicate RIF keys after that are never returned.
                if (myReq.p_ZenmezoRifPrimaryKey == RifKey)
                {
                    return myReq;
                }
            }
            return null;
        }

        /// <summary>
        /// Get detachedObject by its xmlId
        /// </summary>
        /// <param name="xmlId">unique Id in memory</param>
        /// <returns>The matching detached object, or null</returns>
        private DetachedZenmezoObject GetObjectByXmlId(string xmlId)
        {
            foreach (DetachedZenmezoObject myObj in this.ObjectList)
            {
                // If the ID belongs to an object of another type, the typed getters below return
                // null, the same as when nothing is found.
                if (myObj.p_XmlId == xmlId)
                {
                    return myObj;
                }
            }
            return null;
        }

        /// <summary>
        /// Get requirement by its Xml ID
        /// </summary>
        /// <param name="xmlId">Xml ID to look for</param>
        /// <returns>A detached requirement</returns>
        public DetachedReqObject GetReqObjectByXmlId(string xmlId) 
        {
            return GetObjectByXmlId(xmlId) as DetachedReqObject;
        }


        /// <summary>
        /// get Hierarchical link form a given Unique ID
        /// </summary>
        /// <param name="xmlId">the unique ID to look for</param>
        /// <returns>A (empty) detached Hierarchical link</returns>
        public DetachedHierLink GetHierLinkByXmlId(string xmlId)
        {
            return GetObjectByXmlId(xmlId) as DetachedHierLink;
        }

        /// <summary>
        /// get logical link form a given Unique ID
        /// </summary>
        /// <param name="xmlId">the unique ID to look for</param>
        /// <returns>A (empty) detached logical link</returns>
        public DetachedLogLink GetLogLinkByXmlId(string xmlId)
        {
            return GetObjectByXmlId(xmlId) as DetachedLogLink;
        }


        /// <summary>
        /// Get all Hierarchical links contained in the object store
        /// </summary>
        /// <returns>Any hierachical link of the store</returns>
        public List<DetachedHierLink> GetHierLinks()
        {
            List<DetachedHierLink> links = new List<DetachedHierLink>();
            foreach (DetachedZenmezoObject obj in ObjectList)
            {
                // The exact type check excludes subclasses of DetachedHierLink; the other two
                // filters work the same way.
                if (obj.GetType() == typeof(DetachedHierLink))
                {
                    links.Add((DetachedHierLink) obj);
                }
            }
            return links;
        }

        
        /// <summary>
        /// Returns the requirements links
        /// </summary>
        /// <returns>List of logical links</returns>
        public  List<DetachedLogLink> GetLogLinks()
        {
            List<DetachedLogLink> links = new List<DetachedLogLink>();
            foreach (DetachedZenmezoObject obj in ObjectList)
            {
                if (obj.GetType() == typeof(DetachedLogLink))
                {
                    links.Add((DetachedLogLink)obj);
                }
            }
            return links;
        }
        
        /// <summary>
        /// Ge the requirements contained in the object store
        /// </summary>
        /// <returns>Array of requirements</returns>
        public  List<DetachedReqObject> GetReqObjects()
        {
            List<DetachedReqObject> reqs = new List<DetachedReqObject>();
            foreach (DetachedZenmezoObject obj in ObjectList)
            {
                if (obj.GetType() == typeof(DetachedReqObject))
                {
                    reqs.Add((DetachedReqObject)obj);
                }
            }
            return reqs;
        }
        
        /// <summary>
        /// Get the maximum requirement name lenght
        /// </summary>
        /// <returns>The maximum requirement name lenght</returns>
        public int GetMaxRequirementNameLength()
        {
            int maxLength = 0;
            foreach (DetachedReqObject myReq in GetReqObjects()) 
            {
                // Throws if any requirement has a null ReqName; an empty store returns 0.
                maxLength = Math.Max(maxLength, myReq.ReqName.Length);
            }
            return maxLength;
        }

        /// <summary>
        /// Get the maximum requirement ID lenght
        /// </summary>
        /// <returns>The maximum requirement ID lenght</returns>
        public int GetMaxRequirementIdLength()
        {
            int maxLength = 0;
            foreach (DetachedReqObject myReq in GetReqObjects()) 
            {
                // Throws if any requirement has a null p_ReqID.
                maxLength = Math.Max(maxLength, myReq.p_ReqID.Length); 
            }
            return maxLength;
        }
    }
}
