/*
 * Wraps one Excel automation instance for reading and writing workbooks through COM interop. The
 * constructor starts Excel and caches its Workbooks collection. Every other member uses that
 * collection to find workbooks by the name Excel gave them and worksheets by 1-based index, so
 * workbooks must first come from OpenWorkbook or CreateWorkbook. The row and column counters scan
 * column 1 and row 1 for the first blank cell. CloseExcel ends the session and clears both fields,
 * after which no other member can work.
 */
using System;
using System.Windows.Forms;
using System.Reflection;
using System.Threading;
using System.Globalization;
using Microsoft.Office.Interop.Excel;

namespace TALTALIA
{
    class ExcelTools
    {
        /// <summary>
        /// Set once in the constructor and cleared only by CloseExcel.
        /// </summary>
        private Microsoft.Office.Interop.Excel.Application appExcelEngine;
        /// <summary>
        /// Indexing this collection with a string finds a workbook by name; indexing it with an int
        /// finds one by 1-based position.
        /// </summary>
        private Workbooks cMyWorkbooks;

        public ExcelTools()
        {
            try
            {
                appExcelEngine = new ApplicationClass();
                if (appExcelEngine == null)
                {
                    throw new Exception("Error : Excel application cannot be run");
                }
                // The culture change applies to the whole calling thread and stays after
                // construction, so ReadCell's conversion of numbers to text follows en-US rules.
                Thread.CurrentThread.CurrentCulture = new CultureInfo("en-US");

                cMyWorkbooks = appExcelEngine.Workbooks;

            }
            catch (Exception e)
            {
                // Errors are shown to the user and then rethrown, so a failed start still aborts
                // construction; the other try blocks here follow the same pattern.
                ToolBox.DisplayErrorMessage(e.Message);
                throw e;
            }
        }

        public void CloseExcel()
        {
            if (appExcelEngine != null)
            {
                // Show Excel so user can see its state.
                appExcelEngine.Visible = true;

                // Close all open workbooks without saving changes
                if (appExcelEngine.Workbooks != null)
                {
                    // Closing a workbook removes it and shifts the rest down, so always closing
                    // index 1 empties the collection; false discards unsaved changes.
                    while (appExcelEngine.Workbooks.Count > 0)
                    {
                        Workbook wbFirst = appExcelEngine.Workbooks[1];
                        wbFirst.Close(false, Missing.Value, Missing.Value);
                    }
                }

                // Quit the Excel application.
                appExcelEngine.Quit();
            }

            // Null references so Excel will close
            appExcelEngine = null;
            // With both references cleared, any later call on this instance throws instead of
            // reaching a quit Excel process.
            cMyWorkbooks = null;

            // Collect unreferenced objects - eval release before program ends
            GC.Collect();
        }

        /// <summary>
        /// The key is the name Excel assigned, as returned by OpenWorkbook or Workbook.Name;
        /// unsaved changes are discarded.
        /// </summary>
        public void CloseWorkbook(string sWorkBookName)
        {
            // close by index
            cMyWorkbooks[sWorkBookName].Close(false, Missing.Value, Missing.Value);
        }

        // create a new workbook containing an empty worksheet
        public Workbook CreateWorkbook()
        {
            // Create a new workbook
            Workbook NewWorkbook = cMyWorkbooks.Add(Missing.Value);

            // In case created workbook contains stupidly more than one worksheet...
            while (NewWorkbook.Worksheets.Count > 1)
            {
                // Deleting at index 1 shifts the remaining sheets down, so the loop leaves only
                // the last sheet, which is then renamed.
                Worksheet sheet = NewWorkbook.Worksheets[1] as Worksheet;
                sheet.Delete();
            }
            // ... we rename the empty worksheet
            Worksheet worksheet1 = NewWorkbook.Worksheets[1] as Worksheet;
            // CreateWorksheet looks for this name to reuse the placeholder sheet instead of adding
            // a second one.
            worksheet1.Name = "empty";

            return NewWorkbook;
        }

        public int CreateWorksheet(string sWorkBookName, string sWorksheetName)
        {
            // Locate the working workbook
            Workbook wbWorkbook = cMyWorkbooks[sWorkBookName];
            // Read before the branch because both Add calls insert after this sheet, which keeps
            // sheets in creation order.
            Worksheet wsLastWorksheet = wbWorkbook.Worksheets[wbWorkbook.Worksheets.Count] as Worksheet;
            Worksheet NewWorksheet;
            // Reuse happens only when the single sheet is still named empty; a workbook from
            // CreateWorkbook gets its first named sheet at index 1, and the next call appends at
            // index 2.
            if (wbWorkbook.Worksheets.Count == 1)
            {
                // check if empty worksheet exists
                Worksheet wsLastWorksheetTest = wbWorkbook.Worksheets[1] as Worksheet;
                if (wsLastWorksheetTest.Name == "empty") // yes we reuse it
                {
                    NewWorksheet = wsLastWorksheetTest;
                }
                else
                {
                    // Create a new worksheet after the last one)
                    NewWorksheet = wbWorkbook.Worksheets.Add(Missing.Value, wsLastWorksheet, 1, XlSheetType.xlWorksheet) as Worksheet;
                }
            }
            else
            {
                // Create a new worksheet after the last one)
                NewWorksheet = wbWorkbook.Worksheets.Add(Missing.Value, wsLastWorksheet, 1, XlSheetType.xlWorksheet) as Worksheet;
            }

            // Update worksheet name
            NewWorksheet.Name = sWorksheetName;

            // This 1-based index is what ReadCell, WriteCell and the counting methods take as
            // iWorkSheetIndex.
            return NewWorksheet.Index;
        }

