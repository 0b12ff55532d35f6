using System;
using System.Collections.Generic;
using System.Xml;
using SmApplic;
using SmRecList;

namespace TALTALIA.Objects
{
    /// <summary>
    /// A Requirement Object retrieved from an Xml document (DetachedObjectStore).
    /// </summary>
    public class DetachedReqObject : DetachedCseObject
    {
        #region Fields

        /// <summary>
        /// Links are kept in both directions: a hierarchical link is stored as a child link on its
        /// parent and as a parent link on its child.
        /// </summary>
        private List<DetachedHierLink> _parentHLinks;
        private List<DetachedHierLink> _childHLinks;
        private List<DetachedLogLink> _logicalLinks;

        private string _ReqName;
        private string _ReqID;
        // Set while this object's paths are being walked: a walk that comes back to it is a cycle.
        private bool _walkingPaths;

        #endregion

        #region Properties

        public List<DetachedHierLink> ParentHLinks
        {
            get
            {
                if (_parentHLinks == null)
                {
                    _parentHLinks = new List<DetachedHierLink>();
                }
                return _parentHLinks;
            }
            set { _parentHLinks = value; }
        }

        public List<DetachedHierLink> ChildHLinks
        {
            get
            {
                if (_childHLinks == null)
                {
                    _childHLinks = new List<DetachedHierLink>();
                }
                return _childHLinks;
            }
            set { _childHLinks = value; }
        }

        public List<DetachedLogLink> p_LogicalLinks
        {
            get
            {
                if (_logicalLinks == null)
                {
                    _logicalLinks = new List<DetachedLogLink>();
                }
                return _logicalLinks;
            }
            set { _logicalLinks = value; }
        }

        public string ReqName
        {
            get { return _ReqName; }
            set { _ReqName = value; }
        }

        public string p_ReqID
        {
            get { return _ReqID; }
            set { _ReqID = value; }
        }

        /// <summary>
        /// Recomputed on every read by walking all ancestors, so repeated reads repeat the whole
        /// walk.
        /// </summary>
        public List<string> HierarchicalPaths
        {
            get { return this.GetHierarchicalPaths(); }
        }

        #endregion


        #region Constructors



        /// <summary>
        /// Constructs a Requirement Object based on an XmlNode (xml document).
        /// </summary>
        /// <param name="smSession"></param>
        /// <param name="xmlNode"></param>
        public DetachedReqObject(ISmSession smSession, XmlNode xmlNode)
        {
            //Base Attributes
            GetBaseAttributes(smSession, xmlNode);

            //Req ID
            // The ID is read from the XML attribute and is the name; a TDM_DESCRIPTION in the base
            // attributes then replaces ReqName.
            p_ReqID = GetXMLValue(xmlNode, "ATTRIBUTE[@Name='TDM_ID']");
            ReqName = p_ReqID;

            //CSE RIF Primary Key
            p_CseRifPrimaryKey = GetXMLValue(xmlNode, "ATTRIBUTE[@Name='CSE_RIF_PRIMARY_KEY']");

            // Alternate Attributes
            if (this.Attributes.ContainsKey("TDM_DESCRIPTION"))
            {
                ReqName = this.Attributes["TDM_DESCRIPTION"];
            }
        }


        /// <summary>
        /// Constructs a Requirement Object based on an ISmObject (synergy session).
        /// </summary>
        /// <param name="smObject"></param>
        public DetachedReqObject(ISmObject smObject)
        {
            //No Xml ID, no base attributes
            p_XmlId = null;

            p_ClassName = smObject.SmClass.Name;
            ToolBox.RefreshObjectAttributes(smObject.ObjectStore.Session, ref smObject, "TDM_ID;TDM_DESCRIPTION;CSE_RIF_PRIMARY_KEY");

            //Attributes
            p_ReqID = smObject.Data.get_ValueAsString("TDM_ID");
            p_CseRifPrimaryKey = smObject.Data.get_ValueAsString("CSE_RIF_PRIMARY_KEY");

            // Alternate Attributes
            ReqName = smObject.Data.get_ValueAsString("TDM_DESCRIPTION");

        }


        #endregion


        #region Methods

