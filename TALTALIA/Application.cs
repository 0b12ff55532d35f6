using System;
using System.Linq;
using System.Runtime.InteropServices;
using SmApplic;
using SmRecList;
using CSE_RM;

namespace TALTALIA
{
    /*
     * Every COM server should include an application object. 
     * This object is a sort of cover around the COM server. 
     * It includes functions called by the client. 
     * Every SmarTeam user will see the object as part of the SmarTeam tree. 
     * In addition, you can add a Session method of this application to be called automatically when the user
     * logs on to SmarTeam.
    */

    [ComVisible(true)]
    public class Application
    {
        // Class names
        public const string CLASSNAME_PRIMARY_REQUIREMENT = "Primary Requirement";
        /// <summary>
        /// These names must match the SmarTeam class, link and attribute names exactly, because
        /// lookups by name depend on them.
        /// </summary>
        public const string CLASSNAME_DERIVED_REQUIREMENT = "Derived Requirement";
        public const string CLASSNAME_REQUIREMENTS_FOLDER = "Requirements Folder";
        public const string CLASSNAME_REQUIREMENTS_CHAPTER = "Requirements Chapter";
        public const string CLASSNAME_REQUIREMENTS_MODULE  = "Requirements Module";
        public const string CLASSNAME_REQUIREMENTS_INFORMATION = "Requirements Information";
        public const string CLASSNAME_STATE = "State";
        public const string CLASSNAME_SUPERCLASS_REQUIREMENTS = "Requirements";
        /// <summary>
        /// The link class name is shortened to the length the database stores, so it has to stay in
        /// this exact form.
        /// </summary>
        public const string LINKNAME_REQUIREMENTS_REQUIREMENTS = "Requirements Requirements Relati";

        // Attribute name display
        public const string ATTRNAME_CLASS_ID = "CLASS_ID";
        public const string ATTRNAME_OBJECT_ID = "OBJECT_ID";
        public const string ATTRNAME_REQUIREMENT_ID = "TDM_ID";
        public const string ATTRNAME_REQUIREMENT_NAME = "TDM_DESCRIPTION";
        public const string ATTRNAME_REQUIREMENT_STATE = "STATE";
        public const string ATTRNAME_REQUIREMENT_CONTENT = "TDMX_REQUIREMENT";
        public const string ATTRNAME_LINK_OBJECT_ID1 = "OBJECT_ID1";
        public const string ATTRNAME_LINK_OBJECT_ID2 = "OBJECT_ID2";
        public const string ATTRNAME_LINK_CLASS_ID1 = "CLASS_ID1";
        public const string ATTRNAME_LINK_CLASS_ID2 = "CLASS_ID2";
        public const string ATTRNAME_STATE_KEY = "OBJECT_ID";
        public const string ATTRNAME_STATE_IMAGE = "TDM_IMAGE";
        public const string CSE_RIF_PRIMARY_KEY = "CSE_RIF_PRIMARY_KEY";
        public const string ATTRNAME_REQUIREMENTS_MODULE_ID = "TDM_ID";
        public const string ATTRNAME_REQUIREMENTS_MODULE_NAME = "TDM_DESCRIPTION";
        public const string CSEXML_ATTR_ID = "Id";
        public const string CSEXML_ATTR_HLINK_PARENTID = "ParentId";
        public const string CSEXML_ATTR_HLINK_CHILDID = "ChildId";
        public const string CSEXML_ATTR_LLINK_SOURCEID = "Id1";
        public const string CSEXML_ATTR_LLINK_TARGETID = "Id2";
        public const string CSEXML_ATTR_REQUIREMENT_CONTENT = "XHTML_FROM_REQUIREMENT_CONTENT";

        // Lifecycle status
        public const string LIFECYCLE_CHECKED_OUT = "Checked Out";
        public const string LIFECYCLE_NEW = "New";

