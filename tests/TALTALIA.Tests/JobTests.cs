/*
 * Drives the import and derivation-matrix jobs of TALTALIA.Application against the sample Vault.
 * Workbook writes an input file with ClosedXML in the layout the import reads, and Captured reads
 * back the requirements under the project's capture module. DerivationMatrix runs the export and
 * opens the last workbook written out through EXCEL_SHOWN_DIR and
 * ApplicationClass.WriteShownWorkbooks. Import tests tag every description with a random id, so
 * rows left in the vault by earlier runs cannot match.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using ClosedXML.Excel;
using Microsoft.Office.Interop.Excel;
using SmApplic;
using Xunit;

namespace TALTALIA.Tests
{
    /// <summary>The jobs, through TALTALIA.Application as the host calls it, on the sample vault.</summary>
    public class JobTests
    {
        internal static string NewFolder()
        {
            // Each call gets a new Guid-named folder under a shared taltalia-tests folder.
            string folder = Path.Combine(Path.GetTempPath(), "taltalia-tests", Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(folder);
            return folder;
        }

        /// <summary>
        /// The workbook reads from an in-memory copy of the bytes rather than from the file itself.
        /// </summary>
        internal static XLWorkbook Open(string path) => new XLWorkbook(new MemoryStream(File.ReadAllBytes(path)));

        /// <summary>
        /// Row 1 has nameHeader in column 2 and the headers from column 3. Each data row has its
        /// number in column 1 and its values from column 2. For the first row of the first import
        /// test this gives: column 2 "first tag", then 7, REQ-001, "first tag" and "Checked Out"
        /// under OBJECT_ID, TDM_ID, TDM_DESCRIPTION and STATE.
        /// </summary>
        static string Workbook(string folder, string nameHeader, string[] headers, params string[][] rows)
        {
            string path = Path.Combine(folder, nameHeader + ".xls");
            using (var book = new XLWorkbook())
            {
                IXLWorksheet sheet = book.Worksheets.Add("Primary Requirement");
                sheet.Cell(1, 2).Value = nameHeader;
                for (int c = 0; c < headers.Length; c++)
                    sheet.Cell(1, c + 3).Value = headers[c];
                for (int r = 0; r < rows.Length; r++)
                {
                    sheet.Cell(r + 2, 1).Value = r + 1;
                    for (int c = 0; c < rows[r].Length; c++)
                        sheet.Cell(r + 2, c + 2).Value = rows[r][c];
                }
                // The book is saved to a stream and then written out under the .xls name built
                // above.
                var stream = new MemoryStream();
                book.SaveAs(stream);
                File.WriteAllBytes(path, stream.ToArray());
            }
            return path;
        }

        /// <summary>The requirements under the project's capture module, by description (its STATE).</summary>
        static Dictionary<string, int> Captured(Vault vault)
        {
            var captured = new Dictionary<string, int>();
            ISmObject captureModule;
            if (new SMTTools(vault.Session).CaptureModuleExists(vault.Find("Projects", "PRJ-001"), out captureModule))
            {
                Assert.Equal("Capture", captureModule.Data.get_ValueAsString("TDM_DESCRIPTION"));
                ISmObjects children = captureModule.RetrieveChildren(null);
                for (int i = 0; i < children.Count; i++)
                    captured[children[i].Data.get_ValueAsString("TDM_DESCRIPTION")] = children[i].Data.get_ValueAsInteger("STATE");
            }
            return captured;
        }

        [Fact]
        public void ImportFromExcelAddsARequirementPerRowToTheCaptureModule()
        {
            string tag = Guid.NewGuid().ToString("N").Substring(0, 8);
            string path = Workbook(NewFolder(), "Internal Name", new[] { "OBJECT_ID", "TDM_ID", "TDM_DESCRIPTION", "STATE" },
                new[] { "first " + tag, "7", "REQ-001", "first " + tag, "Checked Out" },
                new[] { "second " + tag, "8", "REQ-002", "second " + tag, "Released" });
            using (var vault = new Vault())
            {
                var records = vault.Records(vault.Find("Projects", "PRJ-001"));
                List<string> messages = Dialogs.Run(() => new Application().ImportFromExcel(vault.Session, records), path);
                Assert.Contains("CSE Import succeeded !", messages);
                Dictionary<string, int> captured = Captured(vault);
                // The STATE names become numbers: "Checked Out" is stored as 2 and "Released" as
                // 4.
                Assert.Equal(2, captured["first " + tag]);
                Assert.Equal(4, captured["second " + tag]);
            }
        }

        [Fact]
        public void ImportFromExcelTakesExternalNamesAndNeedsAProject()
        {
            string tag = Guid.NewGuid().ToString("N").Substring(0, 8);
            string folder = NewFolder();
            // External column names (Name, Description, State) are accepted, and "Unknown Column"
            // is passed over; "Checked In" is stored as 3.
            string path = Workbook(folder, "Name", new[] { "Description", "State", "Unknown Column" },
                new[] { "external " + tag, "external " + tag, "Checked In", "x" });
            using (var vault = new Vault())
            {
                List<string> messages = Dialogs.Run(() => new Application().ImportFromExcel(vault.Session, vault.Records(vault.Find("Projects", "PRJ-001"))), path);
                Assert.Contains("CSE Import succeeded !", messages);
                Assert.Equal(3, Captured(vault)["external " + tag]);

                string other = Workbook(folder, "Internal Name", new[] { "TDM_DESCRIPTION" }, new[] { "refused " + tag, "refused " + tag });
                // The selection is a requirements module, not a project, so the import is refused
                // with a message and nothing is captured.
                messages = Dialogs.Run(() => new Application().ImportFromExcel(vault.Session, vault.Records(vault.Find("Requirements Module", "RM-001"))), other);
                Assert.Contains("No project selected.", messages);
                Assert.False(Captured(vault).ContainsKey("refused " + tag));
            }
        }

        /// <summary>The derivation matrix is left open in a visible Excel: the stand-in writes what it shows.</summary>
        static List<string> DerivationMatrix(string className, string id, out XLWorkbook shown)
        {
            string folder = NewFolder();
            // Names the folder into which ApplicationClass.WriteShownWorkbooks writes every
            // workbook left shown.
            Environment.SetEnvironmentVariable("EXCEL_SHOWN_DIR", folder);
            List<string> messages;
            using (var vault = new Vault())
            {
                var records = vault.Records(vault.Find(className, id));
                messages = Dialogs.Run(() => new Application().UDT_ExportDerivationMatrix(vault.Session, records));
            }
            ApplicationClass.WriteShownWorkbooks();
            // The third '_'-separated part of each name is parsed as a number and the highest one
            // wins, so 10 comes after 9 where text order would put it first.
            string last = Directory.GetFiles(folder, "*_Book1.xlsx").OrderBy(f => int.Parse(Path.GetFileName(f).Split('_')[2])).Last();
            shown = Open(last);
            return messages;
        }

        [Fact]
        public void DerivationMatrixHasARowPerLeafOfTheDerivationTrees()
        {
            XLWorkbook shown;
            // A supported class produces the matrix without any message.
            Assert.Empty(DerivationMatrix("Requirements Module", "RM-001", out shown));
            IXLWorksheet sheet = shown.Worksheet(1);
            // Requirement and parent-module columns alternate per level, and the empty seventh
            // cell shows this sample goes three levels deep.
            Assert.Equal(new[] { "Requirement Level 1", "Parent Modules", "Requirement Level 2", "Parent Modules", "Requirement Level 3", "Parent Modules", "" },
                Enumerable.Range(1, 7).Select(c => sheet.Cell(1, c).GetString()));
            // A requirement cell reads "description - id", and a module cell reads "module name -
            // id".
            Assert.Equal("The brake shall stop the vehicle within 40 m at 100 km/h - REQ-001", sheet.Cell(2, 1).GetString());
            Assert.Equal("System Requirements - RM-001", sheet.Cell(2, 2).GetString());
            Assert.Equal("The controller shall compute the brake pressure every 10 ms - DRQ-001", sheet.Cell(2, 3).GetString());
            Assert.Equal("Software Requirements - RM-002", sheet.Cell(2, 4).GetString());
            Assert.EndsWith(" - DRQ-003", sheet.Cell(2, 5).GetString());
            Assert.EndsWith(" - DRQ-002", sheet.Cell(3, 3).GetString());
            // Row 3 holds the second leaf, DRQ-002, which has no level-3 child. Row 4 holds
            // REQ-003, which has no derivations, and row 5 is empty after the last leaf.
            Assert.Equal("", sheet.Cell(3, 5).GetString());
            Assert.Equal("Faults shall be logged - REQ-003", sheet.Cell(4, 1).GetString());
            Assert.Equal("", sheet.Cell(4, 3).GetString());
            Assert.Equal("", sheet.Cell(5, 1).GetString());
        }

        [Fact]
        public void DerivationMatrixRefusesOtherClassesAndWarnsBeyondTheDepth()
        {
            XLWorkbook shown;
            Assert.Equal(new[] { "The Class 'Projects' is not supported by the Derivation Matrix Export." },
                DerivationMatrix("Projects", "PRJ-001", out shown));
            // A refused class still leaves a shown workbook, but with no data rows.
            Assert.Equal("", shown.Worksheet(1).Cell(2, 1).GetString());

            Assert.Equal(new[] { "At least one Requirement has been found beyond the depth of 5." },
                DerivationMatrix("Primary Requirement", "REQ-004", out shown));
            IXLWorksheet sheet = shown.Worksheet(1);
            // The level-5 header sits in column 9 (2 × 5 − 1) and column 11 stays empty, so the
            // matrix stops at level 5 and the deeper chain only produces the warning.
            Assert.Equal("Requirement Level 5", sheet.Cell(1, 9).GetString());
            Assert.Equal("Chain level 5 - DRQ-104", sheet.Cell(2, 9).GetString());
            Assert.Equal("", sheet.Cell(1, 11).GetString());
        }
    }
}