        /// <summary>
        /// Associates the specified DetachedHierLink as a child link.
        /// </summary>
        /// <param name="childHLink"></param>
        public void AddChildHLink(DetachedHierLink childHLink)
        {
            // Adding the same link twice has no effect, and the link's parent is set only when it
            // is first added.
            if ((this.ChildHLinks.Contains(childHLink) == false))
            {
                childHLink.ParentReqObject = this;
                ChildHLinks.Add(childHLink);
            }
        }

        /// <summary>
        /// Associates the specified DetachedHierLink as a parent link.
        /// </summary>
        /// <param name="parentHLink"></param>
        public void AddParentHLink(DetachedHierLink parentHLink)
        {
            if ((this.ParentHLinks.Contains(parentHLink) == false))
            {
                parentHLink.ChildReqObject = this;
                ParentHLinks.Add(parentHLink);
            }
        }

        /// <summary>
        /// Returns all the hierarchical paths that the requirements object can be related to(computing all the upward hierarchical links).
        /// Paths are represented by the sequence of the object primary keys separated with '/'.
        /// No cycle exist.
        /// </summary>
        /// <returns></returns>
        private List<string> GetHierarchicalPaths()
        {
            char separator = '/';
            List<string> upHierPaths = new List<string>();

            if (_walkingPaths)
            {
                return upHierPaths;
            }
            _walkingPaths = true;
            if (this.ParentHLinks.Count > 0)
            {
                foreach (DetachedHierLink parentHLink in this.ParentHLinks)
                {
                    DetachedReqObject parentObj = parentHLink.ParentReqObject;

                    foreach (string parentPath in parentObj.HierarchicalPaths)
                    {
                        List<string> parPathEl = new List<string>(parentPath.Split(separator));

                        if (parPathEl.Contains(this.p_CseRifPrimaryKey) == false)
                        {
                            upHierPaths.Add(parentPath + separator + this.p_CseRifPrimaryKey);
                        }
                    }
                }
            }
            else
            {
                // An object with no parent links is a root, so its only path is its own key.
                upHierPaths.Add(this.p_CseRifPrimaryKey);
            }
            _walkingPaths = false;

            return upHierPaths;
        }



        /// <summary>
        /// Returns the DetachedLogLink associated with the specified DetachedReqObject.
        /// </summary>
        /// <param name="sourceObject"></param>
        /// <returns></returns>
        public DetachedLogLink GetLogicalLinkToSource(DetachedReqObject sourceObject)
        {
            foreach (DetachedLogLink logicalLink in this.p_LogicalLinks)
            {
                // Matches by reference, so only the same in-memory object counts, not an equal one
                // loaded separately.
                if (logicalLink.ReqObject1 == sourceObject)
                {
                    return logicalLink;
                }
            }
            return null;
        }

        public DetachedHierLink GetHierarchicalLinkToParent(DetachedReqObject parentObject)
        {
            foreach (DetachedHierLink hierLink in this.ParentHLinks)
            {
                if (hierLink.ParentReqObject == parentObject)
                {
                    return hierLink;
                }
            }
            return null;
        }

        /// <summary>
        /// Returns the Lifecycle state of the Object in the Database (-1  is not found).
        /// </summary>
        /// <returns></returns>
        public int GetDatabaseLifeCycleState(ISmSession smSession)
        {
            // -1 stands for "not found"; it can also mean the object exists but its hierarchy does
            // not match, because CheckDbExistence returns null in that case.
            ISmObject smObject = this.CheckDbExistence(smSession);

            if (smObject == null)
            {
                return -1;
            }

            return smObject.Data.get_ValueAsInteger("STATE");
        }



