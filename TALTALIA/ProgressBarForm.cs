/*
 * A progress window that runs a SmarTeam-to-Excel export or an Excel-to-SmarTeam import on a
 * BackgroundWorker. The form stays hidden until the worker's first progress report of 0 shows it.
 * The export walks a selection down to its leaf objects and writes one row per leaf into a
 * worksheet named after the object's class. The import reads rows from one or more workbooks and
 * inserts each row as a requirement under a project's capture module. Both workers check for
 * cancellation between items, close Excel when they stop, and the form closes itself once the
 * worker completes.
 */
using System;
using System.Windows.Forms;
using System.IO;
using SmRecList;
using SmApplic;
using System.ComponentModel;
using System.Threading;
using System.IO.IsolatedStorage;
using Microsoft.Office.Interop.Excel;
using System.Runtime.InteropServices;
using System.Diagnostics;
using System.Globalization;
using CSE_RM;
using TALTALIA.Languages;

namespace TALTALIA {
    public class ProgressBarForm : System.Windows.Forms.Form {

        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.ProgressBar progressBar1;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Button CancelButton;
        //Declare the background worker for the operation
        private System.ComponentModel.BackgroundWorker ImportBackgroundWorker;
        private System.ComponentModel.BackgroundWorker ExportbackgroundWorker;


        /// <summary>
        /// Carries the inputs into a worker through RunWorkerAsync's argument. The export fills
        /// mySession and myRecordList; the import fills mySession, myRecord and myFilesPath.
        /// </summary>
        class MySmarteamParameters
        {
            public SmApplic.SmSession mySession;
            public SmRecList.SmRecordList myRecordList;
            public SmRecList.SmRecord myRecord;
            public string[] myFilesPath;
        }

        /// <summary>
        /// Disposes the designer container only on an explicit dispose, then lets the base Form
        /// release its handle and child controls.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region <Windows Form Designer generated code>

        /// <summary>
        /// The designer sets the bar's Value to 20; the constructor resets it to 0. This method
        /// also wires both workers' DoWork, ProgressChanged and RunWorkerCompleted events and the
        /// Cancel button's Click event.
        /// </summary>
        private void InitializeComponent()
        {
            this.progressBar1 = new System.Windows.Forms.ProgressBar();
            this.label1 = new System.Windows.Forms.Label();
            this.CancelButton = new System.Windows.Forms.Button();
            this.ImportBackgroundWorker = new System.ComponentModel.BackgroundWorker();
            this.ExportbackgroundWorker = new System.ComponentModel.BackgroundWorker();
            this.SuspendLayout();
            // 
            // progressBar1
            // 
            this.progressBar1.Location = new System.Drawing.Point(12, 35);
            this.progressBar1.Name = "progressBar1";
            this.progressBar1.Size = new System.Drawing.Size(403, 23);
            this.progressBar1.Step = 1;
            this.progressBar1.Style = System.Windows.Forms.ProgressBarStyle.Continuous;
            this.progressBar1.TabIndex = 0;
            this.progressBar1.Value = 20;
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(12, 9);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(53, 13);
            this.label1.TabIndex = 1;
            this.label1.Text = "0 % Done";
            // 
            // CancelButton
            // 
            this.CancelButton.Location = new System.Drawing.Point(318, 64);
            this.CancelButton.Name = "CancelButton";
            this.CancelButton.Size = new System.Drawing.Size(97, 23);
            this.CancelButton.TabIndex = 3;
            this.CancelButton.Text = "Cancel";
            this.CancelButton.UseVisualStyleBackColor = true;
            this.CancelButton.Click += new System.EventHandler(this.CancelButton_Click);
            // 
            // ImportBackgroundWorker
            // 
            this.ImportBackgroundWorker.WorkerReportsProgress = true;
            this.ImportBackgroundWorker.WorkerSupportsCancellation = true;
            this.ImportBackgroundWorker.DoWork += new System.ComponentModel.DoWorkEventHandler(this.ImportBackgroundWorker_DoWork);
            this.ImportBackgroundWorker.RunWorkerCompleted += new System.ComponentModel.RunWorkerCompletedEventHandler(this.ImportBackgroundWorker_RunWorkerCompleted);
            this.ImportBackgroundWorker.ProgressChanged += new System.ComponentModel.ProgressChangedEventHandler(this.ImportBackgroundWorker_ProgressChanged);
            // 
            // ExportbackgroundWorker
            // 
            this.ExportbackgroundWorker.WorkerReportsProgress = true;
            this.ExportbackgroundWorker.WorkerSupportsCancellation = true;
            this.ExportbackgroundWorker.DoWork += new System.ComponentModel.DoWorkEventHandler(this.ExportbackgroundWorker_DoWork);
            this.ExportbackgroundWorker.RunWorkerCompleted += new System.ComponentModel.RunWorkerCompletedEventHandler(this.ExportbackgroundWorker_RunWorkerCompleted);
            this.ExportbackgroundWorker.ProgressChanged += new System.ComponentModel.ProgressChangedEventHandler(this.ExportbackgroundWorker_ProgressChanged);
            // 
            // ProgressBarForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(427, 99);
            this.Controls.Add(this.CancelButton);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.progressBar1);
            this.MaximizeBox = false;
            this.Name = "ProgressBarForm";
            this.Text = "CSE is Working... please wait";
            this.Load += new System.EventHandler(this.ProgressBarForm_Load);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion

        /// <summary>
        /// Starts the bar at 0 with a range of 0 to 100 and a step of 1. ExportWork and the workers
        /// later replace Maximum with real item counts.
        /// </summary>
        public ProgressBarForm()
        {
            InitializeComponent();

            // Initialise the progress bar
            progressBar1.Minimum = 0;
            progressBar1.Maximum = 100;
            progressBar1.Step = 1;
            progressBar1.Value = 0;
        }

        /// <summary>
        /// Import is checked first, so export is cancelled only when the import worker is idle.
        /// CancelAsync only sets CancellationPending; each worker stops at its next check, closes
        /// Excel and ends as cancelled.
        /// </summary>
        private void CancelButton_Click(object sender, System.EventArgs e)
        {
            //Cancel the deferred background operation.
            if (ImportBackgroundWorker.IsBusy)
            {
                ImportBackgroundWorker.CancelAsync();
            }
            else
            {
                if (ExportbackgroundWorker.IsBusy)
                {
                    ExportbackgroundWorker.CancelAsync();
                }
            }
        }

        /// <summary>
        /// Finds or creates the sheet named after the class and writes its header row. Column 2
        /// holds the marker "Internal Name" or "Name", and attribute f goes in column f + 3. It
        /// returns the 1-based sheet index, or -1 when the workbook yields an index below 1.
        /// </summary>
        private int CreateExcelWorkSheet(string sWorkBookName, SmApplic.ISmClass oMyClass, ExcelTools fExcelFile, Boolean bInternalName )
        {
            int n = 1;
            if (!fExcelFile.WorksheetExists(sWorkBookName,oMyClass.Name))
            {
                n = fExcelFile.CreateWorksheet(sWorkBookName, oMyClass.Name);
            }
            else
            {
                n = fExcelFile.GetWorkSheetIndexByName(sWorkBookName,oMyClass.Name);
            }

            if (n < 1) { return - 1; }
            // The marker in cell (1,2) is what the import reads to decide whether the header holds
            // internal names or names it must translate.
            if (bInternalName)
            {
                fExcelFile.WriteCell(sWorkBookName, n, 1, 2, "Internal Name");
            }
            else
            {
                fExcelFile.WriteCell(sWorkBookName, n, 1, 2, "Name");
            }
            // If an attribute slot is null, an error message is shown and that header cell is left
            // empty. The loop continues, so later columns keep their f + 3 positions.
            for (int f = 0; f < oMyClass.Attributes.Count; f++)
            {
                if (bInternalName)
                {
                    if (oMyClass.Attributes.ItemByIndex(f) != null)
                    {
                        fExcelFile.WriteCell(sWorkBookName, n, 1, f + 3, oMyClass.Attributes.ItemByIndex(f).Name);
                    }
                    else
                    {
                        ToolBox.DisplayErrorMessage("Attribute out of range");
                    }

                }
                else
                {
                    if ((oMyClass.Attributes.ItemByIndex(f) != null))
                    {
                        fExcelFile.WriteCell(sWorkBookName, n, 1, f + 3, oMyClass.Attributes.ItemByIndex(f).ExternalName);
                    }
                    else
                    {
                        ToolBox.DisplayErrorMessage("Attribute out of range");
                    }
                }
            }
            return n;
        }


