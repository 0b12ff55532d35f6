using System;
using System.Collections.Generic;
using System.Linq;
using SmApplic;
using SmRecList;
using System.Diagnostics;
using System.Windows.Forms;
using TALTALIA.Controls;
using MSXML2;       // reference required
using System.IO;
using System.Text.RegularExpressions;
using CSE_RM;


namespace TALTALIA
{
    /// <summary>
    /// Static helpers shared by the import, export and merge code. They wrap calls to the SmarTeam
    /// session, object store and metadata, message boxes, and detection of text formats.
    /// </summary>
    class ToolBox
    {
        // Toolbox for code simplification
        public const bool MODE_DEBUG = false;


        /// <summary>
        /// Displays a debug message
        /// </summary>
        /// <param name="strMessage">The message to display</param>
        public static void DisplayDebugMessage(string strMessage)
        {
            // MODE_DEBUG is a compile-time constant, so while it stays false every debug popup is
            // skipped and this call costs nothing.
            if (MODE_DEBUG)
            {
                MessageBox.Show(strMessage, "Debug mode");
            }
        }
        public static void DisplayExceptionWindow(Exception ex)
        {
            ExceptionWindow myExceptionWindow = new ExceptionWindow(ex);
            myExceptionWindow.ShowDialog();
        }

        /// <summary>
        /// Displays an error message
        /// </summary>
        /// <param name="strMessage">The message to display</param>
        public static void DisplayErrorMessage(string strMessage)
        {
            MessageBox.Show(strMessage, "Error",
            System.Windows.Forms.MessageBoxButtons.OK,
            System.Windows.Forms.MessageBoxIcon.Hand);
        }

        /// <summary>
        /// Displays an information message
        /// </summary>
        /// <param name="strMessage">The message to display</param>
        public static void DisplayInfoMessage(string strMessage)
        {
            MessageBox.Show(strMessage, "Information",
            System.Windows.Forms.MessageBoxButtons.OK,
            System.Windows.Forms.MessageBoxIcon.Asterisk);
        }

        /// <summary>
        /// Retrieve the class name of a ClassID
        /// </summary>
        /// <param name="smSession">The session</param>
        /// <param name="classID">The class ID</param>
        /// <returns>The class name</returns>
        public static string ClassNameFromClassID(ISmSession smSession, short classID)
        {
            return smSession.MetaInfo.get_SmClass(classID).Name;
        }

        /// <summary>
        /// Retrieve the Class ID of a ClassName
        /// </summary>
        /// <param name="smSession">The session</param>
        /// <param name="className">The class Name</param>
        /// <returns>The class ID</returns>
        public static short ClassIDFromClassName(ISmSession smSession, string className)
        {
            return smSession.MetaInfo.get_SmClassByName(className).ClassId;
        }

        /// <summary>
        /// Retrieve the Object from a record
        /// </summary>
        /// <param name="smSession">The session</param>
        /// <param name="smRecord">The record</param>
        /// <returns>The associated object</returns>
        public static ISmObject ObjectFromRecord(ISmSession smSession,SmRecord smRecord)
        {
            // Passing true to ObjectFromData asks for a full object built from the record. The
            // record itself is not changed.
            return smSession.ObjectStore.ObjectFromData(smRecord, true);
        }

        public static ISmObject LastRevisionObjectFromRecord(ISmSession smSession, SmRecord smRecord)
        {
            // Retrieve revision object
            ISmObject smObject = ToolBox.ObjectFromRecord(smSession, smRecord);
            // The revision lookup always follows the object built from the record, so callers get
            // the latest revision and not the one that was selected.
            ISmObject smObjectLastRev = ToolBox.LastRevisionObjectFromObject(smSession, smObject);

            return smObjectLastRev;
        }
        /// <summary>
        /// Retrurn last revision object
        /// </summary>
        /// <param name="smSession"></param>
        /// <param name="smObject"></param>
        /// <returns></returns>
        public static ISmObject LastRevisionObjectFromObject(ISmSession smSession, ISmObject smObject)
        {
           
            // Check revision
            ISmObject smLastRevisionObject = smObject.RetrieveLastRevisionObject((RevisionFilterEnum)2);

            // The filter is the raw enum value 2, cast to RevisionFilterEnum. Keep it identical at
            // every call site so revision lookups stay consistent.
            return smLastRevisionObject;
        }