        public int GetColumnCount(string sWorkBookName, int iWorkSheetIndex)
        {
            Worksheet selectedSheet;
            int xlColumCount = 0;
            try
            {
                // Locate the working workbok
                selectedSheet = cMyWorkbooks[sWorkBookName].Worksheets[iWorkSheetIndex] as Worksheet;

                // Scans header row 1 from column 2, so column 1 itself is never checked; the
                // decrement turns the position of the first blank cell into a count.
                for (xlColumCount = 2; xlColumCount < selectedSheet.Columns.Count; xlColumCount++)
                {
                    Range oRange = (Range)selectedSheet.Cells[1, xlColumCount];
                    // if empty we reached the column count
                    if ((oRange.Value2 == null) || (oRange.Value2.ToString() == ""))
                    { break; }
                }
                // Example: A1 to C1 filled and D1 blank stop the loop at 4, giving 3; a blank B1
                // gives 1. With no blank at all, the result is Columns.Count minus one.
                xlColumCount--;
                return xlColumCount;
            }
            catch (Exception e)
            {
                ToolBox.DisplayErrorMessage(e.Message);
                throw e;
            }
        }

        public int GetCountWorkbooks()
        {
            return cMyWorkbooks.Count;
        }

        public int GetCountWorksheets(string sWorkBookName)
        {
            return cMyWorkbooks[sWorkBookName].Worksheets.Count;
        }

        public int GetWorkSheetIndexByName(string sWorkBookName, string sWorksheetName)
        {
            // Starts at 1, so a name that is not found yields index 1 instead of an error;
            // WorksheetExists tells the two cases apart.
            int iWSIndexFound = 1;
            Worksheet wsMyWorksheet;
            for (int i = 1; i <= cMyWorkbooks[sWorkBookName].Worksheets.Count; i++)
            {
                // Locate the working workbok
                wsMyWorksheet = cMyWorkbooks[sWorkBookName].Worksheets[i] as Worksheet;
                // Exact, case-sensitive comparison; the first sheet with that name wins.
                if (wsMyWorksheet.Name == sWorksheetName)
                {
                    iWSIndexFound = wsMyWorksheet.Index;
                    break;
                }
            }
            return iWSIndexFound;
        }
        
        public string[] OpenWorkbook()
        {
            int iCount = 0;
            try{
                // let's prompt for opening file(s)
                string[] sWorkbookFullPath = ToolBox.OpenFileDialog("Excel file to import", "Excel files (*.xls;*.xlsx)|*.xls;*.xlsx", true);
                string[] sWorkbookNames = new string[sWorkbookFullPath.GetLength(0)];

                // open file(s)
                for (iCount = 0; iCount < sWorkbookFullPath.GetLength(0); iCount++)
                {
                    // Workbooks.Add with a file path creates a new workbook from that file as
                    // template, so the stored name is the one Excel gives the new workbook, and
                    // later calls must use that name.
                    Workbook wbWorkbook = cMyWorkbooks.Add(sWorkbookFullPath[iCount]);
                    // Get the index of the workbook
                    sWorkbookNames[iCount] = wbWorkbook.Name;
                }
            
                return sWorkbookNames;
            }
            catch (Exception e)
            {
                ToolBox.DisplayErrorMessage(e.Message);
                throw e;
            }
        }

        public string[] OpenWorkbook(string[] sWorkbookFullPath)
        {
            int iCount = 0;
            try
            {
                string[] sWorkbookNames;
                // An empty array falls back to the prompting overload; a null array throws, and
                // the error is shown and rethrown.
                if (sWorkbookFullPath.GetLength(0) > 0)
                {
                    sWorkbookNames = new string[sWorkbookFullPath.GetLength(0)];

                    // open each file
                    for (iCount = 0; iCount < sWorkbookFullPath.GetLength(0); iCount++)
                    {
                        Workbook wbWorkbook = cMyWorkbooks.Add(sWorkbookFullPath[iCount]);
                        // then get the index of the workbook
                        sWorkbookNames[iCount] = wbWorkbook.Name;
                    }
                }
                else
                {
                    // let's prompt for opening Excel file
                    sWorkbookNames = OpenWorkbook();
                }
                return sWorkbookNames;
            }
            catch (Exception e)
            {
                ToolBox.DisplayErrorMessage(e.Message);
                throw e;
            }
        }

