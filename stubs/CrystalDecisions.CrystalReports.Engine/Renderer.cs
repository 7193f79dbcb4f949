// Stand-in for the Crystal Reports print engine (not served): lays a loaded report out in bands (report header,
// page header, one detail band per row of the detail table, report footer, page footer; subreports inline after
// the band that holds them, a linked one with the band's row's rows only) and draws them onto Letter pages with
// PDFsharp. Suppressed sections and objects are left out; fields show their column, parameter, summary or page value.
using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using CrystalDecisions.Shared;
using PdfSharp.Drawing;
using PdfSharp.Fonts;
using PdfSharp.Pdf;

namespace CrystalDecisions.CrystalReports.Engine
{
    internal sealed class Renderer
    {
        private const int LineHeight = 200; // twips per text line
        private const double FontSize = 7.5;

        private sealed class Item
        {
            public int X, Y, W, H;
            public string Text;
            public bool Bold;
            public ReportObjectKind Kind;
        }

        // PDFsharp's font cache is shared and not safe for two reports drawn at once.
        private static readonly object DrawGate = new object();
        private readonly ReportDocument report;
        private readonly List<List<Item>> pages = new List<List<Item>>();
        private readonly int pageWidth, pageHeight, left, top, bottom;
        private readonly double scale = 1;
        private List<Item> page;
        private int y;

        internal Renderer(ReportDocument report)
        {
            this.report = report;
            var landscape = report.PrintOptions.PaperOrientation == PaperOrientation.Landscape;
            pageWidth = landscape ? 15840 : 12240;
            pageHeight = landscape ? 12240 : 15840;
            var m = report.PrintOptions.PageMargins;
            left = m.leftMargin;
            top = m.topMargin;
            bottom = pageHeight - m.bottomMargin;
            var printable = pageWidth - m.leftMargin - m.rightMargin;
            var right = Visible(report).SelectMany(s => s.Objects).Where(o => Shows(report, o)).Select(o => o.Left + o.Width).DefaultIfEmpty(0).Max();
            if (right > printable) scale = (double)printable / right;
        }

        internal void Save(Stream stream)
        {
            NewPage();
            foreach (var s in Visible(report).Where(s => s.Kind == AreaSectionKind.ReportHeader)) Band(report, s, null, 0);
            Details(report, 0);
            foreach (var s in Visible(report).Where(s => s.Kind == AreaSectionKind.ReportFooter)) Band(report, s, null, 0);
            ClosePage();
            lock (DrawGate) Draw(stream);
        }

        private IEnumerable<Section> Visible(ReportDocument r) =>
            r.ReportDefinition.SectionList.Where(s => !s.SectionFormat.EnableSuppress && !Flag(r, s.SuppressWhen));

        private bool Shows(ReportDocument r, ReportObject o) => !o.ObjectFormat.EnableSuppress && !Flag(r, o.SuppressWhen);

        private bool Flag(ReportDocument r, string when)
        {
            if (string.IsNullOrEmpty(when)) return false;
            var onPage = Regex.Match(when, @"^PageNumber\s*(<>|=)\s*(\d+)$");
            if (onPage.Success) return (pages.Count == int.Parse(onPage.Groups[2].Value)) == (onPage.Groups[1].Value == "=");
            var compare = Regex.Match(when, @"^\{\?(\w+)\}\s*(<>|=)\s*(.*)$");
            if (compare.Success) return (Format(Parameter(r, compare.Groups[1].Value)) == compare.Groups[3].Value.Trim()) == (compare.Groups[2].Value == "=");
            var negate = when.StartsWith("!");
            var value = Parameter(r, when.TrimStart('!').Trim('{', '}', '?'));
            var set = value is bool b ? b : value != null && value.ToString() == "1";
            return negate ? !set : set;
        }

        private static object Parameter(ReportDocument r, string name)
        {
            var p = r.DataDefinition.Parameters.FirstOrDefault(x => string.Equals(x.Name, name, StringComparison.OrdinalIgnoreCase));
            return p != null && p.CurrentValues.Count > 0 ? p.CurrentValues[0].Value : null;
        }

