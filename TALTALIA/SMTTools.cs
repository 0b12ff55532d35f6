/*
 * Wraps an SmApplic session to query, create, fill, insert and link objects in its object store.
 * The constructor derives a behavior object from the session default, with authorization checks
 * off and confirmations answered automatically, and every query, insert and link call here passes
 * it. FillSmObject converts spreadsheet text to stored reference IDs, while GetReferenceValueByID
 * turns stored IDs back into names. The public INTERNAL_NAME flag decides whether values are
 * matched on unique names or display names, and whether column names are internal or external.
 */
using System;
using SmApplic;
using SmRecList;

namespace TALTALIA
{
    class SMTTools
    {
        /// <summary>
        /// Kept for the instance's lifetime; every metadata lookup and object store access goes
        /// through it.
        /// </summary>
        private SmSession SmtSession;
        private ISmBehavior SmtCustomBehavior;
        /// <summary>
        /// True means values and column names are already internal names; false means values are
        /// matched on display names and columns on external names.
        /// </summary>
        public bool INTERNAL_NAME;


        public SMTTools(SmSession InSession)
        {
            SmtSession = InSession;
            // Each RunEx, InsertEx, LinkToParentEx, LinkOneLevelEx and AddToDesktopEx call below
            // passes this object, so these two settings govern them all.
            SmtCustomBehavior = SmtSession.ObjectStore.DefaultBehavior.Clone();
            SmtCustomBehavior.CheckAuthorization = false;
            SmtCustomBehavior.ConfirmOperations = ConfirmOperationEnum.osAssumeAnswer;
            INTERNAL_NAME = true; // default value
        }

        public bool CaptureModuleExists(ISmObject oProject, out ISmObject oCaptureModuleFound)
        {
            ISmQuery Q;
            ISmQueryDefinition QD;
            ISmClass tnTnLink;
            ISmClass tnTdmCaptureModule;

            //Define a new retrieval query
            Q = SmtSession.ObjectStore.NewQuery();

            // Both classes are resolved by table name because the query uses their class IDs as
            // role keys.
            tnTnLink = SmtSession.MetaInfo.get_SmClassByTableName("TN_LINK_00055");
            tnTdmCaptureModule = SmtSession.MetaInfo.get_SmClassByTableName("TN_CAPTURE_MODULE");

            short ClassId_TN_LINK_00055 = tnTnLink.ClassId;
            short ClassId_TN_CAPTURE_MODULE = tnTdmCaptureModule.ClassId;

            int iFoundObjectId = 0;

            //Set up a query definition, which queries instances of this class
            QD = Q.QueryDefinition;

            //Define visible tables
            QD.Roles.Add(ClassId_TN_CAPTURE_MODULE, "F");
            // F, L and S are the aliases used by the selected attributes and the filter; nothing
            // is selected from L.
            QD.Roles.Add(ClassId_TN_LINK_00055, "L");
            QD.Roles.Add(oProject.ClassId, "S");

            //Define visible attributes
            QD.Select.Add("OBJECT_ID", "F", false);
            QD.Select.Add("TDM_DESCRIPTION", "F", false);
            QD.Select.Add("OBJECT_ID", "S", false);

            //Define a filter criteria matching our search
            QD.Where.Add("", "OBJECT_ID", "=", oProject.get_Value("OBJECT_ID").ToString(), false, "S");

            //Run the query.
            Q.RunEx(SmtCustomBehavior);

            // If several records match, only the first is used; its F.OBJECT_ID is used to
            // retrieve the full object from the store.
            if (Q.RecordCount > 0)
            {
                iFoundObjectId = Q.QueryResult.GetRecord(0).get_ValueAsInteger("F.OBJECT_ID");
                oCaptureModuleFound = SmtSession.ObjectStore.RetrieveObject(ClassId_TN_CAPTURE_MODULE, iFoundObjectId);
                return true;
            }
            else
            {
                // An out parameter must be assigned on every path, so it is null whenever false is
                // returned.
                oCaptureModuleFound = null;
                return false;
            }
        }

        public bool ColumnExistsInTable(string sTableName, string sColumnName)
        {
            ISmClass tnSmClass;
            bool bColumnFound = false;
            try
            {
                tnSmClass = SmtSession.MetaInfo.get_SmClassByTableName(sTableName);
                // The check uses class metadata only and runs no query.
                bColumnFound = tnSmClass.AttributeExists(sColumnName);
                return bColumnFound;
            }
            catch (Exception e)
            {
                ToolBox.DisplayErrorMessage(e.Message);
                throw e;
            }
        }