        /// <summary>
        /// Refreh an object (i.e : retrieve attribute list data)
        /// attributes are not systematically loaded 
        /// </summary>
        /// <param name="smSession">The session</param>
        /// <param name="smObject">The object to refresh</param>
        /// <param name="attrList">The attribute list, separated by semi-colon</param>
        public static void RefreshObjectAttributes(ISmSession smSession, ref ISmObject smObject, string attrList)
        {
            // A refresh is done once at most, however many attributes are missing, so round trips
            // to the server stay low.
            bool refreshNeeded = false;

            // Add attribute on current object
            foreach (string strAttrName in attrList.Split(';'))
            {
                // Each name in the semicolon-separated list is checked separately. A single empty
                // or unloaded value is enough to reload the whole list.
                if (String.IsNullOrEmpty(smObject.Data.get_Value(strAttrName).ToString()))
                {
                    refreshNeeded = true;
                }
            }
            if (refreshNeeded)
            {
                // AddAttributes has to run before Refresh. Without it, Refresh reloads only the
                // attributes already on the object and the missing ones stay empty.
                smObject.AddAttributes(attrList);
                smObject.Refresh();
            }
        }

        /// <summary>
        /// Builds every path from a root requirement down to this object, written as RIF keys
        /// joined by '/'. For example, an object with key C under parents B and then A gives
        /// "A/B/C". An object with two parents gives one path for each parent.
        /// </summary>
        public static List<string> GetObjectHierarchicalPaths(ISmSession smSession, ISmObject smObject, List<string> walking = null)
        {
            char separator = '/';
            // Only parents whose super class matches this object's super class are followed.
            // Parents of any other kind end the climb, so that branch adds no path.
            short superClassID = smObject.SmClass.SuperClassId;
            List<string> parentTreeList = new List<string>();

            // Refresh attributes
            RefreshObjectAttributes(smSession, ref smObject, "TDM_ID;CSE_RIF_PRIMARY_KEY");

            // Retrieve ID attributes & label
            string reqID = smObject.Data.get_ValueAsString("TDM_ID");
            string rifID = smObject.Data.get_ValueAsString("CSE_RIF_PRIMARY_KEY");

            // A path segment cannot be empty, so a missing RIF key stops the whole trace. The
            // exception names TDM_ID so the user can find the object.
            if (String.IsNullOrEmpty(rifID))
            {
                throw new Exception("Nul RIF ID for object " + reqID);
            }

            // The keys of the objects whose paths are being walked: a walk that comes back to one
            // closes a cycle, which adds no path and stops the recursion.
            walking = walking ?? new List<string>();
            if (walking.Contains(rifID))
            {
                return parentTreeList;
            }
            walking.Add(rifID);

            // Look for parents
            ISmObjects smParents = smObject.RetrieveParents(null);

            // If there, it's a derived req
            if (smParents.Count > 0)
            {
                for (int i = 0; i < smParents.Count; i++)
                {
                    // The parent is cloned before recursion because the next call refreshes its
                    // attributes through a ref parameter.
                    ISmObject smDerObjParent = smParents[i].Clone();
                if (smDerObjParent.SmClass.SuperClassId == superClassID)
                    {
                        foreach (string parentPath in GetObjectHierarchicalPaths(smSession, smDerObjParent, walking))
                        {
                            // If this key already appears in a parent path, the relation forms a
                            // cycle. That path is dropped.
                            List<string> listHierarch = new List<string>(parentPath.Split(separator));

                            // Si l'element pere est dans la liste des Ids, detection d'un bouclage, On n'ajoute pas l'element
                            if (!listHierarch.Contains(rifID))
                            {
                                parentTreeList.Add(parentPath + separator + rifID);
                            }
                        }
                    }
                }
            }
            else
            {
                // An object with no parents is a root, so its single path is just its own key.
                parentTreeList.Add(rifID);
            }

            walking.Remove(rifID);
           return parentTreeList;   
        }


