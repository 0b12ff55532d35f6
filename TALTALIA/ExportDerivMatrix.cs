using TALTALIA.Objects;
using Microsoft.Office.Interop.Excel;
using SmApplic;
using SmRecList;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Globalization;
using System.IO;
using System.Threading;

namespace TALTALIA
{
    /// <summary>
    /// Builds a spreadsheet with one row per leaf requirement, walking up to its root so each level
    /// fills a requirement column and a parent-modules column.
    /// </summary>
    class ExportDerivMatrix
    {
        #region MemberData

        // Debug Mode
        public const bool DM_DEBUG = false;
        // Matrix Max Depth
        public const int DM_MAX_DEPTH = 5;

        public const bool DM_CHECK_DEPTHOVERFLOW = true;

        // Excel-specific
        public const string DM_EXCEL_TEMPLATEFILENAME = "ZENMEZO_DerivMatrix.xlt";
        public const string DM_EXCEL_STYLEHEADER = "Header";
        public const string DM_EXCEL_STYLECELL = "Cell";

        // Accessible locally
        public static bool DM_DepthOverflow = false;
        public static bool DM_UsingExcelTemplate;
        public static int DM_HighestDepth;

        // Texts
        public static string TXT_REQUIREMENT_LEVEL = "Requirement Level ";
        public static string TXT_PARENT_MODULES = "Parent Modules";
        public static string TXT_DERIVED_FROM = " > ";
        public static string TXT_REQUIREMENT_SHORT = "Req ";
        public static string TXT_MODULE = "Module ";

        #endregion

        #region Export to Excel