        private static DataTable DetailTable(ReportDocument r)
        {
            if (r.Data == null || r.Data.Tables.Count == 0) return null;
            return r.DetailTable != null && r.Data.Tables.Contains(r.DetailTable) ? r.Data.Tables[r.DetailTable] : r.Data.Tables[0];
        }

        private void Details(ReportDocument r, int offset, List<DataRow> rows = null)
        {
            var sections = Visible(r).ToList();
            rows = rows ?? Rows(r);
            foreach (var s in sections.Where(s => s.Kind == AreaSectionKind.GroupHeader)) Band(r, s, rows.FirstOrDefault(), offset);
            foreach (var row in rows)
                foreach (var s in sections.Where(s => s.Kind == AreaSectionKind.Detail)) Band(r, s, row, offset);
            foreach (var s in sections.Where(s => s.Kind == AreaSectionKind.GroupFooter)) Band(r, s, rows.LastOrDefault(), offset);
        }

        private static List<DataRow> Rows(ReportDocument r) =>
            DetailTable(r)?.Rows.Cast<DataRow>().Where(x => x.RowState != DataRowState.Deleted).ToList() ?? new List<DataRow>();

        private void Band(ReportDocument r, Section s, DataRow row, int offset, bool paging = true)
        {
            var items = new List<Item>();
            var height = s.Height;
            var subreports = new List<SubreportObject>();
            foreach (var o in s.Objects.Where(o => Shows(r, o)))
            {
                if (o is SubreportObject so) { subreports.Add(so); continue; }
                var text = o is TextObject t ? Substitute(r, t.Text) : o is FieldObject f ? Value(r, f.DataSource, row) : null;
                var lines = text?.Replace("\r\n", "\n").Split('\n') ?? new string[0];
                var h = Math.Max(o.Height, lines.Length * LineHeight);
                for (int i = 0; i < lines.Length; i++)
                    items.Add(new Item { X = X(offset + o.Left), Y = o.Top + i * LineHeight, W = (int)(o.Width * scale), H = LineHeight, Text = lines[i], Kind = o.Kind, Bold = o.ObjectFormat.CssClass.Contains("title") });
                if (text == null) items.Add(new Item { X = X(offset + o.Left), Y = o.Top, W = (int)(o.Width * scale), H = o.Height, Kind = o.Kind });
                height = Math.Max(height, o.Top + h);
            }
            if (items.Count > 0 || s.Height > 0)
            {
                if (paging && y + height > bottom - FooterHeight()) { ClosePage(); NewPage(); }
                foreach (var i in items) { i.Y += y; page.Add(i); }
                y += height;
            }
            foreach (var so in subreports)
            {
                var sub = r.SubreportList.FirstOrDefault(x => string.Equals(x.Name, so.SubreportName, StringComparison.OrdinalIgnoreCase));
                if (sub == null || so.SuppressIfBlank && (DetailTable(sub)?.Rows.Count ?? 0) == 0) continue;
                var rows = Rows(sub);
                var link = so.Link?.Split('=');
                if (link != null && row != null)
                {
                    var key = Convert.ToString(row[link[0]], CultureInfo.InvariantCulture);
                    rows = rows.Where(x => Convert.ToString(x[link[1]], CultureInfo.InvariantCulture) == key).ToList();
                    if (rows.Count == 0) continue;
                }
                foreach (var ss in Visible(sub).Where(x => x.Kind == AreaSectionKind.ReportHeader)) Band(sub, ss, null, offset + so.Left);
                Details(sub, offset + so.Left, rows);
                foreach (var ss in Visible(sub).Where(x => x.Kind == AreaSectionKind.ReportFooter)) Band(sub, ss, null, offset + so.Left);
            }
        }

        private int X(int twips) => left + (int)(twips * scale);