        /// <summary>
        /// Check if this object already exists in the SmSession (using the PrimaryKey attribute).
        /// </summary>
        /// <param name="smSession"></param>
        /// <param name="ParentObject"></param>
        /// <param name="LinkedAsChild"></param>
        /// <returns></returns>
        public ISmObject CheckDbExistence(ISmSession smSession, ISmObject ParentObject, out bool LinkedAsChild)
        {
            //Verify if a Defined object has the same primary key
            ISmObject smObject = null;
            SmRecordList smRecordList;

            //Create a query (open a new connection with the database)
            SmQuery smQuery = smSession.ObjectStore.NewQuery();

            //Get the query definition
            ISmQueryDefinition queryDefinition = smQuery.QueryDefinition;

            // Primary keys are compared case-sensitively, so keys that differ only in case are
            // different objects.
            queryDefinition.CaseSensitive = true;

            LinkedAsChild = false;

            //Query on selected Class
            queryDefinition.Roles.Add(ParentObject.ClassId, "F");
            queryDefinition.Roles.Add(ParentObject.SmClass.DefaultHierachicalClassId, "L");
            queryDefinition.Roles.Add(ParentObject.SmClass.SuperClassId, "S");

            //Select attribute to retrieve from the database (for each role)
            queryDefinition.Select.Add("STATE", "S", true);
            queryDefinition.Select.Add("CLASS_ID", "S", true);
            queryDefinition.Select.Add("OBJECT_ID", "S", true);

            queryDefinition.Where.Add(string.Empty, "OBJECT_ID", "=", ParentObject.ObjectId, false, "F");
            queryDefinition.Where.Add(string.Empty, "CLASS_ID", "=", ParentObject.ClassId, false, "F");
            queryDefinition.Where.Add(string.Empty, "CSE_RIF_PRIMARY_KEY", "=", this.p_CseRifPrimaryKey, false, "S");

            //Run Query
            smQuery.Run();

            //Fetch Results
            smRecordList = smQuery.QueryResult;
            if (smRecordList.RecordCount > 0)
            {
                LinkedAsChild = true;
                // Only the first matching record is used and resolved to its last revision; other
                // matches are ignored.
                smObject = ToolBox.LastRevisionObjectFromRecord(smSession, smRecordList.GetRecord(0));
                return smObject;
            }

            // Second pass runs a new, plain search of the Requirements class by primary key
            // anywhere in the database; LinkedAsChild stays false.
            smQuery = smSession.ObjectStore.NewQuery();
            queryDefinition = smQuery.QueryDefinition;
            queryDefinition.CaseSensitive = true;
            queryDefinition.Roles.Add(ToolBox.ClassIDFromClassName(smSession, "Requirements"), "F");
            queryDefinition.Select.Add("STATE", "F", true);
            queryDefinition.Select.Add("CLASS_ID", "F", true);
            queryDefinition.Select.Add("OBJECT_ID", "F", true);
            queryDefinition.Where.Add(string.Empty, "CSE_RIF_PRIMARY_KEY", "=", this.p_CseRifPrimaryKey, false, "F");

            //Run Query
            smQuery.Run();

            //Fetch Results
            smRecordList = smQuery.QueryResult;
            if (smRecordList.RecordCount < 1)
            {
                return null;
            }

            smObject = ToolBox.LastRevisionObjectFromRecord(smSession, smRecordList.GetRecord(0));

            return smObject;
        }

        /// <summary>
        /// Check if this object already exists in the SmSession (using the PrimaryKey attribute).
        /// </summary>
        /// <param name="smSession"></param>
        /// <returns></returns>
        public ISmObject CheckDbExistence(ISmSession smSession)
        {
            SmQuery smQuery = smSession.ObjectStore.NewQuery();

            ISmQueryDefinition queryDefinition = smQuery.QueryDefinition;

            queryDefinition.CaseSensitive = true;

            queryDefinition.Roles.Add(ToolBox.ClassIDFromClassName(smSession, "Requirements"), "F");
            queryDefinition.Select.Add("STATE", "F", true);
            queryDefinition.Select.Add("CLASS_ID", "F", true);
            queryDefinition.Select.Add("OBJECT_ID", "F", true);
            queryDefinition.Where.Add(string.Empty, "CSE_RIF_PRIMARY_KEY", "=", this.p_CseRifPrimaryKey, false, "F");

            //Run Query
            smQuery.Run();

            //Fetch Results
            SmRecordList smRecordList = smQuery.QueryResult;
            if (smRecordList.RecordCount < 1)
            {
                return null;
            }

            ISmObject smObject = ToolBox.LastRevisionObjectFromRecord(smSession, smRecordList.GetRecord(0));
            ToolBox.RefreshObjectAttributes(smSession, ref smObject, "TDM_ID;CSE_RIF_PRIMARY_KEY");

            // Finding the key alone is not enough: the object counts as existing only if one of
            // its database paths ends with one of the paths worked out from the document.
            List<string> dbObjHierPaths = ToolBox.GetObjectHierarchicalPaths(smSession, smObject);

            List<string> detachedReqHierPaths = this.HierarchicalPaths;

            bool hierPathMatch = false;
            foreach (string dbObjHierPath in dbObjHierPaths)
            {
                foreach (string detReqObjectHierPath in detachedReqHierPaths)
                {
                    // A suffix test on whole keys, so a document path "B/C" matches a database
                    // path "A/B/C" but not "A/XB/C"; a document path with more levels than the
                    // database path cannot match.
                    if (dbObjHierPath == detReqObjectHierPath || dbObjHierPath.EndsWith("/" + detReqObjectHierPath))
                    {
                        hierPathMatch = true;
                        break;
                    }
                }

                if (hierPathMatch)
                {
                    break;
                }
            }

            if (hierPathMatch)
            {
                return smObject;
            }

            return null;
        }

