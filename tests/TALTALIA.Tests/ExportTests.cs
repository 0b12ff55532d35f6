/*
 * Runs the Excel export of TALTALIA.Application on requirements module RM-001 of the sample Vault,
 * with Dialogs.Run answering the save dialog with a path. It checks the workbook written into a
 * timestamped subfolder: sheet name, header row, row numbers, requirement cells, and an RTF
 * content file linked from a cell. It then saves a new ExcelTools workbook under a chosen name.
 * NewFolder and Open come from JobTests through using static.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using ClosedXML.Excel;
using Xunit;
using static TALTALIA.Tests.JobTests;

namespace TALTALIA.Tests
{
    /// <summary>The export job, through TALTALIA.Application as the host calls it, on the sample vault.</summary>
    public class ExportTests
    {
        [Fact]
        public void ExportToExcelWritesTheModulesRequirementsAndTheirContent()
        {
            string folder = NewFolder();
            List<string> messages;
            using (var vault = new Vault())
            {
                var records = vault.Records(vault.Find("Requirements Module", "RM-001"));
                // Dialogs.Run answers the dialog with the given path and returns the messages
                // shown during the job.
                messages = Dialogs.Run(() => new Application().ExportToExcel(vault.Session, records), Path.Combine(folder, "export.xls"));
            }
            Assert.Equal(new[] { "CSE Export succeeded !" }, messages);
            // Single fails unless the export made exactly one subfolder, named by the date and
            // time in the form the regex checks.
            string dated = Directory.GetDirectories(folder).Single();
            Assert.Matches(@"^\d{4}-\d\d-\d\d_\d\d-\d\d-\d\d$", Path.GetFileName(dated));
            using (XLWorkbook book = Open(Path.Combine(dated, "export.xls")))
            {
                IXLWorksheet sheet = book.Worksheets.Single();
                Assert.Equal("Primary Requirement", sheet.Name);
                // Headers start in column 2, because column 1 holds the row numbers.
                Assert.Equal(new[] { "Internal Name", "OBJECT_ID", "CLASS_ID", "TDM_ID", "TDM_DESCRIPTION", "STATE", "TDMX_REQUIREMENT", "CSE_RIF_PRIMARY_KEY" },
                    Enumerable.Range(2, 8).Select(c => sheet.Cell(1, c).GetString()));
                // Three data rows are numbered 1 to 3, and the empty cell in row 5 shows that
                // nothing follows them.
                Assert.Equal(new[] { "1", "2", "3", "" }, Enumerable.Range(2, 4).Select(r => sheet.Cell(r, 1).GetString()));
                Assert.Equal(new[] { "REQ-001", "REQ-002", "REQ-003" }, Enumerable.Range(2, 3).Select(r => sheet.Cell(r, 5).GetString()));
                Assert.Equal("Faults shall be logged", sheet.Cell(4, 2).GetString());
                IXLCell content = sheet.Cell(2, 8);
                Assert.Equal("RTF_CONTENT_SRC.rtf", content.GetString());
                // The content file lies in a folder named "311_" followed by the row's OBJECT_ID
                // from column 3, and the cell links to its absolute file URI.
                string rtfFile = Path.Combine(dated, "311_" + sheet.Cell(2, 3).GetString(), "RTF_CONTENT_SRC.rtf");
                Assert.Equal(new Uri(rtfFile), content.GetHyperlink().ExternalAddress);
                string rtf = File.ReadAllText(rtfFile);
                Assert.StartsWith(@"{\rtf1", rtf);
                Assert.Contains(@"Stopping distance at 100 km/h: at most 40 m.\par On a dry road.", rtf);
            }

            // The first workbook saved under a new name of the user's choice.
            var excel = new ExcelTools();
            excel.CreateWorkbook();
            Dialogs.Run(excel.SaveExcelFile, Path.Combine(folder, "saved.xlsx"));
            // A workbook fresh from CreateWorkbook holds one sheet, named "empty".
            Assert.Equal("empty", Open(Path.Combine(folder, "saved.xlsx")).Worksheets.Single().Name);
        }

    }
}
