// Stands in for Microsoft Excel's interop assembly (Microsoft.Office.Interop.Excel): there is no
// Office and no COM here. Only the types and members that 003 (ExcelTools, ExportDerivMatrix,
// ProgressBarForm) calls; the workbook work is done by ClosedXML. Like Excel, a workbook is saved
// as Open XML content whatever its file name says (.xls too), written through a stream because
// ClosedXML refuses a .xls path. Workbooks still open in a visible application are written, when
// it quits or the program ends, to the folder EXCEL_SHOWN_DIR (default: <temp>/excel-shown), so
// that one can see what Excel would show: <time>_<n>_<workbook>.xlsx, n counting the program's
// Excel applications.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Reflection;
using ClosedXML.Excel;

namespace Microsoft.Office.Interop.Excel
{
    public enum XlSheetType { xlChart = -4109, xlDialogSheet = -4116, xlExcel4IntlMacroSheet = 4, xlExcel4MacroSheet = 3, xlWorksheet = -4167 }
    public enum XlFileFormat { xlWorkbookNormal = -4143, xlXMLSpreadsheet = 46, xlOpenXMLWorkbook = 51 }
    public enum XlSaveAsAccessMode { xlExclusive = 3, xlNoChange = 1, xlShared = 2 }
    public enum XlSaveConflictResolution { xlLocalSessionChanges = 2, xlOtherSessionChanges = 3, xlUserResolution = 1 }
    public enum XlWBATemplate { xlWBATChart = -4109, xlWBATExcel4IntlMacroSheet = 4, xlWBATExcel4MacroSheet = 3, xlWBATWorksheet = -4167 }

    public interface _Application
    {
        bool Visible { get; set; }
        Workbooks Workbooks { get; }
        void Quit();
    }

    public interface Application : _Application
    {
    }

    public class ApplicationClass : Application
    {
        static readonly List<ApplicationClass> running = new List<ApplicationClass>();
        static int started;
        readonly int number;

        static ApplicationClass()
        {
            AppDomain.CurrentDomain.ProcessExit += (s, e) => WriteShownWorkbooks();
        }

        public ApplicationClass()
        {
            Workbooks = new Workbooks(this);
            lock (running)
            {
                running.Add(this);
                number = ++started;
            }
        }

        public bool Visible { get; set; }
        public Workbooks Workbooks { get; private set; }

        public void Quit()
        {
            WriteShown();
            lock (running) running.Remove(this);
        }

        /// <summary>Writes the open workbooks of every visible application (what Excel shows).</summary>
        public static void WriteShownWorkbooks()
        {
            ApplicationClass[] apps;
            lock (running) apps = running.ToArray();
            foreach (ApplicationClass app in apps) app.WriteShown();
        }

        void WriteShown()
        {
            if (!Visible || Workbooks.Count == 0) return;
            string dir = Environment.GetEnvironmentVariable("EXCEL_SHOWN_DIR");
            if (string.IsNullOrEmpty(dir)) dir = Path.Combine(Path.GetTempPath(), "excel-shown");
            Directory.CreateDirectory(dir);
            foreach (Workbook wb in Workbooks.Items)
            {
                string name = DateTime.Now.ToString("yyyy-MM-dd_HH-mm-ss_") + number + "_" + Path.GetFileNameWithoutExtension(wb.Name) + ".xlsx";
                wb.Write(Path.Combine(dir, name));
            }
        }
    }

    public class Workbooks
    {
        readonly ApplicationClass app;
        internal readonly List<Workbook> Items = new List<Workbook>();
        int bookNumber;

        internal Workbooks(ApplicationClass app) { this.app = app; }

        public int Count { get { return Items.Count; } }