        /// <summary>
        /// Check if column passed as parameter is a primary key identifier column of table
        /// </summary>
        /// <param name="sTableName">Table name to look for identifier</param>
        /// <param name="sColumnName">Column name to check if its a a primary identifier column</param>
        /// <returns>true if the column exists within the primary identifier</returns>
        public bool ColumnIsPrimary(string sTableName, string sColumnName)
        {
            ISmClass tnSmClass;
            ISmClassAttribute tnSmClassAttribute;
            bool bIsColumnPrimary = false;
            // This method has no try block, so metadata errors reach the caller without a message
            // box.
            tnSmClass = SmtSession.MetaInfo.get_SmClassByTableName(sTableName);
            tnSmClassAttribute = tnSmClass.GetAttribute(sColumnName, true);
            bIsColumnPrimary = tnSmClassAttribute.get_InPrimaryIdentifier(sColumnName);
            return bIsColumnPrimary;
        }

        /// <summary>
        /// Create new empty instance of an electronic object and populate some attributes before returning
        /// </summary>
        /// <param name="iClassID">Class ID corresponding to the new instance to create</param>
        /// <returns>A populated instance of the specified class</returns>
        public ISmObject CreateNewSmObject(short iClassID)
        {
            try
            {
                ISmObject oMyNewSmObject = SmtSession.ObjectStore.NewObject(iClassID);
                oMyNewSmObject.SetDefaultValues();
                // Requires the class to have a TDM_ID attribute with a sequence bound to it;
                // nothing here inserts the object, which InsertSmObject does.
                ISmClassAttribute oClassAttribute = oMyNewSmObject.SmClass.Attributes.ItemByName("TDM_ID");
                ISmSequence oRequirementIDSequence = SmtSession.ObjectStore.Sequences.get_ItemByAttribute(oClassAttribute);
                oMyNewSmObject.AddAttributes("TDM_ID");
                // Set after SetDefaultValues, so the sequence value replaces any default TDM_ID.
                oMyNewSmObject.set_Value("TDM_ID", oRequirementIDSequence.IncrementGlobal());
                
                return oMyNewSmObject;
            }
            catch (Exception e)
            {
                ToolBox.DisplayErrorMessage(e.Message);
                throw e;
            }
        }

        public void FillSmObject(ISmObject oMyNewSmObject,string sHeader, string sValue)
        {
            try
            {
                ISmClassAttribute oMyCurrentAttribute = oMyNewSmObject.SmClass.Attributes.ItemByName(sHeader);
                // sHeader must name an attribute of the class; when INTERNAL_NAME is false,
                // GetInternalColumnName gives that name, and the value is converted using the same
                // flag.
                oMyNewSmObject.set_Value(sHeader, GetInternalValue(oMyNewSmObject, oMyCurrentAttribute, sValue, INTERNAL_NAME));
            }
            catch (Exception e)
            {
                ToolBox.DisplayErrorMessage(e.Message);
                throw e;
            }
        }