        public string ReadCell(string sWorkBookName, int iWorkSheetIndex, int iRowIndex, int iColumnIndex)
        {
            Worksheet wsWorkingSheet = cMyWorkbooks[sWorkBookName].Worksheets[iWorkSheetIndex] as Worksheet;
            Range rgWorkingRange = wsWorkingSheet.Cells[iRowIndex, iColumnIndex] as Range;

            // A blank cell has a null Value2 and maps to an empty string.
            if (rgWorkingRange.Value2 != null)
            {
                return rgWorkingRange.Value2.ToString();
            }
            else
            {
                return "";
            }
        }

        public void SaveExcelFile()
        {
            try
            {
                // let's prompt for the Excel file to save to
                SaveFileDialog sfdialog = new SaveFileDialog();
                // Always saves whichever workbook is first in the collection, in Open XML workbook
                // format.
                sfdialog.Title = "Excel file to save";
                sfdialog.Filter = "Excel files (*.xls;*.xlsx)|*.xls;*.xlsx";
                sfdialog.ShowDialog();

                // save the first workbook
                cMyWorkbooks[1].SaveAs(sfdialog.FileName, XlFileFormat.xlOpenXMLWorkbook, null, null, false, false, XlSaveAsAccessMode.xlExclusive, XlSaveConflictResolution.xlUserResolution, false, null, null, true);
            }
            catch (Exception e)
            {
                ToolBox.DisplayErrorMessage(e.Message);
                throw e;
            }

        }

        public void SaveAs(Workbook oWrkBk, string DestinationPath)
        {
            // The workbook is saved in Open XML format whatever extension DestinationPath has,
            // with exclusive access, no backup, user conflict resolution, no recent-files entry
            // and Local set to true.
            oWrkBk.SaveAs(DestinationPath, XlFileFormat.xlOpenXMLWorkbook, null,
          null, false, false, XlSaveAsAccessMode.xlExclusive,
          XlSaveConflictResolution.xlUserResolution, false, null, null, true);
            
        }

        public void SetVisible()
        {
            appExcelEngine.Visible = true;
        }

        public int UsedRowsCount(string sWorkBookName, int iWorkSheetIndex)
        {
            int xlRowCount = 0;
            try
            {
                // Locate the working workbok
                Worksheet selectedSheet = cMyWorkbooks[sWorkBookName].Worksheets[iWorkSheetIndex] as Worksheet;

                // Scans column 1 from row 2, treating row 1 as filled; a first blank at row i
                // means i - 1 filled rows, header included.
                for (int i = 2; i < selectedSheet.Rows.Count; i++)
                {
                    Range oRange = (Range)selectedSheet.Cells[i, 1];
                    // if empty we reached the row count
                    if ((oRange.Value2 == null) || (oRange.Value2.ToString() == ""))
                    { 
                        // Example: A1 to A5 filled and A6 blank give 5; a blank A2 gives 1. If no
                        // blank appears before Rows.Count, the result stays 0.
                        xlRowCount = (i - 1);
                        break; 
                    }
                }
                return xlRowCount;
            }
            catch (Exception e)
            {
                ToolBox.DisplayErrorMessage(e.Message);
                throw e;
            }
        }

        public bool WorksheetExists(string sWorkBookName, string WorksheetName)
        {
            bool bWSFound = false;
            Worksheet wsMyWorksheet;
            // A linear scan with exact name matching; unlike GetWorkSheetIndexByName, this reports
            // absence instead of defaulting to 1.
            for (int i = 1; i <= cMyWorkbooks[sWorkBookName].Worksheets.Count; i++)
            {
                // Locate the working workbok
                wsMyWorksheet = cMyWorkbooks[sWorkBookName].Worksheets[i] as Worksheet;
                if (wsMyWorksheet.Name == WorksheetName)
                {
                    bWSFound = true;
                    break;
                }
            }
            return bWSFound;
        }

        public void WriteCell(string sWorkBookName, int iWorkSheetIndex, int iRowIndex, int iColumnIndex, string sValue)
        {
            Worksheet wsWorkingSheet = cMyWorkbooks[sWorkBookName].Worksheets[iWorkSheetIndex] as Worksheet;
            Range rgWorkingRange = wsWorkingSheet.Cells[iRowIndex, iColumnIndex] as Range;
            // Overwrites the cell's content; nothing is saved here, so SaveAs or SaveExcelFile
            // must follow to keep the change.
            rgWorkingRange.Value2 = sValue;

        }
        public void WriteHyperLink(string sWorkBookName, int iWorkSheetIndex, int iRowIndex, int iColumnIndex, string sDisplayValue, string sHyperLink)
        {
            Worksheet wsWorkingSheet = cMyWorkbooks[sWorkBookName].Worksheets[iWorkSheetIndex] as Worksheet;
            Range rgWorkingRange = wsWorkingSheet.Cells[iRowIndex, iColumnIndex] as Range;

            // Arguments are anchor, address, sub-address, screen tip and display text; no
            // sub-address or screen tip is given.
            rgWorkingRange.Hyperlinks.Add(rgWorkingRange, sHyperLink,Missing.Value,Missing.Value,sDisplayValue);
        }
    }
}
