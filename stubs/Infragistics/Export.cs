// Stand-in for Infragistics.Win.UltraWinGrid.ExcelExport (UltraGridExcelExporter, writing .xls/.xlsx
// through NPOI), Infragistics.Win.UltraWinGrid.DocumentExport (UltraGridDocumentExporter, writing
// PDF through PDFsharp), UltraGridPrintDocument and Infragistics.Win.Printing's preview dialog
// (System.Drawing.Printing). Each exports what the grid shows: its visible columns in display
// order, with their captions, and its rows that are not hidden.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Printing;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Infragistics.Win.UltraWinGrid;

namespace Infragistics.Win.UltraWinGrid
{
    /// <summary>What a grid shows, as a table of columns and rows.</summary>
    internal sealed class GridTable
    {
        public List<UltraGridColumn> Columns;
        public List<UltraGridRow> Rows;

        /// <summary>
        /// Only the first band's data rows are taken, so child bands and group-by rows are left out
        /// and grouped rows come out flat. The library's exporters also write child bands and
        /// group-by rows.
        /// </summary>
        public static GridTable From(UltraGrid grid)
        {
            grid.UpdateData();
            var band = grid.DisplayLayout.Bands[0];
            return new GridTable
            {
                Columns = band.Columns.InDisplayOrder().Where(c => c.IsVisibleInLayout).ToList(),
                Rows = grid.Rows.GetFilteredInNonGroupByRows().Where(r => !r.Hidden).ToList()
            };
        }
    }

    public class HeaderFooterSection
    {
        public string TextLeft { get; set; }
        public string TextCenter { get; set; }
        public string TextRight { get; set; }
        public Appearance Appearance { get; set; } = new Appearance();
        public int Height { get; set; }
    }

    /// <summary>Prints a grid's visible rows and columns page by page, with a header and footer line.</summary>
    public class UltraGridPrintDocument : PrintDocument
    {
        private GridTable table;
        private int nextRow, page;
        public UltraGridPrintDocument() { }
        public UltraGridPrintDocument(IContainer container) { container?.Add(this); }
        public UltraGrid Grid { get; set; }
        public HeaderFooterSection Header { get; } = new HeaderFooterSection();
        public HeaderFooterSection Footer { get; } = new HeaderFooterSection();
        /// <summary>
        /// Page, SettingsKey and each section's Appearance and Height are stored only. Each page is
        /// drawn as a plain table in 8-point Arial with one line of header and footer text, while
        /// the library's print document applies these settings.
        /// </summary>
        public HeaderFooterSection Page { get; } = new HeaderFooterSection();
        public string SettingsKey { get; set; }
        public bool FitWidthToPages { get; set; } = true;

        protected override void OnBeginPrint(PrintEventArgs e)
        {
            base.OnBeginPrint(e);
            table = Grid == null ? null : GridTable.From(Grid);
            nextRow = 0; page = 0;
        }

        protected override void OnPrintPage(PrintPageEventArgs e)
        {
            base.OnPrintPage(e);
            page++;
            Graphics g = e.Graphics;
            Rectangle m = e.MarginBounds;
            using (var font = new Font("Arial", 8f))
            using (var bold = new Font("Arial", 8f, FontStyle.Bold))
            {
                float lh = font.GetHeight(g) + 4;
                DrawSection(g, Header, font, m.Left, m.Top - lh - 4, m.Width);
                DrawSection(g, Footer, font, m.Left, m.Bottom + 4, m.Width, "Page " + page);
                if (table == null || table.Columns.Count == 0) { e.HasMorePages = false; return; }
                float total = table.Columns.Sum(c => Math.Max(20, c.Width));
                float scale = FitWidthToPages && total > m.Width ? m.Width / total : 1f;
                float y = m.Top, x = m.Left;
                var fmt = new StringFormat { Trimming = StringTrimming.EllipsisCharacter, FormatFlags = StringFormatFlags.NoWrap };
                foreach (var c in table.Columns)
                {
                    float w = Math.Max(20, c.Width) * scale;
                    g.FillRectangle(Brushes.Gainsboro, x, y, w, lh);
                    g.DrawRectangle(Pens.Gray, x, y, w, lh);
                    g.DrawString(c.Header.Caption ?? c.Key, bold, Brushes.Black, new RectangleF(x + 2, y + 2, w - 4, lh - 2), fmt);
                    x += w;
                }
                y += lh;
                while (nextRow < table.Rows.Count && y + lh <= m.Bottom)
                {
                    x = m.Left;
                    var r = table.Rows[nextRow++];
                    foreach (var c in table.Columns)
                    {
                        float w = Math.Max(20, c.Width) * scale;
                        g.DrawRectangle(Pens.LightGray, x, y, w, lh);
                        var sf = new StringFormat(fmt) { Alignment = IsNumber(r.Cells[c].Value) ? StringAlignment.Far : StringAlignment.Near };
                        g.DrawString(r.Cells[c].Text, font, Brushes.Black, new RectangleF(x + 2, y + 2, w - 4, lh - 2), sf);
                        x += w;
                    }
                    y += lh;
                }
                e.HasMorePages = nextRow < table.Rows.Count;
            }
        }

