using System;
using System.Collections.Generic;
using SmApplic;
using SmRecList;

namespace TALTALIA
{
    /// <summary>
    /// Node of a derivation tree built from a requirement in the session; each node holds its
    /// derived children, the requirement it was reached from, and the modules that contain it.
    /// </summary>
    class Requirement
    {
        #region Fields

        SmSession _smSession;
        ISmObject _innerSmObject;

        int _depth;

        List<Requirement> _childrenRequirements;
        Requirement _parentRequirement;
        List<ReqModule> _parentModules;


        #endregion

        #region Properties

        /// <summary>
        /// Empty when there is no inner object, so comparisons against an empty ID match nothing
        /// built from a real object.
        /// </summary>
        public string UniqueID
        {
            get
            {
                string uid = string.Empty;
                if (_innerSmObject != null)
                {
                    uid = ToolBox.BuildUniqueID(_innerSmObject);
                }
                return uid;
            }
        }

        /// <summary>
        /// Returns the ClassName of the inner Object.
        /// </summary>
        public string ClassName
        {
            get
            {
                return ToolBox.ClassNameFromClassID(_smSession, this.ClassID);
            }
        }


        /// <summary>
        /// Returns the ClassId of the inner Object.
        /// </summary>
        public short ClassID
        {
            get
            {
                return _innerSmObject.ClassId;
            }
        }


        /// <summary>
        /// Returns the ObjectId of the inner Object.
        /// </summary>
        public int ObjectID
        {
            get
            {
                return _innerSmObject.ObjectId;
            }
        }


        /// <summary>
        /// Returns the RequirementID (TDM_ID)
        /// This method ensures that the attribute was loaded. If not, it reloads it from BD.
        /// </summary>
        public string RequirementID
        {
            get
            {
                // An empty TDM_ID is taken to mean the attribute was not loaded, so a single
                // reload is tried; a value still empty after the reload is returned as is.
                string reqID = _innerSmObject.Data.get_Value("TDM_ID").ToString();

                if (string.IsNullOrEmpty(reqID))
                {
                    //Reload from DB
                    ToolBox.RefreshObjectAttributes(_smSession, ref _innerSmObject, "TDM_ID");

                    reqID = _innerSmObject.Data.get_Value("TDM_ID").ToString();
                }
                return reqID;
            }
        }


        /// <summary>
        /// Returns the RequirementName (TDM_DESCRIPTION)
        /// This method ensures that the attribute was loaded. If not, it reloads it from BD.
        /// </summary>
        public string RequirementName
        {
            get
            {
                string reqName = _innerSmObject.Data.get_Value("TDM_DESCRIPTION").ToString();

                if (string.IsNullOrEmpty(reqName))
                {
                    //Reload from DB
                    ToolBox.RefreshObjectAttributes(_smSession, ref _innerSmObject, "TDM_DESCRIPTION");

                    reqName = _innerSmObject.Data.get_Value("TDM_DESCRIPTION").ToString();
                }
                return reqName;
            }
        }


        /// <summary>
        /// Depth 1 is the root; BuildRequirementsTree refuses anything below 1, so the root's Depth
        /// must be set before building.
        /// </summary>
        public int Depth
        {
            get
            {
                return _depth;
            }
            set
            {
                _depth = value;
            }
        }


        /// <summary>
        /// Created lazily so callers can read Count before any retrieval without a null check.
        /// </summary>
        public List<Requirement> ChildrenRequirements
        {
            get
            {
                if (_childrenRequirements == null)
                {
                    _childrenRequirements = new List<Requirement>();
                }
                return _childrenRequirements;
            }
        }

        public Requirement ParentRequirement
        {
            get
            {
                return _parentRequirement;
            }
            set
            {
                _parentRequirement = value;
            }
        }


        public List<ReqModule> ParentModules
        {
            get
            {
                if (_parentModules == null)
                {
                    _parentModules = new List<ReqModule>();
                }
                return _parentModules;
            }
        }

        #endregion


        /// <summary>
        /// Constructor of a Requirement Object. with an SmRecord input value
        /// </summary>
        /// <param name="smSession"></param>
        /// <param name="smRecord"></param>
        public Requirement(SmSession smSession, SmRecord smRecord)
        {
            _smSession = smSession;

            ISmObject smObj = ToolBox.ObjectFromRecord(_smSession, smRecord);

            //Load requirement attributes
            ToolBox.RefreshObjectAttributes(_smSession, ref smObj, "TDM_ID;TDM_DESCRIPTION");

            _innerSmObject = smObj;

            InitRequirement();
        }