        /// <summary>By position (1-based) or by workbook name, as Excel's collection.</summary>
        public Workbook this[object Index]
        {
            get
            {
                string name = Index as string;
                Workbook wb = name != null ? Items.FirstOrDefault(w => w.Name == name)
                    : (Convert.ToInt32(Index) >= 1 && Convert.ToInt32(Index) <= Items.Count ? Items[Convert.ToInt32(Index) - 1] : null);
                if (wb == null) throw new ArgumentException("Invalid index: " + Index);
                return wb;
            }
        }

        /// <summary>Missing: a new workbook with one sheet; a template type: the same; a file path: a
        /// new workbook made from that file, named after it.</summary>
        public Workbook Add(object Template)
        {
            string path = Template as string;
            Workbook wb;
            if (path != null)
            {
                // ClosedXML keeps reading the stream it loaded from, so it stays open.
                XLWorkbook book = new XLWorkbook(new MemoryStream(File.ReadAllBytes(path)));
                wb = new Workbook(this, book, UniqueName(Path.GetFileNameWithoutExtension(path)));
            }
            else
            {
                XLWorkbook book = new XLWorkbook();
                book.Worksheets.Add("Sheet1");
                wb = new Workbook(this, book, UniqueName("Book"));
            }
            Items.Add(wb);
            return wb;
        }

        string UniqueName(string stem)
        {
            string name;
            do name = stem + (++bookNumber).ToString(CultureInfo.InvariantCulture);
            while (Items.Any(w => w.Name == name));
            return name;
        }
    }

    public class Workbook
    {
        readonly Workbooks owner;
        internal readonly XLWorkbook Book;

        internal Workbook(Workbooks owner, XLWorkbook book, string name)
        {
            this.owner = owner;
            Book = book;
            Name = name;
            Worksheets = new Sheets(this);
        }

        public string Name { get; private set; }
        public Sheets Worksheets { get; private set; }

        public void Close(object SaveChanges, object Filename, object RouteWorkbook)
        {
            owner.Items.Remove(this);
        }

        /// <summary>Saves Open XML content under the given name, whatever the format asked.</summary>
        public void SaveAs(object Filename, object FileFormat, object Password, object WriteResPassword,
            object ReadOnlyRecommended, object CreateBackup, XlSaveAsAccessMode AccessMode,
            object ConflictResolution, object AddToMru, object TextCodepage, object TextVisualLayout, object Local)
        {
            string path = (string)Filename;
            Write(path);
            Name = Path.GetFileName(path);
        }

        internal void Write(string path)
        {
            // ClosedXML reads back the last stream it saved to on the next save: a memory one.
            MemoryStream stream = new MemoryStream();
            Book.SaveAs(stream);
            File.WriteAllBytes(path, stream.ToArray());
        }
    }

    public class Sheets
    {
        readonly Workbook book;

        internal Sheets(Workbook book) { this.book = book; }

        public int Count { get { return book.Book.Worksheets.Count; } }

        public object this[object Index]
        {
            get
            {
                string name = Index as string;
                IXLWorksheet ws = name != null ? book.Book.Worksheet(name) : book.Book.Worksheet(Convert.ToInt32(Index));
                return new Worksheet(ws);
            }
        }

        /// <summary>Adds Count worksheets before Before or after After (else before the active
        /// one, here the first); returns the last added.</summary>
        public object Add(object Before, object After, object Count, object Type)
        {
            int position = After is Worksheet ? ((Worksheet)After).Index + 1
                : Before is Worksheet ? ((Worksheet)Before).Index : 1;
            int count = Count == null || Count == Missing.Value ? 1 : Convert.ToInt32(Count);
            IXLWorksheet added = null;
            for (int i = 0; i < count; i++)
            {
                int n = 1;
                while (book.Book.Worksheets.Contains("Sheet" + n)) n++;
                added = book.Book.Worksheets.Add("Sheet" + n, position + i);
            }
            return new Worksheet(added);
        }
    }

    public class Worksheet
    {
        internal readonly IXLWorksheet Sheet;

        internal Worksheet(IXLWorksheet sheet) { Sheet = sheet; }