        internal static bool IsNumber(object v) { return v is int || v is long || v is short || v is decimal || v is double || v is float || v is byte; }

        private static void DrawSection(Graphics g, HeaderFooterSection s, Font f, float left, float top, float width, string defaultRight = null)
        {
            var rect = new RectangleF(left, top, width, f.GetHeight(g) + 2);
            if (!string.IsNullOrEmpty(s.TextLeft)) g.DrawString(s.TextLeft, f, Brushes.Black, rect, new StringFormat { Alignment = StringAlignment.Near });
            if (!string.IsNullOrEmpty(s.TextCenter)) g.DrawString(s.TextCenter, f, Brushes.Black, rect, new StringFormat { Alignment = StringAlignment.Center });
            string right = string.IsNullOrEmpty(s.TextRight) ? defaultRight : s.TextRight;
            if (!string.IsNullOrEmpty(right)) g.DrawString(right, f, Brushes.Black, rect, new StringFormat { Alignment = StringAlignment.Far });
        }
    }
}

namespace Infragistics.Win.Printing
{
    /// <summary>Previews a print document on screen, from where it can be printed.</summary>
    public class UltraPrintPreviewDialog : PrintPreviewDialog
    {
        public UltraPrintPreviewDialog() { }
        public UltraPrintPreviewDialog(IContainer container) { container?.Add(this); }
        public string Title { get { return Text; } set { Text = value; } }
    }
}

namespace Infragistics.Win.UltraWinGrid.ExcelExport
{
    using NPOI.SS.UserModel;

    public enum WorkbookFormat { Excel97To2003, Excel2007 }

    /// <summary>Writes a grid's visible rows and columns to an Excel workbook: .xlsx as Office Open XML, else .xls.</summary>
    public class UltraGridExcelExporter : Component
    {
        public UltraGridExcelExporter() { }
        public UltraGridExcelExporter(IContainer container) { container?.Add(this); }

        /// <summary>
        /// No export events are raised here, while the library's exporter raises events such as
        /// InitializeRow and CellExporting for each row and cell. The workbook format follows only
        /// the file's extension, so anything other than .xlsx is written as .xls.
        /// </summary>
        public void Export(UltraGrid grid, string fileName)
        {
            Export(grid, fileName, string.Equals(Path.GetExtension(fileName), ".xlsx", StringComparison.OrdinalIgnoreCase) ? WorkbookFormat.Excel2007 : WorkbookFormat.Excel97To2003);
        }