        /// <summary>
        /// Uses StarTeam objects to create the Requirement models to export to Excel.
        /// </summary>
        /// <param name="smSession">StarTeam Session. Must be Requirements-dedicated.</param>
        /// <param name="smRecList">StarTeam Objects. Can either be Requirements or Requirements Containers</param>
        public static void ExportToExcel(SmSession smSession, ISmRecordList smRecList)
        {
            // These statics hold state for one export run, so they are reset at the start of each
            // call; the header, styling and overflow warning all read them afterwards.
            DM_DepthOverflow = false;
            DM_UsingExcelTemplate = true;
            // Starts at 1 so that an empty selection still yields one header level.
            DM_HighestDepth = 1;

            int rowToWrite = 1;

            List<Requirement> rootRequirementsList = new List<Requirement>();

            #region Getting the root Requirements and building their tree

            // Records whose CLASS_ID does not parse as a short are skipped silently; unknown
            // classes only raise a message and export continues.
            for (int i = 0; i < smRecList.RecordCount; i++)
            {
                SmRecord smRecord = smRecList.GetRecord(i);

                short classId = 0;
                bool success = short.TryParse(smRecord.get_Value("CLASS_ID").ToString(), out classId);
                if (success)
                {
                    string className = ToolBox.ClassNameFromClassID(smSession, classId);
                    switch (className)
                    {
                        case TALTALIA.ReqObject.OR_CLASSNAME_REQ:
                        case TALTALIA.ReqObject.OR_CLASSNAME_DERIVEDREQ: {
                                Requirement req = new Requirement(smSession, smRecord);
                                rootRequirementsList.Add(req);
                                break;
                            }

                        case ReqContainerObject.OR_CLASSNAME_CHAP:
                        case ReqContainerObject.OR_CLASSNAME_FOLD:
                        case ReqContainerObject.OR_CLASSNAME_INFO:
                        case ReqContainerObject.OR_CLASSNAME_MOD: {
                                // Containers are flattened recursively into their requirements
                                // rather than exported as rows.
                                List<Requirement> containedRequirementsList = GetRequirementsFromContainer(smSession, smRecord);
                                rootRequirementsList.AddRange(containedRequirementsList);
                                break;
                            }

                        default:
                            ToolBox.DisplayErrorMessage("The Class '" + className + "' is not supported by the Derivation Matrix Export.");
                            break;
                    }
                }
            }

            // Containers can overlap or repeat a selected requirement, so duplicates are removed
            // before any tree is built.
            rootRequirementsList = ToolBox.RemoveDuplicateRequirements(rootRequirementsList);

            foreach (Requirement rootReq in rootRequirementsList)
            {
                // Every selected requirement is treated as a root at depth 1, whatever its place
                // in the repository.
                rootReq.Depth = 1;
                rootReq.BuildRequirementsTree();
            }
            #endregion

            #region Getting the Leaf Requirements Nodes

            // The TraceABLE Traced/Tracer Reports only refer to these Requirements
            List<Requirement> leafRequirementsList = new List<Requirement>();
            foreach (Requirement rootReq in rootRequirementsList)
            {
                leafRequirementsList.AddRange(rootReq.GetLeafRequirements());
            }

            // The same leaf can be reached from several roots; only one row per leaf is kept.
            leafRequirementsList = ToolBox.RemoveDuplicateRequirements(leafRequirementsList);

            #endregion

            #region Determining highest hierarchical level

            // The header width follows the deepest leaf, giving two header columns per level up to
            // DM_HighestDepth.
            foreach (Requirement req in leafRequirementsList)
            {
                DM_HighestDepth = Math.Max(req.Depth, DM_HighestDepth);
            }

            #endregion

            #region Create Excel Object for Export

            // Create new Excel Document 
            _Application expApp = new ApplicationClass();
            if (expApp == null)
            {
                ToolBox.DisplayErrorMessage("Excel could not be started.");
                return;
            }

            // Make sure the Excel session is Visible.
            expApp.Visible = true;

            // Force REQTOOL to be formatted in "en-US" as the numbers are stored in invariant formats.
            Thread.CurrentThread.CurrentCulture = new CultureInfo("en-US");
            string excelTmplPath = GetExcelTemplatePath(smSession);
            Workbook workBook;

            // The template is used only if the file exists; otherwise the flag is cleared so the
            // style helpers skip styling.
            if (File.Exists(excelTmplPath) && DM_UsingExcelTemplate == true)
            {
                // Use the template found in the StarTeam init files.
                workBook = expApp.Workbooks.Add(excelTmplPath);
            }
            else
            {
                // Cleared here because ApplyHeaderStyle and ApplyCellStyle read this flag to
                // decide whether named styles exist.
                DM_UsingExcelTemplate = false;
                // Use the template of Excel to generate the worksheet.
                workBook = expApp.Workbooks.Add(XlWBATemplate.xlWBATWorksheet);
            }

            // Get access to the default Worksheet
            Worksheet workSheet = (Worksheet)workBook.Worksheets[1];
            if (workSheet == null)
            {
                ToolBox.DisplayErrorMessage("The Excel Worksheet could not be created.");
            }

            #endregion

            #region Header

            {
                // Column 1 is styled before the loop, then styled again as the first cell inside
                // it.
                Range hdrCurrLevelCell = (Range)workSheet.Cells[rowToWrite, 1];
                ApplyHeaderStyle(hdrCurrLevelCell);

                // Generate header and apply style
                int hdrCol = 1;
                for (int depth = 1; depth <= DM_HighestDepth; depth++)
                {
                    hdrCurrLevelCell = (Range)workSheet.Cells[rowToWrite, hdrCol];
                    ApplyHeaderStyle(hdrCurrLevelCell);
                    // Deriv Req Name cell
                    hdrCurrLevelCell.FormulaR1C1 = TXT_REQUIREMENT_LEVEL + depth;

                    hdrCol++;
                    // Parent Module Name cell
                    hdrCurrLevelCell = (Range)workSheet.Cells[rowToWrite, hdrCol];
                    ApplyHeaderStyle(hdrCurrLevelCell);
                    hdrCurrLevelCell.FormulaR1C1 = TXT_PARENT_MODULES;

                    hdrCol++;
                }

                rowToWrite++;

                #endregion

                #region Output

                foreach (Requirement req in leafRequirementsList)
                {
                    ExportRequirementBranchToExcelRow(req, workSheet, rowToWrite);

                    rowToWrite++;
                }

                // Autofit columns
                workSheet.Columns.AutoFit();

                // Highlight a potential issue
                if (DM_DepthOverflow == true)
                {
                    ToolBox.DisplayInfoMessage("At least one Requirement has been found beyond the depth of " + DM_MAX_DEPTH.ToString() + ".");
                }
                #endregion
            }

        }  