        /// <summary>
        /// Called by the clientSmSession used to import requirements from a RIF file.
        /// </summary>
        /// <param name="smSession">Allow access to application's functions</param>
        /// <param name="smRecList">Contains all selected objects from client</param>
        public void UDT_RIF_Import(SmApplic.SmSession smSession, SmRecList.ISmRecordList smRecList)
        {
            // Catch Global Exception
            try
            {
                // Set language treads
                SetThreadLanguageFromSmSession(smSession);

                // Start import from Rif
                RifImport.RunRifImport(smSession, smRecList);
            }
            catch (Exception ex)
            {
                // Any failure during the import is shown to the user instead of being passed back
                // to the SmarTeam client.
                ToolBox.DisplayExceptionWindow(ex);
            }

        }

        /// <summary>
        /// Called by PDMLink client when the "ImportFromExcelMenu" menu/option is chosen by user
        /// </summary>
        /// <param name="Session"></param>
        /// <param name="FirstRecList"></param>
        /// 
        public void ImportFromExcel(SmApplic.SmSession Session, SmRecList.SmRecordList FirstRecList)
        {
            SetThreadLanguageFromSmSession(Session);

            // let's take first element of record list
            // it's supposed to be the root directory
            if (FirstRecList.RecordCount > 0)
            {
                // Only the first selected record is used as the import root. Any other records in
                // the selection are ignored.
                SmRecList.SmRecord selectedRecord = FirstRecList.GetRecord(0);

                ProgressBarForm progress = new ProgressBarForm();
                progress.ImportWork(Session, selectedRecord);
            }
        }



        /// <summary>
        /// Called by PDMLink client when the "ExportToExcelMenu" menu
        /// </summary>
        /// <param name="Session"></param>
        /// <param name="FirstRecList"></param>
        /// 
        public void ExportToExcel(SmApplic.SmSession Session, SmRecList.SmRecordList FirstRecList)
        {
            SetThreadLanguageFromSmSession(Session);

            // let's take first element of record list
            // it's supposed to be the root directory
            if (FirstRecList.RecordCount > 0)
            {
                ProgressBarForm progress = new ProgressBarForm();
                progress.ExportWork(Session, FirstRecList);
            }
        }

        /// <summary>
        /// Called by the clientSmSession used to export all derived requirements of the selected object.
        /// </summary>
        /// <param name="smSession">Allow access to application's functions</param>
        /// <param name="smRecList">Contains all selected objects from client</param>
        public void UDT_ExportDerivationMatrix(SmApplic.SmSession smSession, SmRecList.ISmRecordList smRecList)
        {
            // Unlike the RIF import, this export has no catch here, so any exception goes back to
            // the calling client.
            SetThreadLanguageFromSmSession(smSession);
            ExportDerivMatrix.ExportToExcel(smSession, smRecList);
        }

        // Set the language treads according to the user's SmarTeam default language
        protected void SetThreadLanguageFromSmSession(SmApplic.SmSession ClientSmSession)
        {
            try
            {
                // Only the UI culture is changed, so resource strings follow the user's language
                // while number and date formatting keep the thread's current culture.
                System.Globalization.CultureInfo.GetCultureInfo(ClientSmSession.DefaultLanguage);
                System.Globalization.CultureInfo Culture = System.Globalization.CultureInfo.GetCultureInfo(ClientSmSession.DefaultLanguage);
                System.Console.WriteLine(System.Threading.Thread.CurrentThread.CurrentCulture.Name);
                System.Console.WriteLine(System.Threading.Thread.CurrentThread.CurrentUICulture.Name);
                System.Threading.Thread.CurrentThread.CurrentUICulture = Culture;
                System.Console.WriteLine(System.Threading.Thread.CurrentThread.CurrentCulture.Name);
                System.Console.WriteLine(System.Threading.Thread.CurrentThread.CurrentUICulture.Name);
            }
            catch
            {
                // If the language name is invalid, only a message is shown and the thread keeps
                // its previous UI culture.
                System.Windows.Forms.MessageBox.Show("Could not retrieve Default Language from SmarTeam session.", "Language",
                                                        System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
            }
        }
    }
}