        public void Export(UltraGrid grid, string fileName, WorkbookFormat format)
        {
            GridTable t = GridTable.From(grid);
            IWorkbook wb = format == WorkbookFormat.Excel2007 ? (IWorkbook)new NPOI.XSSF.UserModel.XSSFWorkbook() : new NPOI.HSSF.UserModel.HSSFWorkbook();
            string sheetName = string.IsNullOrEmpty(grid.DisplayLayout.Bands[0].Key) ? "Sheet1" : grid.DisplayLayout.Bands[0].Key;
            foreach (char ch in new[] { '\\', '/', '?', '*', '[', ']', ':' }) sheetName = sheetName.Replace(ch, '_');
            ISheet sheet = wb.CreateSheet(sheetName.Length > 31 ? sheetName.Substring(0, 31) : sheetName);
            IDataFormat df = wb.CreateDataFormat();
            ICellStyle header = wb.CreateCellStyle();
            IFont bold = wb.CreateFont(); bold.IsBold = true; header.SetFont(bold);
            ICellStyle dateStyle = wb.CreateCellStyle(); dateStyle.DataFormat = df.GetFormat("m/d/yyyy");
            var numberStyles = new Dictionary<string, ICellStyle>();

            IRow hr = sheet.CreateRow(0);
            for (int c = 0; c < t.Columns.Count; c++)
            {
                ICell cell = hr.CreateCell(c);
                cell.SetCellValue(t.Columns[c].Header.Caption ?? t.Columns[c].Key);
                cell.CellStyle = header;
            }
            for (int r = 0; r < t.Rows.Count; r++)
            {
                IRow xr = sheet.CreateRow(r + 1);
                for (int c = 0; c < t.Columns.Count; c++)
                {
                    var col = t.Columns[c];
                    object v = t.Rows[r].Cells[col].Value;
                    ICell cell = xr.CreateCell(c);
                    if (v == null || v == DBNull.Value) continue;
                    if (col.ValueList != null) { cell.SetCellValue(col.FormatValue(v)); continue; }
                    if (v is DateTime d) { cell.SetCellValue(d); cell.CellStyle = dateStyle; }
                    else if (v is bool b) cell.SetCellValue(b);
                    else if (UltraGridPrintDocument.IsNumber(v))
                    {
                        cell.SetCellValue(Convert.ToDouble(v, CultureInfo.InvariantCulture));
                        string f = ExcelFormat(col.Format);
                        if (f != null)
                        {
                            ICellStyle st;
                            if (!numberStyles.TryGetValue(f, out st)) { st = wb.CreateCellStyle(); st.DataFormat = df.GetFormat(f); numberStyles[f] = st; }
                            cell.CellStyle = st;
                        }
                    }
                    else cell.SetCellValue(Convert.ToString(v, CultureInfo.CurrentCulture));
                }
            }
            for (int c = 0; c < t.Columns.Count; c++) sheet.SetColumnWidth(c, Math.Min(255 * 256, Math.Max(8, t.Columns[c].Width / 7) * 256));
            string dir = Path.GetDirectoryName(Path.GetFullPath(fileName));
            if (!string.IsNullOrEmpty(dir)) Directory.CreateDirectory(dir);
            using (var fs = new FileStream(fileName, FileMode.Create, FileAccess.Write)) wb.Write(fs);
            wb.Close();
        }

        /// <summary>The Excel number format for a .NET format string the grid column uses.</summary>
        private static string ExcelFormat(string netFormat)
        {
            if (string.IsNullOrEmpty(netFormat)) return null;
            switch (netFormat.ToLowerInvariant())
            {
                case "c": case "c2": return "\"$\"#,##0.00_);(\"$\"#,##0.00)";
                case "n": case "n2": return "#,##0.00";
                case "n0": return "#,##0";
                case "p": case "p2": return "0.00%";
            }
            return netFormat.IndexOfAny(new[] { '#', '0' }) >= 0 ? netFormat : null;
        }
    }
}

namespace Infragistics.Win.UltraWinGrid.DocumentExport
{
    using PdfSharp.Drawing;
    using PdfSharp.Fonts;
    using PdfSharp.Pdf;

    public enum GridExportFileFormat { PDF, XPS }

    /// <summary>Writes a grid's visible rows and columns to a PDF document.</summary>
    public class UltraGridDocumentExporter : Component
    {
        public UltraGridDocumentExporter() { }
        public UltraGridDocumentExporter(IContainer container) { container?.Add(this); }
        public bool AutoSize { get; set; }
        /// <summary>
        /// AutoSize and TargetPaperOrientation are stored only. Every page is landscape and columns
        /// shrink to fit the page width, whereas the library's exporter honours the orientation
        /// setting.
        /// </summary>
        public string TargetPaperOrientation { get; set; }

        public void Export(UltraGrid grid, string fileName) { Export(grid, fileName, GridExportFileFormat.PDF); }