        /// <summary>
        /// Fill an object with a (custom) attribute
        /// </summary>
        /// <param name="smObject">The object</param>        
        /// <param name="attributeName">The attribute name</param>
        /// <param name="attributeValue">The attribute value</param>
        public static bool FillAttributeInObject(ref ISmObject smObject, string attributeName, string attributeValue)
        {

            // List of restricted attributes
            List<string> restrictedAttributes = new List<string>(new string[] { "OBJECT_ID", "CLASS_ID", "STATE", "XHTML_FROM_REQUIREMENT_CONTENT", "TDM_SECURED_BY" });
            
            // If attribute is restricted, nothing is filled
            if (restrictedAttributes.Contains(attributeName))
            {
                // System, lifecycle, security and generated-content attributes are never written
                // from imported data. The caller can tell these were skipped because false is
                // returned.
                return false;
            }

            //Check if attribute exists
            if (!smObject.SmClass.AttributeExists(attributeName))
            {
                // Attributes unknown to the object's class are ignored rather than raised as
                // errors, so input files may carry extra columns.
                return false;
            }
            
            ISmClassAttribute attr = smObject.SmClass.GetAttribute(attributeName, true);
            if (attr.get_InPrimaryIdentifier(attributeName))
            {
                // Values that belong to the primary identifier are left as they are, so an import
                // cannot change which object a record identifies.
                return false;
            }
            //Add attribute
            smObject.AddAttributes(attributeName);
            // Set attribute value
            smObject.set_Value(attributeName, attributeValue);
            // The value is set in memory only. Saving the object is left to the caller.
            return true;
        }

        /// <summary>
        /// Define if an object can be mergeable or not
        /// </summary>
        /// <param name="smObject">The object</param>
        /// <returns>true if mergeable</returns>
        public static bool IsMergeable(ISmSession smSession, ISmObject smObject)
        {
            // Refresh attributes
            RefreshObjectAttributes(smSession, ref smObject, "STATE");
            
            // Retrieve state
            int lifeCycle_Key = smObject.Data.get_ValueAsInteger("STATE");
            // STATE holds a key into a lookup class. The referenced class ID is needed to turn
            // that key into the state's name.
            short classId_LifeCycle = (short)smObject.SmClass.Attributes.ItemByName("STATE").ReferencedClassId;
            ISmLookUpObject lifeCycle_Object = smObject.ObjectStore.GetSmLookUp(classId_LifeCycle, lifeCycle_Key);
            string lifeCycle_Status = lifeCycle_Object.Name;

            // Check
            switch (lifeCycle_Status)
            {
                // Only objects that are checked out or new may be merged. Any other state name,
                // including one spelled differently, returns false.
                case Application.LIFECYCLE_CHECKED_OUT:
                case Application.LIFECYCLE_NEW:
                    return true;
                default:
                    return false;
            }
        }

        /// <summary>
        /// Open a file dialog
        /// </summary>
        /// <param name="sTitle"></param>
        /// <param name="sFilter"></param>
        /// <param name="bAllowMultiSelection"></param>
        /// <returns></returns>
        public static string[] OpenFileDialog(string sTitle, string sFilter, bool bAllowMultiSelection)
        {
            OpenFileDialog dialog = new OpenFileDialog();

            dialog.Title = sTitle;
            dialog.Filter = sFilter;
            dialog.Multiselect = bAllowMultiSelection;

            // The dialog result is not checked. On cancel, FileName is an empty string and
            // FileNames is an empty array, so callers must handle those values.
            dialog.ShowDialog();

            // When multi-select is off, the one file still comes back as a single-element array so
            // callers can handle both modes the same way.
            return (bAllowMultiSelection) ? dialog.FileNames : new string[] { dialog.FileName };
        }