        /// <summary>
        /// Returns a List of Requirements constructed off a Container's object attributes.
        /// If the View is not an AccuRev one, then the AccuRev Folders will have to be processed too.
        /// </summary>
        /// <param name="smSession">StarTeam session. Assumes all objects are of Class Requirement.</param>
        /// <param name="currentRecord">The Requirements Container to drill down from.</param>
        /// <returns>A list of requirements from the Req Container's record.</returns>
        private static List<Requirement> GetRequirementsFromContainer(SmSession smSession, SmRecord currentRecord)
        {
            List<Requirement> flatRequirements = new List<Requirement>();

            ISmObject folderObject = ToolBox.ObjectFromRecord(smSession, currentRecord);

            // Retrieve the children, avoiding Links
            ISmObjects recursiveObjects = folderObject.RetrieveChildren(null);

            for (int i = 0; i < recursiveObjects.Count; i++)
            {
                // Each child is cloned before use and then classified by class name; other classes
                // are ignored.
                ISmObject currentObject = recursiveObjects[i].Clone();
                string className = ToolBox.ClassNameFromClassID(smSession, currentObject.ClassId);

                switch (className)
                {

                    case TALTALIA.ReqObject.OR_CLASSNAME_REQ:
                    case ReqObject.OR_CLASSNAME_DERIVEDREQ: {
                            Requirement reqFromObj = new Requirement(smSession, currentObject);
                            flatRequirements.Add(reqFromObj);
                            break;
                        }

                    case ReqContainerObject.OR_CLASSNAME_CHAP:
                    case ReqContainerObject.OR_CLASSNAME_FOLD:
                    case ReqContainerObject.OR_CLASSNAME_INFO:
                    case ReqContainerObject.OR_CLASSNAME_MOD: {
                            // Nested containers are walked recursively, so requirements at any
                            // folder depth are collected.
                            List<Requirement> containedRequirementsList = GetRequirementsFromContainer(smSession, currentObject.Data);
                            flatRequirements.AddRange(containedRequirementsList);
                            break;
                        }
                    default:
                        break;
                }
            }

            return flatRequirements;
        }

        /// <summary>
        /// Applies a defined Excel Header style to the given Range.
        /// </summary>
        /// <param name="thisRange">Range regarded as a Header for the column which needs to be styled.</param>
        public static void ApplyHeaderStyle(Range thisRange)
        {
            if (DM_UsingExcelTemplate == true)
            {
                // This will fail if the file mentioned in ExportDerivMatrix.DM_EXCEL_TEMPLATEFILENAME does not contain the 'Header' Style.
                thisRange.Style = DM_EXCEL_STYLEHEADER;
            }
        }

        /// <summary>
        /// Applies a defined Excel Cell style to the given Range.
        /// </summary>
        /// <param name="thisRange">Range regarded as a Cell which needs to be styled.</param>
        public static void ApplyCellStyle(Range thisRange)
        {
            if (DM_UsingExcelTemplate == true)
            {
                // This will fail if the file mentioned in ExportDerivMatrix.DM_EXCEL_TEMPLATEFILENAME does not contain the 'Cell' Style.
                thisRange.Style = DM_EXCEL_STYLECELL;
            }
        }