        public void Export(UltraGrid grid, string fileName, GridExportFileFormat format)
        {
            // XPS throws here, though the library's document exporter writes XPS as well as PDF.
            if (format != GridExportFileFormat.PDF) throw new NotSupportedException("Only PDF export is available.");
            FontFiles.Install();
            GridTable t = GridTable.From(grid);
            var doc = new PdfDocument();
            var font = new XFont(FontFiles.Family, 7);
            var bold = new XFont(FontFiles.Family, 7, XFontStyleEx.Bold);
            const double margin = 36, lh = 12;
            double total = Math.Max(1, t.Columns.Sum(c => Math.Max(20, c.Width)));
            PdfPage page = null; XGraphics g = null; double y = 0, scale = 1;
            int row = 0;
            do
            {
                page = doc.AddPage();
                page.Orientation = PdfSharp.PageOrientation.Landscape;
                g?.Dispose();
                g = XGraphics.FromPdfPage(page);
                double width = page.Width.Point - 2 * margin;
                scale = Math.Min(1, width / total);
                y = margin;
                double x = margin;
                foreach (var c in t.Columns)
                {
                    double w = Math.Max(20, c.Width) * scale;
                    g.DrawRectangle(XPens.Gray, XBrushes.Gainsboro, x, y, w, lh);
                    g.DrawString(Fit(g, c.Header.Caption ?? c.Key, bold, w - 4), bold, XBrushes.Black, new XRect(x + 2, y, w - 4, lh), XStringFormats.CenterLeft);
                    x += w;
                }
                y += lh;
                while (row < t.Rows.Count && y + lh <= page.Height.Point - margin)
                {
                    x = margin;
                    var r = t.Rows[row++];
                    foreach (var c in t.Columns)
                    {
                        double w = Math.Max(20, c.Width) * scale;
                        g.DrawRectangle(XPens.LightGray, x, y, w, lh);
                        object v = r.Cells[c].Value;
                        g.DrawString(Fit(g, r.Cells[c].Text, font, w - 4), font, XBrushes.Black, new XRect(x + 2, y, w - 4, lh),
                            UltraGridPrintDocument.IsNumber(v) ? XStringFormats.CenterRight : XStringFormats.CenterLeft);
                        x += w;
                    }
                    y += lh;
                }
            } while (row < t.Rows.Count);
            g.Dispose();
            string dir = Path.GetDirectoryName(Path.GetFullPath(fileName));
            if (!string.IsNullOrEmpty(dir)) Directory.CreateDirectory(dir);
            doc.Save(fileName);
        }

        private static string Fit(XGraphics g, string s, XFont f, double w)
        {
            if (string.IsNullOrEmpty(s) || g.MeasureString(s, f).Width <= w) return s ?? "";
            while (s.Length > 1 && g.MeasureString(s + "…", f).Width > w) s = s.Substring(0, s.Length - 1);
            return s + "…";
        }
    }

    /// <summary>Gives PDFsharp a TrueType font from the system's font folders (Windows fonts or DejaVu on Linux).</summary>
    internal sealed class FontFiles : IFontResolver
    {
        internal const string Family = "GridSans";
        private static readonly object gate = new object();
        private static bool installed;
        private static readonly string[][] Candidates =
        {
            new[] { @"C:\Windows\Fonts\arial.ttf", "/usr/share/fonts/truetype/dejavu/DejaVuSans.ttf", "/usr/share/fonts/TTF/DejaVuSans.ttf", "/usr/share/fonts/truetype/liberation/LiberationSans-Regular.ttf" },
            new[] { @"C:\Windows\Fonts\arialbd.ttf", "/usr/share/fonts/truetype/dejavu/DejaVuSans-Bold.ttf", "/usr/share/fonts/TTF/DejaVuSans-Bold.ttf", "/usr/share/fonts/truetype/liberation/LiberationSans-Bold.ttf" },
        };

        internal static void Install()
        {
            lock (gate)
            {
                if (installed) return;
                if (GlobalFontSettings.FontResolver == null) GlobalFontSettings.FontResolver = new FontFiles();
                installed = true;
            }
        }

        public FontResolverInfo ResolveTypeface(string familyName, bool bold, bool italic) { return new FontResolverInfo(bold ? "bold" : "regular"); }

        public byte[] GetFont(string faceName)
        {
            string[] list = Candidates[faceName == "bold" ? 1 : 0];
            foreach (var p in list) if (File.Exists(p)) return File.ReadAllBytes(p);
            foreach (var p in Candidates[0]) if (File.Exists(p)) return File.ReadAllBytes(p);
            throw new FileNotFoundException("No TrueType font found for the PDF export.");
        }
    }
}