        /// <summary>
        /// Constructor of a Requirement Object.
        /// </summary>
        /// <param name="smSession"></param>
        /// <param name="smObject"></param>
        public Requirement(SmSession smSession, ISmObject smObject)
        {
            _smSession = smSession;

            //Load requirement attributes
            ToolBox.RefreshObjectAttributes(_smSession, ref smObject, "TDM_ID;TDM_DESCRIPTION");

            _innerSmObject = smObject;

            InitRequirement();
        }

        private void InitRequirement()
        {
        }




        /// <summary>
        /// Starting from the current requirement, great all the Children Requirements that can be found up to the specified depth.
        /// This method runs recursively.
        /// This method also retrieves all the parent modules.
        /// </summary>
        public void BuildRequirementsTree()
        {
            // Depth drives both the stop condition and the children's depths, so an unset depth of
            // 0 would give wrong levels.
            if (this.Depth < 1)
            {
                throw new Exception("A Requirement Depth must be superior or equal to 1 in order to build the Requirement Tree.");
            }

            //Retrieve children requirements
            RetrieveChildrenRequirements();


            //Retrieve parent modules
            foreach (Requirement chldReq in ChildrenRequirements)
            {
                chldReq.RetrieveParentModules();
            }
            if (this.Depth == 1)
            {
                RetrieveParentModules();
            }


            //Build children requirement Tree
            if ((this.Depth + 1) < ExportDerivMatrix.DM_MAX_DEPTH)
            {
                foreach (Requirement chldReq in ChildrenRequirements)
                {
                    //Recursive call
                    chldReq.BuildRequirementsTree();
                }
            }
            else
            {
                //Check if there are children after max depth for user notification warning
                if (ExportDerivMatrix.DM_DepthOverflow == false)
                {
                    if (ChildrenRequirements.Count > 0)
                    {
                        int  totalChldReqCount = 0;
                        foreach (Requirement chldReq in ChildrenRequirements)
                        {
                            chldReq.RetrieveChildrenRequirements();
                            totalChldReqCount += chldReq.ChildrenRequirements.Count;
                            chldReq.RemoveChildren();
                        }
                        if (totalChldReqCount > 0)
                        {
                            ExportDerivMatrix.DM_DepthOverflow = true;
                        }
                    }
                }
            }
        }



        /// <summary>
        /// Retrieves all the children requirements (derived) in the SmSession.
        /// </summary>
        public void RetrieveChildrenRequirements()
        {
            short REQS_CLASSID = ToolBox.ClassIDFromClassName(_smSession, "Derived Requirement");
            short LINK_CLASSID = ToolBox.ClassIDFromClassName(_smSession, "Requirements Requirements Relati");

            // Replaced rather than cleared, so each call rebuilds the children from the database.
            _childrenRequirements = new List<Requirement>();

            SmQuery query = _smSession.ObjectStore.NewQuery();
            ISmQueryDefinition queryDef = query.QueryDefinition;

            //Set Query Definition
            queryDef.Roles.Add(ClassID, "F");
            queryDef.Roles.Add(REQS_CLASSID, "S");
            queryDef.Roles.Add(LINK_CLASSID, "L");

            queryDef.Select.Add("OBJECT_ID", "S", false);
            queryDef.Select.Add("CLASS_ID", "S", false);

            queryDef.Where.Add(string.Empty, "CLASS_ID1", "=", this.ClassID, false, "L");
            queryDef.Where.Add(string.Empty, "OBJECT_ID1", "=", this.ObjectID, false, "L");

            //Run Query
            query.Run();
            //Fetch Results
            SmRecordList recordList = query.QueryResult;
            for (int n = 0; n < recordList.RecordCount; n++)
            {
                //for a given record, retrieve the value at the given field index
                short chldClassID = recordList.GetRecord(n).get_ValueAsSmallInt("S.CLASS_ID");
                int chldObjId = recordList.GetRecord(n).get_ValueAsInteger("S.OBJECT_ID");

                ISmObject smObj = _smSession.ObjectStore.RetrieveObject(chldClassID, chldObjId);

                // Skips any requirement already on the path from the root to this node, which
                // keeps cyclic derivations from recursing without end.
                if (!this.IsRequirementInHierarchy(ToolBox.BuildUniqueID(smObj)))
                {
                    Requirement child = new Requirement(_smSession, smObj);
                    child.ParentRequirement = this;
                    // Each child is one level deeper than its parent, which is what the depth
                    // limit in BuildRequirementsTree counts.
                    child.Depth = this.Depth + 1;
                    
                    this.ChildrenRequirements.Add(child);
                }
            }
        }