        /// <summary>
        /// Display all the debug info for the requirements in the list, in a popup window.
        /// </summary>
        /// <param name="rootReqList"></param>
        public static void DisplayDebugInfoForReqList(List<Requirement> rootReqList)
        {
            string sMessage = "Objects in the Requirements List :" + Environment.NewLine + Environment.NewLine;

            foreach(Requirement requirement in rootReqList)
            {
                sMessage += requirement.GetDebugInfo() + Environment.NewLine;
            }

            MessageBox.Show(sMessage, "Requirements List Debug Info");
        }

        /// <summary>
        /// Display all the debug tree info for the requirements in the list, in a popup window.
        /// </summary>
        /// <param name="rootReqList"></param>
        public static void DisplayDebugTreeInfoForReqList(List<Requirement> rootReqList)
        {
            string sMessage = "Objects in the Requirements List :" + Environment.NewLine + Environment.NewLine;

            foreach (Requirement requirement in rootReqList)
            {
                sMessage += requirement.GetDebugTreeInfo() + Environment.NewLine;
            }

            MessageBox.Show(sMessage, "Requirements List Debug Tree Info");
        }

        /// <summary>
        /// Remove all duplicate children requirements.
        /// </summary>
        /// <param name="oldReqList"></param>
        public static List<Requirement> RemoveDuplicateRequirements(List<Requirement> oldReqList)
        {
            List<Requirement> newReqList = new List<Requirement>();
            bool isDuplicate;
            

            foreach (Requirement requirement in oldReqList)
            {
                isDuplicate = false;

                foreach(Requirement addedRequirement in newReqList)
                {
                    // A requirement counts as a duplicate only when both ObjectID and ClassID
                    // match. The first one found is kept and input order is preserved. The check
                    // is quadratic in the list length.
                    if(requirement.ObjectID == addedRequirement.ObjectID && requirement.ClassID == addedRequirement.ClassID)
                    {
                        isDuplicate = true;
                    }
                }

                if(!isDuplicate)
                {
                    newReqList.Add(requirement);
                }

            }

            return newReqList;
        }

        /// <summary>
        /// Build a unique ID from a smObject
        /// </summary>
        /// <param name="smObject"></param>
        /// <returns></returns>
        public static string BuildUniqueID(ISmObject smObject)
        {
            // Object IDs are unique only within a class, so the class ID comes first. For example,
            // class 12 and object 345 give "12;345".
            return smObject.ClassId + ";" + smObject.ObjectId;
        }


        public static string ConvertRTFToMSXHTML(string rtfString)
        {
            return new CSE_RM.clsCommonXHTMLConversionsClass().EncodeRTF2ContentData(rtfString);
        }


        public static string ConvertMSXHTMLToRTF(string msString, string tmpDir)
        {
            return new CSE_RM.clsCommonXHTMLConversionsClass().DecodeContentData(msString, tmpDir);
        }