        #endregion
    }

    /// <summary>
    /// A Hierarchical Link Object retrieved from an Xml document (DetachedObjectStore).
    /// </summary>
    public class DetachedHierLink : DetachedLink
    {
        #region Fields

        private DetachedReqObject _parentReqObject;
        private DetachedReqObject _childReqObject;

        #endregion

        #region Properties

        public DetachedReqObject ParentReqObject
        {
            get { return _parentReqObject; }
            set { _parentReqObject = value; }
        }

        public DetachedReqObject ChildReqObject
        {
            get { return _childReqObject; }
            set { _childReqObject = value; }
        }
        #endregion

        #region Constructors

        /// <summary>
        /// Constructs a Hierarchical Link Object based on an XmlNode (xml document).
        /// </summary>
        /// <param name="smSession"></param>
        /// <param name="xmlNode"></param>
        /// <param name="detachedObjectStore"></param>
        public DetachedHierLink(ISmSession smSession, XmlNode xmlNode, DetachedObjectStore detachedObjectStore)
        {
            GetBaseAttributes(smSession, xmlNode);

            // Both link ends are required and must already be loaded in the store, so requirement
            // objects have to be read before hierarchical links.
            string childXmlId = GetXMLValue(xmlNode, "@ChildId");
            if (string.IsNullOrEmpty(childXmlId) == true)
            {
                throw new Exception("Null ChildId value found for a Hierarchical Link (Id='" + p_XmlId + "') in the document.");
            }

            string parentXmlId = GetXMLValue(xmlNode, "@ParentId");
            if (string.IsNullOrEmpty(parentXmlId) == true)
            {
                throw new Exception("Null ParentId value found for a Hierarchical Link (Id='" + p_XmlId + "') in the document.");
            }



            //Associate the current DetachedHierLink Object the parent DetachedReqObject Object
            DetachedReqObject parentReqObj = detachedObjectStore.GetReqObjectByXmlId(parentXmlId);
            if (parentReqObj == null)
            {
                throw new Exception("The parent object (Id='" + parentXmlId + "') of a Hierarchical Link (Id='" + p_XmlId + "') could not be found.");
            }

            DetachedReqObject childReqObj = detachedObjectStore.GetReqObjectByXmlId(childXmlId);
            if (childReqObj == null)
            {
                throw new Exception("The child object (Id='" + childXmlId + "') of a Hierarchical Link (Id='" + p_XmlId + "') could not be found.");
            }

            // The link registers itself with both ends, which also sets its ParentReqObject and
            // ChildReqObject.
            parentReqObj.AddChildHLink(this);
            childReqObj.AddParentHLink(this);
        }

        /// <summary>
        /// Constructs a Hierarchical Link Object based on two DetachedReqObject nodes.
        /// </summary>
        /// <param name="parentReq"></param>
        /// <param name="childReq"></param>
        public DetachedHierLink(DetachedReqObject parentReq, DetachedReqObject childReq)
        {
            p_XmlId = null;

            parentReq.AddChildHLink(this);
            childReq.AddParentHLink(this);

        }

        #endregion
    }
}