        /// <summary>
        /// Retrieves all the parent ReqModules in the SmSession.
        /// </summary>
        public void RetrieveParentModules()
        {
            // Cleared first so repeated calls do not add the same modules twice.
            this.ParentModules.Clear();

            List<string> parsedChapters = new List<string>();
            ParseParentModules(_innerSmObject, parsedChapters);
        } 

        /// <summary>
        /// Walks parents upward: a Module parent is recorded and the walk stops on that branch, a
        /// Chapter parent is followed recursively, and any other class is ignored.
        /// </summary>
        private void ParseParentModules(ISmObject smObject, List<string> parsedChapters)
        {
            ISmObjects parentObjects;
            short MODULE_CLASSID = ToolBox.ClassIDFromClassName(_smSession, "Requirements Module");
            short CHAPTER_CLASSID = ToolBox.ClassIDFromClassName(_smSession, "Requirements Chapter");

            //Find parents
            parentObjects = smObject.RetrieveParents(null);
            for (int i = 0; i < parentObjects.Count; i++)
            {
                if (parentObjects[i].ClassId == MODULE_CLASSID)
                {
                    //Parent is a Module, this is the end of research

                    ISmObject parentModObj = parentObjects[i].Clone();
                    ReqModule pModule = new ReqModule(_smSession, parentModObj);
                    this.ParentModules.Add(pModule);
                }
                else if (parentObjects[i].ClassId == CHAPTER_CLASSID)
                {
                    //Parent is a Chapter, search for parents recursively

                    ISmObject chapterObject = parentObjects[i].Clone();

                    // Each chapter is visited at most once per retrieval, which stops cycles and
                    // avoids reaching the same module twice through one shared chapter.
                    if(!parsedChapters.Contains(ToolBox.BuildUniqueID(chapterObject)))
                    {
                        parsedChapters.Add(ToolBox.BuildUniqueID(chapterObject));
                        ParseParentModules(chapterObject, parsedChapters);
                    }
                }
            }
        }



        /// <summary>
        /// Returns true if the specified Requirement Unique ID is contained in the tree. If it is not, the method returns false.
        /// </summary>
        /// <param name="reqToFindUID"></param>
        /// <returns></returns>
        public bool IsRequirementInHierarchy(string reqToFindUID)
        {
            if (this.UniqueID == reqToFindUID)
            {
                return true;
            }
            if (ParentRequirement != null)
            {
                return ParentRequirement.IsRequirementInHierarchy(reqToFindUID);
            }

            return false;
        }


        /// <summary>
        /// A node with no children is itself a leaf, so a tree that was never built returns just
        /// its root.
        /// </summary>
        public List<Requirement> GetLeafRequirements()
        {
            List<Requirement> reqList = new List<Requirement>();
            if (this.ChildrenRequirements.Count == 0)
            {
                reqList.Add(this);
            }
            else
            {
                foreach (Requirement chldReq in this.ChildrenRequirements)
                {
                    reqList.AddRange(chldReq.GetLeafRequirements());
                }
            }

            return reqList;
        }


        /// <summary>
        /// Removes all Children Requirements.
        /// </summary>
        public void RemoveChildren()
        {
            // Assumes the children list already exists; it is only called after
            // RetrieveChildrenRequirements has created it.
            this._childrenRequirements.Clear();
        }


        /// <summary>
        /// Returns a string with object information.
        /// </summary>
        /// <returns></returns>
        public string GetDebugInfo()
        {
            string debugInfo = string.Empty;

            short classID = this.ClassID;
            string className = this.ClassName;

            debugInfo += "Requirement" + " - Class = " + className + "(" + classID + ")" + " - ";

            string newValue = _innerSmObject.Data.get_Value("TDM_ID").ToString();
            debugInfo += " Name = " + newValue;

            return debugInfo;
        }


        /// <summary>
        /// Returns a string with object information.
        /// </summary>
        /// <returns></returns>
        public string GetDebugTreeInfo()
        {
            string debugInfo = string.Empty;

            short classID = ClassID;
            string className = ClassName;

            debugInfo += "Requirement" + " - ";

            string newValue = _innerSmObject.Data.get_Value("TDM_ID").ToString();
            debugInfo += " Name = " + newValue + " -";
            debugInfo += " Children = " + this.ChildrenRequirements.Count + " -";
            debugInfo += " Depth = " + this.Depth;

            return debugInfo;
        }
    }
}