        /// <summary>
        /// Gets the path to the Excel Template file used for both the Derivation Matrix and the Document Derivation Matrix (TBD).
        /// </summary>
        /// <param name="smSession">StarTeam Session. Must be Requirements-dedicated.</param>
        /// <returns></returns>
        public static string GetExcelTemplatePath(SmSession smSession)
        {
            // The template is looked up under the session home directory in initfile/ZENMEZO.
            return Path.Combine(smSession.Config.HomeDirectory, @"initfile/ZENMEZO/" + DM_EXCEL_TEMPLATEFILENAME);

        }

        /// <summary>
        /// Will walk upward from the Requirement passed in, and place the attributes of the Requirements on the Excel export.
        /// </summary>
        public static void ExportRequirementBranchToExcelRow(Requirement reqToExport, Worksheet expWorkSheet, int rowIndex)
        {
            // The row is filled from the leaf upward; every ancestor writes into its own column
            // pair on the same row.
            WriteRequirementNodeToCells(reqToExport, expWorkSheet, rowIndex);

            // Recurse up 'til top parent Requirement
            if (reqToExport.Depth > 1)
            {
                if (reqToExport.ParentRequirement != null)
                {
                    ExportRequirementBranchToExcelRow(reqToExport.ParentRequirement, expWorkSheet, rowIndex);
                }
            }

        }

        /// <summary>
        /// Will populate the column for the Requirement Name on a line, and the Column for the Modules on that same line.
        /// </summary>
        /// <param name="reqToExport">Requirement to extract the data from</param>
        /// <param name="expWorkSheet">Worksheet to write the data on.</param>
        /// <param name="rowIndex">Row index for the writing.</param>
        public static void WriteRequirementNodeToCells(Requirement reqToExport, Worksheet expWorkSheet, int rowIndex)
        {
            // Place Content on spreadsheet
            Range tempCell;

            int reqCol = 1;
            // Depth 1 maps to column 1, which the 2d-1 formula also gives.
            if (reqToExport.Depth > 1)
            {
                // Each depth owns two columns, so depth d starts at column 2d-1; for example depth
                // 3 writes the requirement in column 5 and its modules in column 6.
                reqCol = (reqToExport.Depth * 2) - 1;
            }
            tempCell = (Range)expWorkSheet.Cells[rowIndex, reqCol];
            ApplyCellStyle(tempCell);
            tempCell.FormulaR1C1 = FormatRequirementBranch(reqToExport);

            tempCell = (Range)expWorkSheet.Cells[rowIndex, reqCol + 1];
            ApplyCellStyle(tempCell);
            tempCell.FormulaR1C1 = FormatModulesList(reqToExport.ParentModules);
        }

        /// <summary>
        /// Returns a string with the Requirement Number as labelled by ABLE, along with the Requirement Name.
        /// </summary>
        /// <param name="reqNode">Requirement Node to format</param>
        /// <returns></returns>
        public static string FormatRequirementBranch(Requirement reqNode)
        {
            // Formatted as "name - id".
            return reqNode.RequirementName + " - " + reqNode.RequirementID;
        }

        /// <summary>
        /// Returns a string with the Module Numbers and Descriptions as labelled off their corresponding Links attributes
        /// </summary>
        /// <param name="modList">List of the Parent Modules of a given Requirement</param>
        /// <returns></returns>
        public static string FormatModulesList(List<ReqModule> modList)
        {
            string parentModuleList = string.Empty;

            foreach (ReqModule module in modList)
            {
                // Each module is prefixed with a newline and the leading one is removed
                // afterwards, so an empty list yields an empty string.
                parentModuleList += '\n' + module.ReqModuleName + " - " + module.ReqModuleID;
            }

            if (!string.IsNullOrEmpty(parentModuleList))
            {
                // Removes only the first newline; entries stay one per line within the cell.
                parentModuleList = parentModuleList.Remove(0, 1);
            }
            return parentModuleList;
        }
        #endregion
    }

}