        private int FooterHeight() =>
            Visible(report).Where(s => s.Kind == AreaSectionKind.PageFooter).Sum(s => Math.Max(s.Height, s.Objects.Where(o => Shows(report, o)).Select(o => o.Top + o.Height).DefaultIfEmpty(0).Max()));

        private void NewPage()
        {
            page = new List<Item>();
            pages.Add(page);
            y = top;
            foreach (var s in Visible(report).Where(s => s.Kind == AreaSectionKind.PageHeader)) Band(report, s, null, 0, false);
        }

        private void ClosePage()
        {
            y = bottom - FooterHeight();
            var keep = page;
            foreach (var s in Visible(report).Where(s => s.Kind == AreaSectionKind.PageFooter)) Band(report, s, null, 0, false);
            page = keep;
        }

        private static string Substitute(ReportDocument r, string text) =>
            Regex.Replace(text, @"\{\?(\w+)\}", m => Format(Parameter(r, m.Groups[1].Value)));

        private static string Value(ReportDocument r, string source, DataRow row)
        {
            switch (source)
            {
                case "PageNofM": return "Page {page} of {pages}";
                case "PageNumber": return "{page}";
                case "PrintDate": return DateTime.Today.ToString("d", CultureInfo.CurrentCulture);
            }
            var sum = Regex.Match(source, @"^Sum\((\S+?)(?:;\s*(\S+?)=(.*))?\)$");
            if (sum.Success)
                return Format(Rows(r).Where(x => !sum.Groups[2].Success || Convert.ToString(x[Column(sum.Groups[2].Value)], CultureInfo.InvariantCulture) == sum.Groups[3].Value)
                    .Select(x => x[Column(sum.Groups[1].Value)]).Where(v => !(v is DBNull)).Sum(v => Convert.ToDecimal(v, CultureInfo.InvariantCulture)));
            var percent = source.Split(new[] { " % " }, StringSplitOptions.None);
            if (percent.Length == 2)
            {
                double x, y;
                var ok = double.TryParse(Value(r, percent[0], row), NumberStyles.Any, CultureInfo.CurrentCulture, out x) & double.TryParse(Value(r, percent[1], row), NumberStyles.Any, CultureInfo.CurrentCulture, out y);
                return ok && y != 0 ? (x * 100 / y).ToString("N2", CultureInfo.CurrentCulture) + "%" : "";
            }
            if (source.StartsWith("{?")) return Format(Parameter(r, source.Trim('{', '}', '?')));
            var dot = source.IndexOf('.');
            string table = dot > 0 ? source.Substring(0, dot) : null, column = dot > 0 ? source.Substring(dot + 1) : source;
            if (row != null && (table == null || row.Table.TableName == table) && row.Table.Columns.Contains(column)) return Format(row[column]);
            var t = table != null && r.Data != null && r.Data.Tables.Contains(table) ? r.Data.Tables[table] : null;
            if (t != null && t.Columns.Contains(column) && t.Rows.Count > 0) return Format(t.Rows[0][column]);
            return "";
        }

        private static string Column(string source) => source.Substring(source.IndexOf('.') + 1);

        private static string Format(object value)
        {
            switch (value)
            {
                case null: return "";
                case DBNull _: return "";
                case DateTime d: return d.TimeOfDay == TimeSpan.Zero ? d.ToString("d", CultureInfo.CurrentCulture) : d.ToString("g", CultureInfo.CurrentCulture);
                case decimal m: return m.ToString("N2", CultureInfo.CurrentCulture);
                case double f: return f.ToString("N2", CultureInfo.CurrentCulture);
                case float f: return f.ToString("N2", CultureInfo.CurrentCulture);
                case byte[] _: return "";
                default: return Convert.ToString(value, CultureInfo.CurrentCulture);
            }
        }