        private string GetInternalValue(ISmObject oMyObject, ISmClassAttribute oMyAttribute, string sExternalValue, bool bInternalName)
        {
            string sReturnInternalValue = sExternalValue;

            // These four attributes never take the supplied value; the attribute default is
            // returned instead, or null when that default is not a string.
            if ((oMyAttribute.Name == "OBJECT_ID")
                || (oMyAttribute.Name == "TDM_SUPPORTED_CLB")
                || (oMyAttribute.Name == "VAULT_OBJECT_ID")
                || (oMyAttribute.Name == "TDM_INTEGRATION_MANAGED"))
            {
                return oMyAttribute.DefaultValue as string;
            }

            switch (oMyAttribute.AttributeType)
            {
                case SmRecList.SmDataTypesEnum.smOleRef:
                    // OLE reference attributes are always cleared to an empty string.
                    sReturnInternalValue = "";
                    break;
                case SmRecList.SmDataTypesEnum.smShortRef:
                    // A negative referenced class ID or an unknown class leaves no lookup list, so
                    // the attribute default is used.
                    if (
                        (oMyAttribute.ReferencedClassId < 0) 
                        || (SmtSession.MetaInfo.get_SmClass((short)oMyAttribute.ReferencedClassId) == null)
                        )
                    {
                        sReturnInternalValue = oMyAttribute.DefaultValue as string;
                        break;
                    }
                    switch (SmtSession.MetaInfo.get_SmClass((short)oMyAttribute.ReferencedClassId).ClassType)
                    {
                        case ClassTypeEnum.smclReference:
                        case ClassTypeEnum.smclMultireferenceElement:
                        case ClassTypeEnum.smclState:
                        case ClassTypeEnum.smclStateElement:
                            ISmLookUpObjects oAttributeObjects = SmtSession.ObjectStore.GetLookUpList((short)oMyAttribute.ReferencedClassId);
                            // A unique name not found in the list falls back to the list's default
                            // object ID.
                            if (bInternalName)
                            {
                                // Get the value corresponding to this name
                                if (oAttributeObjects.ItemByUniqueName(sExternalValue) != null)
                                {
                                    sReturnInternalValue = oAttributeObjects.ItemByUniqueName(sExternalValue).Id.ToString();
                                }
                                else
                                {
                                   sReturnInternalValue = oAttributeObjects.DefaultObject.Id.ToString();
                                }
                            }
                            else
                            {
                                // Use sExternalValue parameter as a display name in the references
                                sReturnInternalValue = oAttributeObjects.DefaultObject.Id.ToString(); // default value
                                // There is no break, so when display names repeat, the last match
                                // wins. Example: Open with ID 1 and Closed with ID 2 turn input
                                // Closed into 2, while input Unknown gives the default object's
                                // ID.
                                for (int i = 0; i < oAttributeObjects.Count; i++)
                                {
                                    if (oAttributeObjects[i].DisplayName == sExternalValue)
                                    {
                                        sReturnInternalValue = oAttributeObjects[i].Id.ToString();
                                    }
                                }
                            }
                            break;
                        // Pure tables, recursive references, vaults and any other class type keep
                        // the input value unchanged.
                        case ClassTypeEnum.smclPureTable:
                        case ClassTypeEnum.smclRecursiveReference:
                        case ClassTypeEnum.smclVault:

                            break;
                        default:
                            break;
                    }
                    break;
                // Attribute types that are not references also return the input as given.
                default:
                    break;
            }
            return sReturnInternalValue;
        }

        public string GetInternalColumnName(string sTableName, string sColumnName)
        {
            ISmClass tnSmClass;
            string sColumnInternalName = sColumnName;
            try
            {
                tnSmClass = SmtSession.MetaInfo.get_SmClassByTableName(sTableName);

                // if it's an external name passed as a parameter then return its corresponding internal name
                if (!INTERNAL_NAME)
                {
                    // The first attribute whose external name matches wins; with no match, the
                    // input is returned as if it were already internal.
                    for (int i = 0; i < tnSmClass.Attributes.Count; i++)
                    {
                        if (tnSmClass.Attributes[i].ExternalName == sColumnName)
                        {
                            sColumnInternalName = tnSmClass.Attributes[i].Name;
                            ToolBox.DisplayDebugMessage("External Found : " + sColumnInternalName);
                            break;
                        }
                    }
                }
                return sColumnInternalName;
            }
            catch (Exception e)
            {
                ToolBox.DisplayErrorMessage(e.Message);
                throw e;
            }
        }

        public ISmObject GetObjectFromRecord(SmRecord oRecord, bool bDisconnect)
        {
            return SmtSession.ObjectStore.ObjectFromData(oRecord, bDisconnect);
        }

