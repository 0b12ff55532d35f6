/*
 * Wraps a StarTeam object that represents a requirement module. It exposes the object's class,
 * object id, unique id and its TDM_ID and TDM_DESCRIPTION values. A module can be built from a
 * record, which is converted through ToolBox.ObjectFromRecord, or from an object directly. Either
 * way TDM_ID is refreshed before the object is stored. The ID and name getters read the object's
 * Data and, when the value is empty, refresh that one attribute and read it again. The refresh
 * takes the field by ref, so it may replace the wrapped object. The export's FormatModulesList
 * joins ReqModuleName and ReqModuleID as "name - id" lines.
 */
using System;
using System.Windows.Forms;
using TALTALIA.Controls;
using TALTALIA.GUI;
using TALTALIA.Objects;
using SmApplic;

namespace TALTALIA
{
    class ReqModule
    {
        #region StarTeam

        /// <summary>
        /// The session is kept for class-name lookups and later attribute refreshes.
        /// </summary>
        private SmSession _smSession;
        private ISmObject _innerSmObject;

        /// <summary>
        /// Returns the GUID for this Requirement Object
        /// </summary>
        public string UniqueID
        {
            // Returns an empty string when no object is wrapped, whereas ClassID and ObjectID read
            // the object without checking.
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

        public string ClassName
        {
            get
            {
                // The name is resolved through the session on every call and is not cached.
                return ToolBox.ClassNameFromClassID(_smSession, ClassID);
            }
        }

        public short ClassID
        {
            get
            {
                return _innerSmObject.ClassId;
            }
        }

        public int ObjectID
        {
            get
            {
                return _innerSmObject.ObjectId;
            }
        }

        #endregion

        #region Attributes

        /// <summary>
        /// Requirement ID (star teams calls it TDM_ID). This changes only if ReqName changes
        /// </summary>
        public string ReqModuleID
        {
            // The refresh is tried once; if TDM_ID is still empty, the empty string is returned.
            get
            {
                string reqModID = _innerSmObject.Data.get_Value("TDM_ID").ToString();
                if (string.IsNullOrEmpty(reqModID))
                {
                    ToolBox.RefreshObjectAttributes(_smSession, ref _innerSmObject, "TDM_ID");
                    reqModID = _innerSmObject.Data.get_Value("TDM_ID").ToString();
                }
                return reqModID;
            }
        }

        /// <summary>
        /// Description (star teams calls it TDM_DESCRIPTION)
        /// </summary>
        public string ReqModuleName
        {
            // Follows the same single refresh-and-reread pattern as ReqModuleID, using
            // TDM_DESCRIPTION.
            get
            {
                string reqModName = _innerSmObject.Data.get_Value("TDM_DESCRIPTION").ToString();
                if (string.IsNullOrEmpty(reqModName))
                {
                    ToolBox.RefreshObjectAttributes(_smSession, ref _innerSmObject, "TDM_DESCRIPTION");
                    reqModName = _innerSmObject.Data.get_Value("TDM_DESCRIPTION").ToString();
                }
                return reqModName;
            }
        }
        #endregion

        #region Methods

        #region Constructors

        /// <summary>
        /// The record is turned into an object first, because the refresh and the getters work on
        /// ISmObject.
        /// </summary>
        public ReqModule(SmSession smSession, SmRecList.SmRecord smRecord)
        {
            _smSession = smSession;

            ISmObject smObj = ToolBox.ObjectFromRecord(_smSession, smRecord);
            // make sure we really have all columns
            ToolBox.RefreshObjectAttributes(_smSession, ref smObj, "TDM_ID");

            _innerSmObject = smObj;
            InitReqModule();
        }

        /// <summary>
        /// The refresh may reassign the smObject parameter, and the object stored is the refreshed
        /// one.
        /// </summary>
        public ReqModule(SmSession smSession, SmApplic.ISmObject smObject)
        {
            _smSession = smSession;

            // make sure we really have all columns
            ToolBox.RefreshObjectAttributes(_smSession, ref smObject, "TDM_ID");

            _innerSmObject = smObject;
            InitReqModule();
        }

        private void InitReqModule()
        {
            
        }

        #endregion
        #endregion
    }
}