        /// <summary>
        /// Runs on the UI thread. It packs the session and selection, sets the bar's Maximum to the
        /// selection size, and starts the export worker. The method returns straight away and the
        /// worker reports back through events.
        /// </summary>
        public void ExportWork(SmApplic.SmSession Session, SmRecList.SmRecordList FirstRecList)
        {
            ProgressBarForm.MySmarteamParameters SmarteamParameters = new ProgressBarForm.MySmarteamParameters();

            SmarteamParameters.mySession = Session;
            SmarteamParameters.myRecordList = FirstRecList;

            // This is only the starting value: the worker raises Maximum as non-leaf objects add
            // their children to the list.
            progressBar1.Maximum = FirstRecList.RecordCount;
            // The worker shows its save dialog through this form: it needs the form's handle.
            CreateHandle();

            ExportbackgroundWorker.RunWorkerAsync(SmarteamParameters);


        }
        /// <summary>
        /// Runs on the worker thread. It creates a workbook, asks for a target path on the UI
        /// thread, then walks the selected objects. Leaves become rows; non-leaves append their
        /// children to the same list. Once the walk finishes, the workbook is saved.
        /// </summary>
        private void ExportbackgroundWorker_DoWork(object sender, System.ComponentModel.DoWorkEventArgs e)
        {
            // Do not access the form's BackgroundWorker reference directly.
            // Instead, use the reference provided by the sender parameter.
            BackgroundWorker bw = sender as BackgroundWorker;
            // Culture-sensitive conversions on this worker thread, such as number-to-string, use
            // en-US whatever the user's regional settings are.
            System.Threading.Thread.CurrentThread.CurrentCulture = CultureInfo.CreateSpecificCulture("en-US");
            // Extract the argument.

            ProgressBarForm.MySmarteamParameters SmarteamParameters = e.Argument as ProgressBarForm.MySmarteamParameters;

            SmApplic.SmSession Session = SmarteamParameters.mySession;
            SmRecList.SmRecordList FirstRecList = SmarteamParameters.myRecordList;

            SMTTools tSMT = new SMTTools(Session);
            ExcelTools fExcel = new ExcelTools();

            //Excel Factor Create Workbook
            int iprog = 0;
            int iWorkSheetIndex = 1;
            int iRowToWrite = 2;
            int iExcelRow = 0;
            // Fixed to true here, so headers carry internal attribute names and the "Internal
            // Name" marker.
            Boolean bInternalName = true;
          
            string sAttributeName = "";
            string sCellValue = "";
            string sCurrentWorkBook = "";
            string sContentDirectory = "";
            string sContentFilePath = "";

            System.IO.StreamWriter sw;
            SmApplic.ISmObject myObject;
            SmApplic.ISmObjects oMyObjects;

            string sSavePath = "";
            string sSaveFile = "";


            // A percentage of 0 makes ProgressChanged show the form.
            bw.ReportProgress(0);
            Microsoft.Office.Interop.Excel.Workbook myCurrentWorkbook = null;
            myCurrentWorkbook = fExcel.CreateWorkbook();
            sCurrentWorkBook = myCurrentWorkbook.Name;

            try
            {  // Save the File
                SaveFileDialog sfdialog = new SaveFileDialog();
                sfdialog.CheckFileExists = false;
                sfdialog.CheckPathExists = false;
                sfdialog.InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal);
                sfdialog.OverwritePrompt = true;
                sfdialog.SupportMultiDottedExtensions = true;
                sfdialog.Title = "Select destination file path";
                sfdialog.ValidateNames = true;
                sfdialog.DefaultExt = "xls";
                sfdialog.FileName = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "CSE Requirements.xls");

                // The dialog is shown on the form's own (UI) thread, which the worker waits for.
                DialogResult fdlgResult = (DialogResult)this.Invoke(new Func<DialogResult>(() => sfdialog.ShowDialog(this)));
                // Dismissing the dialog throws, so the run reaches RunWorkerCompleted as an error,
                // not as a cancellation.
                if (fdlgResult != DialogResult.OK) { throw new Exception("Operation cancelled."); }
                if (1 > sfdialog.FileName.Length)
                {
                    throw new ArgumentException("Operation cancelled.", "File name");
                }
                sSavePath = Path.GetDirectoryName(sfdialog.FileName);
                sSaveFile = Path.GetFileName(sfdialog.FileName);
                // Output goes into a new subfolder named with the current time in
                // yyyy-MM-dd_HH-mm-ss form, inside the chosen folder. For example, a chosen
                // C:\Docs\Out.xls becomes C:\Docs\<timestamp>\Out.xls, and each RTF subfolder is
                // created under that timestamp folder too.
                sSavePath = Path.Combine(sSavePath, System.DateTime.Now.ToString("yyyy-MM-dd_HH-mm-ss"));
                sSaveFile = Path.Combine(sSavePath, sSaveFile);


               
                oMyObjects = Session.ObjectStore.ObjectsFromData(FirstRecList, true);