        public string Name
        {
            get { return Sheet.Name; }
            set { Sheet.Name = value; }
        }

        public int Index { get { return Sheet.Position; } }

        public Range Cells { get { return new Range(this, Range.Kind.Cells); } }
        public Range Columns { get { return new Range(this, Range.Kind.Columns); } }
        public Range Rows { get { return new Range(this, Range.Kind.Rows); } }

        public void Delete()
        {
            Sheet.Delete();
        }
    }

    public class Range
    {
        internal enum Kind { Cells, Columns, Rows, Cell }

        readonly Worksheet sheet;
        readonly Kind kind;
        readonly IXLCell cell;

        internal Range(Worksheet sheet, Kind kind) { this.sheet = sheet; this.kind = kind; }

        Range(Worksheet sheet, IXLCell cell) : this(sheet, Kind.Cell) { this.cell = cell; }

        /// <summary>A cell of the range, by row and column (1-based).</summary>
        public object this[object RowIndex, object ColumnIndex]
        {
            get { return new Range(sheet, sheet.Sheet.Cell(Convert.ToInt32(RowIndex), Convert.ToInt32(ColumnIndex))); }
        }

        public int Count
        {
            get
            {
                switch (kind)
                {
                    case Kind.Columns: return XLHelper.MaxColumnNumber;
                    case Kind.Rows: return XLHelper.MaxRowNumber;
                    default: return 1;
                }
            }
        }

        /// <summary>Excel's raw value: null when empty, a double for numbers and dates, the text,
        /// or a bool. A string that reads as a number is stored as one, as Excel does.</summary>
        public object Value2
        {
            get
            {
                XLCellValue value = cell.Value;
                switch (value.Type)
                {
                    case XLDataType.Blank: return null;
                    case XLDataType.Boolean: return value.GetBoolean();
                    case XLDataType.Text: return value.GetText();
                    case XLDataType.Error: return value.ToString();
                    default: return value.GetUnifiedNumber();
                }
            }
            set
            {
                string text = value as string;
                double number;
                if (value == null) cell.Value = Blank.Value;
                else if (text != null && text.Trim().Length > 0
                    && double.TryParse(text, NumberStyles.Float, CultureInfo.CurrentCulture, out number))
                    cell.Value = number;
                else if (text != null) cell.Value = text;
                else cell.Value = XLCellValue.FromObject(value);
            }
        }

        /// <summary>A formula when it starts with '=', else a value as typed.</summary>
        public object FormulaR1C1
        {
            get { return cell.HasFormula ? "=" + cell.FormulaR1C1 : Convert.ToString(Value2, CultureInfo.CurrentCulture); }
            set
            {
                string text = Convert.ToString(value, CultureInfo.CurrentCulture);
                if (text.StartsWith("=")) cell.FormulaR1C1 = text.Substring(1);
                else Value2 = text;
            }
        }

        /// <summary>The name of the cell's style (ClosedXML keeps no named styles).</summary>
        public object Style { get; set; }

        public Hyperlinks Hyperlinks { get { return new Hyperlinks(); } }

        internal IXLCell Cell { get { return cell; } }

        public object AutoFit()
        {
            if (kind == Kind.Columns) sheet.Sheet.Columns().AdjustToContents();
            else if (kind == Kind.Rows) sheet.Sheet.Rows().AdjustToContents();
            return true;
        }
    }

    public class Hyperlinks
    {
        /// <summary>Links the anchor cell to Address (a file or a URL) and shows TextToDisplay.</summary>
        public object Add(object Anchor, string Address, object SubAddress, object ScreenTip, object TextToDisplay)
        {
            IXLCell cell = ((Range)Anchor).Cell;
            cell.SetHyperlink(new XLHyperlink(new Uri(Path.IsPathRooted(Address) ? Path.GetFullPath(Address) : Address, UriKind.RelativeOrAbsolute)));
            if (TextToDisplay is string) cell.Value = (string)TextToDisplay;
            return null;
        }
    }
}