        private void Draw(Stream stream)
        {
            FontFiles.Register();
            var doc = new PdfDocument();
            doc.Options.CompressContentStreams = false;
            var options = new XPdfFontOptions(PdfFontEncoding.WinAnsi);
            var font = new XFont("Arial", FontSize, XFontStyle.Regular, options);
            var bold = new XFont("Arial", FontSize + 2, XFontStyle.Bold, options);
            var pen = new XPen(XColors.Black, 0.5);
            for (int n = 0; n < pages.Count; n++)
            {
                var p = doc.AddPage();
                p.Width = XUnit.FromPoint(pageWidth / 20.0);
                p.Height = XUnit.FromPoint(pageHeight / 20.0);
                using (var g = XGraphics.FromPdfPage(p))
                    foreach (var i in pages[n])
                    {
                        double x = i.X / 20.0, yy = i.Y / 20.0, w = i.W / 20.0, h = i.H / 20.0;
                        switch (i.Kind)
                        {
                            case ReportObjectKind.LineObject: g.DrawLine(pen, x, yy, x + w, yy); break;
                            case ReportObjectKind.BoxObject: g.DrawRectangle(pen, x, yy, w, h); break;
                            default:
                                if (string.IsNullOrEmpty(i.Text)) break;
                                var f = i.Bold ? bold : font;
                                var text = i.Text.Replace("{pages}", pages.Count.ToString()).Replace("{page}", (n + 1).ToString());
                                f = Fit(g, ref text, f, w, options);
                                g.DrawString(text, f, XBrushes.Black, x, yy + FontSize, XStringFormats.Default);
                                break;
                        }
                    }
            }
            doc.Save(stream, false);
        }

        /// <summary>Text wider than its object is set smaller (down to 5 points), and cut only when that is not enough.</summary>
        private static XFont Fit(XGraphics g, ref string text, XFont font, double width, XPdfFontOptions options)
        {
            var measured = g.MeasureString(text, font).Width;
            if (measured <= width || width <= 0) return font;
            var size = Math.Max(5, font.Size * width / measured);
            if (size < font.Size) font = new XFont(font.FontFamily.Name, size, font.Style, options);
            if (g.MeasureString(text, font).Width <= width) return font;
            while (text.Length > 1 && g.MeasureString(text + "…", font).Width > width) text = text.Substring(0, text.Length - 1);
            text += "…";
            return font;
        }
    }

    /// <summary>PDFsharp asks for font files through a resolver: a sans-serif TrueType font of this machine is used for every face.</summary>
    internal sealed class FontFiles : IFontResolver
    {
        private static readonly object Gate = new object();
        private static bool registered;
        private static readonly string[] Regular = { "DejaVuSans.ttf", "LiberationSans-Regular.ttf", "arial.ttf", "FreeSans.ttf" };
        private static readonly string[] BoldFaces = { "DejaVuSans-Bold.ttf", "LiberationSans-Bold.ttf", "arialbd.ttf", "FreeSansBold.ttf" };

        internal static void Register()
        {
            lock (Gate)
            {
                if (registered) return;
                GlobalFontSettings.FontResolver = new FontFiles();
                registered = true;
            }
        }

        public FontResolverInfo ResolveTypeface(string familyName, bool isBold, bool isItalic) => new FontResolverInfo(isBold ? "bold" : "regular");

        public byte[] GetFont(string faceName) => File.ReadAllBytes(Find(faceName == "bold" ? BoldFaces : Regular) ?? Find(Regular)
            ?? throw new FileNotFoundException("No TrueType font found for the report (looked for " + string.Join(", ", Regular) + ")."));

        private static string Find(string[] names)
        {
            var dirs = new[] { "/usr/share/fonts", "/usr/local/share/fonts", Environment.GetFolderPath(Environment.SpecialFolder.Fonts) }
                .Where(d => !string.IsNullOrEmpty(d) && Directory.Exists(d));
            foreach (var name in names)
                foreach (var d in dirs)
                {
                    var f = Directory.EnumerateFiles(d, name, SearchOption.AllDirectories).FirstOrDefault();
                    if (f != null) return f;
                }
            return null;
        }
    }
}