                if (oMyObjects != null)
                {
                    // Count is read again on every pass, and non-leaf objects append their
                    // children below. The loop is therefore a breadth-first walk. For example, one
                    // selected folder with two leaf children grows the list from 1 to 3, and
                    // indices 1 and 2 are visited next.
                    for (int selected = 0; selected < oMyObjects.Count; selected++)
                    {
                        System.Threading.Thread.Sleep(5);
                        UpdateProgressbarMaximumSafe(oMyObjects.Count);
                        // Only whether iprog is zero matters, because ProgressChanged treats 0 as
                        // "show the form" and anything else as one step. For example, Maximum 10
                        // with iRowToWrite 2 gives floor((10 - 3) / 10 * 100) = 70, while
                        // Maximum 3 gives 0, so that object does not step the bar.
                        iprog = (int)(Math.Floor(((decimal)(progressBar1.Maximum) - (iRowToWrite + 1)) / (decimal)(progressBar1.Maximum) * 100));
                        myObject = oMyObjects[selected].Clone();
                        myObject.Retrieve();
                        // IsLeaf picks the branch. Only leaves produce a worksheet row; any other
                        // object contributes its children instead.
                        if (IsLeaf(Session, myObject) == true)
                        {
                            // Create Excel worksheets...
                            iWorkSheetIndex = CreateExcelWorkSheet(sCurrentWorkBook, myObject.SmClass, fExcel, bInternalName);
                            if (iWorkSheetIndex == -1) { throw new System.Exception("Worksheet creation/find failed"); }
                            // Appends after the sheet's used rows. On a sheet holding only the
                            // header, UsedRowsCount is 1, so the first data row is 2.
                            iRowToWrite = fExcel.UsedRowsCount(sCurrentWorkBook, iWorkSheetIndex) + 1;
                            for (int selectedAttribute = 0; selectedAttribute < myObject.SmClass.Attributes.Count; selectedAttribute++)
                            {
                                sCellValue = "";
                                if (myObject.SmClass.Attributes.ItemByIndex(selectedAttribute) != null)
                                {
                                    // This holds the attribute's internal name,
                                    // which is used as the data key and compared below.
                                    sAttributeName = myObject.SmClass.Attributes.ItemByIndex(selectedAttribute).Name.ToString();

                                    // Object-reference attributes are resolved through SMTTools
                                    // rather than read as plain strings.
                                    if (myObject.SmClass.Attributes.ItemByIndex(selectedAttribute).AttributeType == SmDataTypesEnum.smDTObject)
                                    {
                                        sCellValue = tSMT.GetReferenceValueByID(myObject, selectedAttribute, bInternalName);
                                    }
                                    else
                                    {
                                        if (bInternalName)
                                        {
                                            sCellValue = myObject.Data.get_ValueAsString(sAttributeName);
                                        }
                                        else
                                        {
                                            sCellValue = myObject.Data.get_ValueAsString(sAttributeName);
                                        }
                                    }
                                    // Column 1 gets a running number one less than the sheet row,
                                    // so sheet row 2 is numbered 1. It is rewritten for each
                                    // attribute with the same value.
                                    iExcelRow = iRowToWrite - 1;
                                    fExcel.WriteCell(sCurrentWorkBook, iWorkSheetIndex, iRowToWrite, 1, iExcelRow.ToString());
                                    // The requirement body is not put in a cell. It is decoded and
                                    // written to RTF_CONTENT_SRC.rtf in a folder named
                                    // ClassId_ObjectId, and the cell gets a hyperlink to that
                                    // file.
                                    if (sAttributeName == "TDMX_REQUIREMENT")
                                    {
                                        sContentDirectory = Path.Combine(sSavePath, myObject.ClassId.ToString() + "_" + myObject.ObjectId.ToString());
                                        System.IO.Directory.CreateDirectory(sContentDirectory);
                                        clsCommonXHTMLConversions oCommonSupport = new clsCommonXHTMLConversionsClass();
                                        sCellValue = oCommonSupport.DecodeContentData(sCellValue, System.IO.Path.GetTempPath());
                                        sContentFilePath = System.IO.Path.Combine(sContentDirectory, "RTF_CONTENT_SRC.rtf");

                                        sw = new System.IO.StreamWriter(sContentFilePath);
                                        sw.Write(sCellValue);
                                        sw.Close();

                                        if (File.Exists(sContentFilePath))
                                        {
                                            fExcel.WriteHyperLink(sCurrentWorkBook, iWorkSheetIndex, iRowToWrite, selectedAttribute + 3, "RTF_CONTENT_SRC.rtf", sContentFilePath);
                                        }
                                        else
                                        {
                                            ToolBox.DisplayInfoMessage("Warning: " + sContentFilePath + " not created");
                                        }

                                    }
                                    else
                                    {
                                        fExcel.WriteCell(sCurrentWorkBook, iWorkSheetIndex, iRowToWrite, selectedAttribute + 3, sCellValue);
                                    }

                                    // The description is also copied into column 2, under the
                                    // Name/Internal Name header. That is the column the import
                                    // reads back as TDM_DESCRIPTION.
                                    if (sAttributeName == "TDM_DESCRIPTION") {
                                        fExcel.WriteCell(sCurrentWorkBook, iWorkSheetIndex, iRowToWrite, 2, sCellValue);
                                    }
                                }
                            }
                          
                        }
                        else
                        {
                            // A null query definition is passed to RetrieveChildren as is.
                            SmApplic.ISmQueryDefinition oQueryDef = null;
                            SmApplic.ISmObjects oMyObjectsChildren = myObject.RetrieveChildren(oQueryDef);
                            if (oMyObjectsChildren != null) {
                                for (int selectedChildren = 0; selectedChildren < oMyObjectsChildren.Count; selectedChildren++) {
                                    // Children already in the list are skipped. An object
                                    // reachable through several parents is therefore visited only
                                    // once, and a repeat does not re-queue it.
                                    if (oMyObjects.IndexOf(oMyObjectsChildren[selectedChildren] )<0)
                                    {
                                        oMyObjects.Add(oMyObjectsChildren[selectedChildren]);
                                    }

                                }
                            }

                         
                        }

                       
                        // Any non-zero iprog advances the bar by one step; see the note above the
                        // iprog calculation.
                        bw.ReportProgress(iprog);
                        // Cancellation is checked after each object. The unsaved workbook is
                        // closed along with Excel and the method returns before SaveAs.
                        if ((bw.CancellationPending == true))
                        {
                            e.Cancel = true;
                            fExcel.CloseExcel();
                            return;
                        }
                    }
                    // Save

                    fExcel.SaveAs(myCurrentWorkbook, sSaveFile);
                }

            }
            catch (Exception ex)
            {
                // Messages are shown from the worker thread, then the exception is rethrown so
                // RunWorkerCompleted sees it in e.Error.
                ToolBox.DisplayErrorMessage(ex.Message);
                ToolBox.DisplayErrorMessage(ex.StackTrace);
                throw ex;
            }
            finally
            {
                // Runs on success, error and cancel alike, and makes the Excel instance visible.
                fExcel.SetVisible();
            }


        }

        /// <summary>
        /// Runs on the UI thread. 0 means show the form; any other value is one step, not a
        /// percentage.
        /// </summary>
        private void ExportbackgroundWorker_ProgressChanged(object sender, System.ComponentModel.ProgressChangedEventArgs e)
        {
            if ((e.ProgressPercentage == 0))
            {
                this.Show();
            }
            else
            {
                // Advance the progress bar by one step
                StepDone();
            }
        }

        /// <summary>
        /// Runs on the UI thread after DoWork ends. Cancelled, failed and successful runs each get
        /// their own message. The form is closed in all three cases.
        /// </summary>
        private void ExportbackgroundWorker_RunWorkerCompleted(object sender, System.ComponentModel.RunWorkerCompletedEventArgs e)
        {
            if ((e.Cancelled == true))
            {
                this.Hide();
                ToolBox.DisplayInfoMessage("Operation was canceled");

            }
            else if (!(e.Error == null))
            {
                String errorMessage = String.Format("An error occurred: {0}", e.Error.Message);
                ToolBox.DisplayErrorMessage(errorMessage);
            }
            else
            {
                // The bar is filled and repainted before the blocking message box, so it reads 100
                // % while the box is open.
                progressBar1.Value = progressBar1.Maximum;
                label1.Text = "100 % Done";
                this.Refresh();
                System.Threading.Thread.Sleep(10);
                ToolBox.DisplayInfoMessage("CSE Export succeeded !");

            }
            Close();
        }




        /// <summary>
        /// Asks for the workbook files on the calling thread, then hands them with the session and
        /// selected record to the import worker. FirstRec is expected to be a project.
        /// </summary>
        public void ImportWork(SmApplic.SmSession Session, SmRecList.SmRecord FirstRec)
        {
            ProgressBarForm.MySmarteamParameters SmarteamParameters = new ProgressBarForm.MySmarteamParameters();
            string[] sFileNames = ToolBox.OpenFileDialog("Excel file to import", "Excel files (*.xls;*.xlsx)|*.xls;*.xlsx", true);
            SmarteamParameters.mySession = Session;
            SmarteamParameters.myRecord = FirstRec;
            SmarteamParameters.myFilesPath = sFileNames;
            ImportBackgroundWorker.RunWorkerAsync(SmarteamParameters);
        }

        /// <summary>
        /// Runs on the worker thread. It opens the files, checks that the selected record is a
        /// project, and makes sure that project has a capture module. Then, for each workbook and
        /// each worksheet, it turns data rows into new requirement objects linked under that
        /// module.
        /// </summary>
        private void ImportBackgroundWorker_DoWork(object sender, System.ComponentModel.DoWorkEventArgs e)
        {
          
            // Do not access the form's BackgroundWorker reference directly.
            // Instead, use the reference provided by the sender parameter.
            BackgroundWorker bw = sender as BackgroundWorker;
            System.Threading.Thread.CurrentThread.CurrentCulture = CultureInfo.CreateSpecificCulture("en-US");
            // Extract the argument.
            ProgressBarForm.MySmarteamParameters SmarteamParameters = e.Argument as ProgressBarForm.MySmarteamParameters;

            SmApplic.SmSession Session = SmarteamParameters.mySession;
            SmRecList.SmRecord FirstRec = SmarteamParameters.myRecord;

            SMTTools tSMT = new SMTTools(Session);
            ExcelTools fExcel = new ExcelTools();


            int iprog = 0;
            int iWorkSheetIndex = 1;
            int iColumnCount = 0;
            int iRowCount = 0;
            int iFileCount = 0;
            int iExcelIndex = 0;
            bool bEntryCreated = false;
            Int16 iClassId = 0;
            string sExcelAttribute = "";
            string sCellValue = "";

            try
            {
                string[] sWorkbookNames = fExcel.OpenWorkbook(SmarteamParameters.myFilesPath);
                iFileCount = fExcel.GetCountWorkbooks();
                bw.ReportProgress(0);
                // No workbook opened means nothing to import, so the run ends as cancelled before
                // any SmarTeam object is created.
                if (fExcel.GetCountWorkbooks() == 0)
                {
                    e.Cancel = true;
                    fExcel.CloseExcel();
                    return;
                }

                SmApplic.ISmObject myFirstObject;
                myFirstObject = tSMT.GetObjectFromRecord(FirstRec,true);
                UpdateProgressbarTitleSafe("Check if the Smarteam selected object is a Project");
                // Import only goes ahead when the selected object's class is the one for table
                // TN_PROJECT.
                if (myFirstObject != null && myFirstObject.ClassId == Session.MetaInfo.get_SmClassByTableName("TN_PROJECT").ClassId)
                {
                    SmApplic.ISmObject myCaptureModuleObject;
                    // An existing capture module is reused. If there is none, a module described
                    // as "Capture" is created, inserted and attached to the project's requirement
                    // desktop.
                    if (!tSMT.CaptureModuleExists(myFirstObject, out myCaptureModuleObject))
                    {
                        myCaptureModuleObject = tSMT.CreateNewSmObject(Session.MetaInfo.get_SmClassByTableName("TN_CAPTURE_MODULE").ClassId);
                        tSMT.FillSmObject(myCaptureModuleObject, "TDM_DESCRIPTION", "Capture");
                        tSMT.InsertSmObject(myCaptureModuleObject);
                        tSMT.ObjectAddToRequirementDesktop(myCaptureModuleObject, myFirstObject);
                    }

                    
                  
                    for (int f = 0; f < iFileCount; f++)
                    {
                        iExcelIndex++;
                        UpdateProgressbarTitleSafe("CSE is Working, please wait... Workbook " + iExcelIndex.ToString() + "/" + iFileCount.ToString());
                        iWorkSheetIndex = 1;
                        // Worksheets are 1-based, and the count is read again on each pass through
                        // the loop.
                        for (; iWorkSheetIndex <= fExcel.GetCountWorksheets(sWorkbookNames[f]); iWorkSheetIndex++)
                        {
                            UpdateProgressbarTitleSafe("CSE is Working, please wait... Workbook " + iExcelIndex.ToString() + "/" + iFileCount.ToString() + " WS " + iWorkSheetIndex + "/" +  + fExcel.GetCountWorksheets(sWorkbookNames[f]));
                            // Check if attributes are internal values 
                            tSMT.INTERNAL_NAME = true;
                            // Reads the marker cell written by the export's header. Any other text
                            // switches to name-to-internal-name translation of each header cell.
                            if (fExcel.ReadCell(sWorkbookNames[f], iWorkSheetIndex, 1, 2) != "Internal Name")
                            {
                                tSMT.INTERNAL_NAME = false;
                            }

                            iClassId = Session.MetaInfo.get_SmClassByTableName("TN_PRIMARY_REQUIREMENT").ClassId;
                            iColumnCount = fExcel.GetColumnCount(sWorkbookNames[f], iWorkSheetIndex);
                            iRowCount = fExcel.UsedRowsCount(sWorkbookNames[f], iWorkSheetIndex);
                            // Maximum becomes the used-row count of this sheet, which includes the
                            // header row.
                            UpdateProgressbarMaximumSafe(iRowCount);

                            // Row 1 is the header, so data starts at row 2. Column 1 is never
                            // read.
                            for (int r = 2; r <= iRowCount; r++)
                            {
                                System.Threading.Thread.Sleep(5);
                                
                                // Only whether iprog is zero matters to ProgressChanged. With
                                // Maximum 20 and one file, floor((20 - 1) / 20 * 100) = 95, a
                                // step. With Maximum 1 and one file, the result is 0, which
                                // re-shows the form instead.
                                iprog = (int)(Math.Floor(((decimal)(progressBar1.Maximum) - iFileCount) / (decimal)(progressBar1.Maximum) * 100));
                                // Each row becomes a new, not yet inserted object of the
                                // TN_PRIMARY_REQUIREMENT class.
                                myFirstObject = tSMT.CreateNewSmObject(iClassId);
                                bEntryCreated = false;
                               
                                for (int c = 2; c <= iColumnCount; c++)
                                {
                                    sExcelAttribute = fExcel.ReadCell(sWorkbookNames[f], iWorkSheetIndex, 1, c);
                                    if (tSMT.INTERNAL_NAME == false)
                                    {
                                        // Translates a header name to its internal column name in
                                        // TN_PRIMARY_REQUIREMENT.
                                        sExcelAttribute = tSMT.GetInternalColumnName("TN_PRIMARY_REQUIREMENT", sExcelAttribute);
                                    }
                                    // Column 2 is always taken as the description and marks the
                                    // entry as created. So when the sheet has at least two
                                    // columns, every data row is inserted, even if no other column
                                    // matches.
                                    if (c == 2)
                                    {
                                        sCellValue = fExcel.ReadCell(sWorkbookNames[f], iWorkSheetIndex, r, c);
                                        tSMT.FillSmObject(myFirstObject, "TDM_DESCRIPTION", sCellValue);
                                        bEntryCreated = true;
                                    }

                                    // Other cells are copied only when their header names an
                                    // existing, non-primary column of the table. Unknown headers
                                    // are skipped.
                                    if (tSMT.ColumnExistsInTable("TN_PRIMARY_REQUIREMENT", sExcelAttribute) &&
                                        !tSMT.ColumnIsPrimary("TN_PRIMARY_REQUIREMENT", sExcelAttribute))
                                    {
                                        sCellValue = fExcel.ReadCell(sWorkbookNames[f], iWorkSheetIndex, r, c);
                                        tSMT.FillSmObject(myFirstObject, sExcelAttribute, sCellValue);
                                         bEntryCreated = true;
                                    }
                                }
                                // An inserted object is linked under the capture module found or
                                // created above.
                                if (bEntryCreated)
                                {
                                    tSMT.InsertSmObject(myFirstObject);
                                    tSMT.HierarchicalLinkObjectToCaptureModule(myFirstObject, myCaptureModuleObject);
                                }
                                // Checked after each row. The current row has already been
                                // inserted by this point, and Excel is closed before returning.
                                if ((bw.CancellationPending == true))
                                {
                                    e.Cancel = true;
                                    fExcel.CloseExcel();
                                    return;
                                }
                                bw.ReportProgress(iprog);
                                myFirstObject = null;
                                GC.Collect();
                            }

                            if ((bw.CancellationPending == true))
                            {
                                e.Cancel = true;
                                fExcel.CloseExcel();
                                return;
                            }
                            // Reporting 0 after each sheet only re-shows the form; it does not
                            // step the bar.
                            bw.ReportProgress(0);
                        }

                        if ((bw.CancellationPending == true))
                        {
                            e.Cancel = true;
                            fExcel.CloseExcel();
                            return;
                        }
                        // Each workbook is closed once all its sheets are done, before the next
                        // file is opened.
                        fExcel.CloseWorkbook(sWorkbookNames[f]);
                    }
                }
                else
                {
                    ToolBox.DisplayErrorMessage("No project selected.");
                    // Nothing was imported: the worker ends as cancelled, not as a success.
                    e.Cancel = true;
                }

                fExcel.CloseExcel();
            }
            catch (Exception ex)
            {
                // Excel is closed before the error messages, then the exception is rethrown so
                // RunWorkerCompleted reports it.
                fExcel.CloseExcel();
                ToolBox.DisplayErrorMessage(ex.Message);
                ToolBox.DisplayErrorMessage(ex.StackTrace);
                throw ex;
            }

         
        }
        /// <summary>
        /// Same rule as the export: 0 shows the form, and any other value advances the bar by one
        /// step.
        /// </summary>
        private void ImportBackgroundWorker_ProgressChanged(object sender, System.ComponentModel.ProgressChangedEventArgs e)
        {
            if ((e.ProgressPercentage == 0))
            {
                this.Show();
            }
            else
            {
                // Advance the progress bar by one step
                StepDone();
            }

        }

        /// <summary>
        /// Same three outcomes as the export's completion handler, with the import's own success
        /// text, and the form is closed afterwards.
        /// </summary>
        private void ImportBackgroundWorker_RunWorkerCompleted(object sender, System.ComponentModel.RunWorkerCompletedEventArgs e)
        {
            if ((e.Cancelled == true))
            {
                this.Hide();
                ToolBox.DisplayInfoMessage("Operation was canceled");

            }
            else if (!(e.Error == null))
            {
                String errorMessage = String.Format("An error occurred: {0}", e.Error.Message);
                ToolBox.DisplayErrorMessage(errorMessage);
            }
            else
            {
                progressBar1.Value = progressBar1.Maximum;
                label1.Text = "100 % Done";
                this.Refresh();
                System.Threading.Thread.Sleep(10);
                ToolBox.DisplayInfoMessage("CSE Import succeeded !");
               
            }
            Close();
        }

        /// <summary>
        /// Treats an object as a leaf when the store returns null for the classes it may link to as
        /// parents through its class's default hierarchical link. Any non-null collection, even an
        /// empty one, counts as not a leaf.
        /// </summary>
        private bool IsLeaf(SmApplic.SmSession oSession, SmApplic.ISmObject oMyObject)
        {
            bool bIsLeaf = false;

            SmApplic.ISmClasses oPossibleClasses = oSession.ObjectStore.GetPossibleLinkedClasses(oMyObject, oMyObject.SmClass.DefaultHierachicalClassId, LinkQueryDirectionEnum.smQDParents);
            if (oPossibleClasses == null)
            {
                bIsLeaf = true;
            }
            else
            {
                bIsLeaf = false;
            }
            return bIsLeaf;
        }

        /// <summary>
        /// Adds Step (1) to the bar, then shows floor(Value / Maximum * 100) as the label. For
        /// example, Value 3 of Maximum 12 shows "25 % Done". This must run on the UI thread, which
        /// the ProgressChanged handlers guarantee.
        /// </summary>
        private void StepDone()
        {
            int iprog = 0;
            if (progressBar1.Value <= progressBar1.Maximum)
            {
                progressBar1.PerformStep();
                iprog = (int)(Math.Floor((decimal)progressBar1.Value / (decimal)progressBar1.Maximum * 100));
                label1.Text = iprog.ToString() + " % Done";
                this.Refresh();
            }

        }

        /// <summary>
        /// Workers call this to change Maximum. Invoke marshals the change to the UI thread and
        /// blocks until it is applied.
        /// </summary>
        private void UpdateProgressbarMaximumSafe(int iNewMax)
        {
            if (progressBar1.InvokeRequired)
            {
                SafeUpdateProgressbarMax oDelagate = new SafeUpdateProgressbarMax(UpdateProgressbarMaximum);
                this.Invoke(oDelagate, new object[] { iNewMax });
                
            }
            else
            {
                UpdateProgressbarMaximum(iNewMax);
            }
        }
        private void UpdateProgressbarMaximum(int iNewMax)
        {
            progressBar1.Maximum = iNewMax;
        }



        /// <summary>
        /// Signature used to marshal UpdateProgressbarMaximum onto the UI thread.
        /// </summary>
        private delegate void SafeUpdateProgressbarMax(int iNewMax);
        /// <summary>
        /// Sets the window title from either thread. The import uses it for status text such as
        /// "Workbook 1/2 WS 3/5".
        /// </summary>
        private void UpdateProgressbarTitleSafe(String sNewTitle)
        {
            if (this.InvokeRequired)
            {
                SafeUpdateProgressbarTitle oDelagate = new SafeUpdateProgressbarTitle(UpdateProgressbarTitle);
                this.Invoke(oDelagate, new object[] { sNewTitle });

            }
            else
            {
                UpdateProgressbarTitle(sNewTitle);
            }
        }
        private void UpdateProgressbarTitle(String sNewtitle)
        {
            this.Text = sNewtitle;
        }
        /// <summary>
        /// Signature used to marshal UpdateProgressbarTitle onto the UI thread.
        /// </summary>
        private delegate void SafeUpdateProgressbarTitle(String sNewTitle);

        /// <summary>
        /// Runs before the form is first displayed and replaces the designer's title, button and
        /// label texts with localized resource strings. During import, the title is later
        /// overwritten by UpdateProgressbarTitleSafe.
        /// </summary>
        private void ProgressBarForm_Load(object sender, EventArgs e)
        {
            this.Text = CSE_Res.ProgressBarForm_Title;
            CancelButton.Text = CSE_Res.ProgressBarForm_CancelButton;
            label1.Text = CSE_Res.ProgressBarForm_label1;
        }
    }
}