        /// <summary>
        /// Returns 0 on success and -1 on any exception. RtfContent is cleared first, so after a
        /// failure it is empty.
        /// </summary>
        public static int ConvertToRTF(string RawContent, ref string RtfContent, string TempPath)
        {
            ToolBox.StringFormatEnum stringFormat;
            String filename = "";

            int functionReturnValue = 0;
            try
            {
                RtfContent = "";
                // An empty string is treated as raw text, so the format patterns never run on it.
                if (RawContent.Length > 0)
                {
                    stringFormat = GetStringType(RawContent);
                }
                else
                {
                    stringFormat = ToolBox.StringFormatEnum.StringFormat_RAW;
                }

                // The temporary directory is created on demand, because it may not exist before
                // the first conversion.
                if (!System.IO.Directory.Exists(TempPath))
                    System.IO.Directory.CreateDirectory(TempPath);

                switch (stringFormat)
                {
                    case ToolBox.StringFormatEnum.StringFormat_XHTML:
                        // GetTempFileName already returns a full path, so Path.Combine ends up
                        // using that path and TempPath is not part of the file name.
                        filename = Path.Combine(TempPath, System.IO.Path.GetTempFileName());

                        StreamWriter sw = new StreamWriter(filename);
                        sw.Write(RawContent);
                        sw.Close();

                        break;

                    case ToolBox.StringFormatEnum.StringFormat_RTF:
                        // Content that is already RTF is passed through unchanged.
                        RtfContent = RawContent ;
                        break;

                    case ToolBox.StringFormatEnum.StringFormat_XHTML_IMAGE:
                        break;
                    case ToolBox.StringFormatEnum.StringFormat_HTML_MAYBE:
                        break;
                }
            }

            catch (Exception)
            {
                functionReturnValue = -1;
            }
            return functionReturnValue;

        }

        private static ToolBox.StringFormatEnum GetStringType(string InputString)
        {
            // Matching is done on an upper-cased copy with line breaks removed. That makes the tag
            // tests case-insensitive and lets ".+" span content that was on several lines.
            InputString = InputString.ToUpper();

            // Get rif of retour chariots
            InputString = InputString.Replace("\r", "");
            InputString = InputString.Replace("\n", "");

            string pattern;


            // The order of the checks matters. Full HTML documents are tested first, then XHTML
            // div and image wrappers, then RTF. The loose "<...>" test has to stay last, because
            // it would also match every HTML and XHTML pattern above it.
            pattern = "^<[!]DOCTYPE HTML.+</HTML>$";  
            if (Regex.IsMatch(InputString, pattern))
            {
                DisplayDebugMessage ("HTML");
                return ToolBox.StringFormatEnum.StringFormat_HTML;
            }

            pattern = "^<HTML.+</HTML>$";           
            if (Regex.IsMatch(InputString, pattern))
            {
                DisplayDebugMessage ("HTML");
                return ToolBox.StringFormatEnum.StringFormat_HTML;
            }

            //<DIV xmlns:msxsl="urn:schemas-microsoft-com:xslt"> </DIV>
            pattern = "^<DIV XMLNS=.+</DIV>$";
            if (Regex.IsMatch(InputString, pattern))
            {
                DisplayDebugMessage ("XHTML");

                
                return ToolBox.StringFormatEnum.StringFormat_XHTML;
            }

            pattern = "^<IMG.+XMLNS=.+";
            if (Regex.IsMatch(InputString, pattern))
            {
                DisplayDebugMessage("XHTML image");
               
                return ToolBox.StringFormatEnum.StringFormat_XHTML_IMAGE;
            }


            // Matches text that starts with "{\RTF1\" and ends with "}". The doubled backslashes
            // stand for literal backslashes in the regex.
            pattern = "^[{]\\\\RTF1\\\\.+[}]$";
            if (Regex.IsMatch(InputString, pattern))
            {
                DisplayDebugMessage ("RTF");
                
                return ToolBox.StringFormatEnum.StringFormat_RTF;
            }

            pattern = "^<.+>$";   
            if (Regex.IsMatch(InputString, pattern))
            {
                DisplayDebugMessage ("Other HTML");    
                return ToolBox.StringFormatEnum.StringFormat_HTML_MAYBE;
            }


            
            DisplayDebugMessage ("Default");

            // Default Case:
            return ToolBox.StringFormatEnum.StringFormat_RAW;
        }

        public enum StringFormatEnum
        {
            StringFormat_RAW,
            StringFormat_RTF,
            StringFormat_HTML,
            StringFormat_XHTML,
            StringFormat_XHTML_IMAGE,
            StringFormat_HTML_MAYBE
        }


    }
}