        public string GetReferenceValueByID(ISmObject oMyObject, int iAttributeIndex, bool bInternalName)
        {
            string sReturnValue = "";
            string sValue = "";
            ISmLookUpObjects oAttributeObjects;
            // The attribute is taken by position, so iAttributeIndex follows the class's attribute
            // order.
            ISmClassAttribute oMyAttribute = oMyObject.SmClass.Attributes.ItemByIndex(iAttributeIndex);
            sValue = oMyObject.Data.get_ValueAsString(oMyAttribute.Name);

            // The stored text is returned untouched for the four special attributes, non-reference
            // attributes, empty values and references to unknown classes.
            if ((oMyAttribute.Name == "OBJECT_ID")
                || (oMyAttribute.Name == "TDM_SUPPORTED_CLB")
                || (oMyAttribute.Name == "VAULT_OBJECT_ID")
                || (oMyAttribute.Name == "TDM_INTEGRATION_MANAGED")
                || (oMyAttribute.ReferencedClassId < 0)
                ||  (sValue == "")
                ||  (sValue == null)
                || (SmtSession.MetaInfo.get_SmClass((short)oMyAttribute.ReferencedClassId) == null))
            {
                return sValue;
            }

            switch (SmtSession.MetaInfo.get_SmClass((short)oMyAttribute.ReferencedClassId).ClassType)
            {
                case ClassTypeEnum.smclReference:
                case ClassTypeEnum.smclMultireferenceElement:
                case ClassTypeEnum.smclState:
                case ClassTypeEnum.smclStateElement:
                    oAttributeObjects = SmtSession.ObjectStore.GetLookUpList((short)oMyAttribute.ReferencedClassId);
                    // Get the value corresponding corresponding to the item ID in the table
                    for (int i = 0; i < oAttributeObjects.Count; i++)
                    {
                        // The reverse of GetInternalValue: stored ID text is compared with each
                        // entry's ID, so a stored 2 matching an entry with ID 2 gives that entry's
                        // Name or DisplayName.
                        if (oAttributeObjects[i].Id.ToString() == sValue)
                        {
                            if (bInternalName)
                            {
                                sReturnValue = oAttributeObjects[i].Name;
                            }
                            else
                            {
                                sReturnValue = oAttributeObjects[i].DisplayName;
                            }
                        }
                    }
                    break;
                case ClassTypeEnum.smclPureTable:
                case ClassTypeEnum.smclRecursiveReference:
                case ClassTypeEnum.smclVault:
                    return sValue;
                default:
                    return sValue;
            }
            // Reached only for reference and state classes; if no entry's ID matched, the result
            // is the empty string it started as.
            return sReturnValue;
        }

        /// <summary>
        /// Link given object to its capture module
        /// </summary>
        /// <param name="oMyNewObject">The object to link</param>
        /// <param name="oParentFolder">The folder where to attach the object to</param>
        public void HierarchicalLinkObjectToCaptureModule(ISmObject oMyNewObject, ISmObject oParentFolder)
        {
            // The object's class default hierarchical link class is used, and no extra link
            // attributes are supplied.
            short iClassId = oMyNewObject.SmClass.DefaultHierachicalClassId;
            SmRecord oAttributeRecordToAdd = null;
            oMyNewObject.LinkToParentEx(iClassId, oParentFolder, oAttributeRecordToAdd, SmtCustomBehavior);
        }

        public void InsertSmObject(ISmObject oMyNewObject)
        {
            //Insert the record and assign an ID
            oMyNewObject.InsertEx(SmtCustomBehavior);
        }

        /// <summary>
        /// Link a requirement using its General link to the desired project(s)
        /// /!\ MUST not be used for Requirement as the link to the project SHOULD have been done while linking the Requirement to its capture module /!\
        /// </summary>
        /// <param name="oMyNewObject">the object to link</param>
        /// <param name="oProject">Destination project</param>
        public void LinkRequirementToProject(ISmObject oMyNewObject, ISmObject oProject)
        {

            // The first link class between the object's class and the project's class is taken, so
            // at least one must exist.
            short iClassIdDest = oMyNewObject.SmClass.GeneralLinks.GetLinkClasses(oProject.ClassId)[0].ClassId;
            SmRecord oAttributeRecordToAdd = null;
            oMyNewObject.LinkOneLevelEx(iClassIdDest, oProject, oAttributeRecordToAdd, SmtCustomBehavior);
        }

        /// <summary>
        /// Add object to desktop
        /// </summary>
        /// <param name="oMyCaptureModule">The capture module to add</param>
        /// <param name="oMyRootObject">The root object (project) to add it under</param>
        public void ObjectAddToRequirementDesktop(ISmObject oMyCaptureModule, ISmObject oMyRootObject)
        {
            // Add new object to the selected project (top folder)
            ISmObject oRootObject;
            ISmObject oObject;
            // The same first-link-class choice as LinkRequirementToProject, here used to place the
            // capture module under the root object.
            short iClassIdDest = oMyCaptureModule.SmClass.GeneralLinks.GetLinkClasses(oMyRootObject.ClassId)[0].ClassId;
            oMyCaptureModule.AddToDesktopEx(oMyRootObject, iClassIdDest, SmtCustomBehavior, out oRootObject, out oObject);
        }


    }
}
