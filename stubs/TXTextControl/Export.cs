// Stand-in for the TX Text Control word-processing control: export (PDF, RTF, and the same RTF for Word)
// and printing. Pages are laid out as lines of 10 pt text: a table row has its cells in equal columns,
// each cell's text wrapped within its column by the width of the font it is drawn in; the header (or
// first page header) tops each page and the footer ends it. Print takes the page's orientation.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Printing;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using System.Windows.Forms;

namespace TXTextControl
{
    public partial class TextControl
    {
        const float LineHeight = 1200 / 72f; // 12 pt in 1/100 inch

        // Asks for a file with a save dialog.
        public void Save(StreamType type)
        {
            string filter = type == StreamType.AdobePDF ? "Adobe PDF (*.pdf)|*.pdf"
                : type == StreamType.RichTextFormat ? "Rich Text Format (*.rtf)|*.rtf" : "Microsoft Word (*.doc)|*.doc";
            using (var dlg = new SaveFileDialog { Filter = filter })
                if (dlg.ShowDialog() == DialogResult.OK) Save(dlg.FileName, type);
        }

        // Word formats are written as RTF, which Word opens.
        public void Save(string fileName, StreamType type) =>
            File.WriteAllBytes(fileName, type == StreamType.AdobePDF ? Pdf() : Encoding.ASCII.GetBytes(Rtf()));

        public void Print(string docName)
        {
            var pd = new PrintDocument { DocumentName = docName };
            pd.DefaultPageSettings.Landscape = PageSize.Width > PageSize.Height;
            using (var dlg = new PrintDialog { Document = pd, UseEXDialog = true })
                if (dlg.ShowDialog() != DialogResult.OK) return;
            List<List<(float, float, string)>> pages = null;
            int i = 0;
            using (var font = new Font(FontFamily.GenericSansSerif, 10f, GraphicsUnit.Pixel))
            {
                pd.PrintPage += (s, e) =>
                {
                    // Mono's printer graphics take points, whatever the page unit: 1/100 inch is 0.72 pt,
                    // and the font's 10 pixels are 10 pt. The page is laid out in the font it prints with.
                    pages = pages ?? Pages(t => e.Graphics.MeasureString(t, font).Width / 0.72f);
                    foreach (var (x, y, t) in pages[i]) e.Graphics.DrawString(t, font, Brushes.Black, x * 0.72f, y * 0.72f);
                    e.HasMorePages = ++i < pages.Count;
                };
                pd.Print();
            }
        }

        Doc Part(HeaderFooterType type) => Parts.FirstOrDefault(h => h.Type == type)?.D;

        static string Plain(string s) => Regex.Replace(s, "\r\n|[\r\n\t]", " ").Replace("\uFFFC", "");

        // The lines of a part, text wrapped within width (1/100 inch) as measure gives a text's width.
        static List<string[]> PrintLines(Doc d, float width, Func<string, float> measure)
        {
            var lines = new List<string[]>();
            if (d == null) return lines;
            foreach (var o in d.Items(0, d.Text.Length, true))
            {
                if (o is Table t)
                {
                    // Each cell wraps within its column; the row takes the lines of its tallest cell.
                    foreach (var r in t.R)
                    {
                        var cells = r.Select(c => Wrap(Plain(d.Text.Substring(c.S, c.L)), width / r.Count - measure("  "), measure)).ToList();
                        for (int k = 0; k < cells.Max(c => c.Count); k++)
                            lines.Add(cells.Select(c => k < c.Count ? c[k] : "").ToArray());
                    }
                    continue;
                }
                var paras = Regex.Split((string)o, "\r\n|\r|\n");
                for (int i = 0; i < paras.Length; i++)
                {
                    if (i > 0 && i == paras.Length - 1 && paras[i].Length == 0) break;
                    lines.AddRange(Wrap(Plain(paras[i]), width, measure).Select(l => new[] { l }));
                }
            }
            return lines;
        }

        // A line of text cut at spaces into pieces that fit width (a word wider than that is cut).
        static List<string> Wrap(string s, float width, Func<string, float> measure)
        {
            var pieces = new List<string>();
            do
            {
                int n = Math.Min(1, s.Length);
                while (n < s.Length && measure(s.Substring(0, n + 1)) <= width) n++;
                int k = n < s.Length ? s.LastIndexOf(' ', n) : -1;
                if (k > 0) n = k;
                pieces.Add(s.Substring(0, n));
                s = s.Substring(n).TrimStart();
            } while (s.Length > 0);
            return pieces;
        }

        static void Put(List<(float, float, string)> page, string[] cells, float left, float width, ref float y)
        {
            for (int c = 0; c < cells.Length; c++) page.Add((left + c * width / cells.Length, y, cells[c]));
            y += LineHeight;
        }

        // Each page: its strings with their top left corners in 1/100 inch.
        List<List<(float, float, string)>> Pages(Func<string, float> measure)
        {
            var m = PageMargins;
            float width = PageSize.Width - m.Left - m.Right, bottom = PageSize.Height - m.Bottom;
            var body = PrintLines(Body, width, measure);
            var pages = new List<List<(float, float, string)>>();
            int i = 0;
            do
            {
                bool first = pages.Count == 0;
                var head = PrintLines((first ? Part(HeaderFooterType.FirstPageHeader) : null) ?? Part(HeaderFooterType.Header), width, measure);
                var foot = PrintLines((first ? Part(HeaderFooterType.FirstPageFooter) : null) ?? Part(HeaderFooterType.Footer), width, measure);
                var page = new List<(float, float, string)>();
                float y = m.Top, fy = bottom - foot.Count * LineHeight, end = foot.Count > 0 ? fy - LineHeight : bottom;
                foreach (var l in head) Put(page, l, m.Left, width, ref y);
                if (head.Count > 0) y += LineHeight;
                for (int n = 0; i < body.Count && (n == 0 || y + LineHeight <= end); n++) Put(page, body[i++], m.Left, width, ref y);
                foreach (var l in foot) Put(page, l, m.Left, width, ref fy);
                pages.Add(page);
            } while (i < body.Count);
            return pages;
        }

        static string Inv(FormattableString s) => s.ToString(CultureInfo.InvariantCulture);

        // Helvetica's character widths from ' ' to '~' in 1/1000 of the font size; other characters count as '?'.
        static readonly int[] Helvetica = {
            278, 278, 355, 556, 556, 889, 667, 191, 333, 333, 389, 584, 278, 333, 278, 278, 556, 556, 556, 556, 556, 556, 556, 556,
            556, 556, 278, 278, 584, 584, 584, 556, 1015, 667, 667, 722, 722, 667, 611, 778, 722, 278, 500, 667, 556, 833, 722, 778,
            667, 778, 722, 667, 611, 722, 667, 944, 667, 667, 611, 278, 278, 278, 469, 556, 333, 556, 556, 500, 556, 556, 278, 556,
            556, 222, 222, 500, 222, 833, 556, 556, 556, 556, 333, 500, 278, 556, 500, 722, 500, 500, 500, 334, 260, 334, 584 };

        // A PDF with the standard Type1 font Helvetica; characters outside its WinAnsi (code page 1252) set print as '?'.
        byte[] Pdf()
        {
            var pages = Pages(t => t.Sum(ch => Helvetica[ch >= ' ' && ch <= '~' ? ch - ' ' : '?' - ' ']) / 100f / 0.72f);
            var sb = new StringBuilder("%PDF-1.4\n");
            var offsets = new List<int>();
            void Obj(string body)
            {
                offsets.Add(sb.Length);
                sb.Append(offsets.Count).Append(" 0 obj\n").Append(body).Append("\nendobj\n");
            }
            Obj("<< /Type /Catalog /Pages 2 0 R >>");
            Obj($"<< /Type /Pages /Kids [{string.Join(" ", pages.Select((p, k) => (4 + 2 * k) + " 0 R"))}] /Count {pages.Count} >>");
            Obj("<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica /Encoding /WinAnsiEncoding >>");
            float w = PageSize.Width * 0.72f, h = PageSize.Height * 0.72f;
            var ansi = Encoding.GetEncoding(1252);
            foreach (var page in pages)
            {
                var c = new StringBuilder();
                foreach (var (x, y, t) in page.Where(p => p.Item3.Length > 0))
                {
                    string s = new string(ansi.GetBytes(t).Select(b => (char)b).ToArray()).Replace("\\", "\\\\").Replace("(", "\\(").Replace(")", "\\)");
                    c.Append(Inv($"BT /F1 10 Tf {x * 0.72f:0.##} {h - y * 0.72f - 10:0.##} Td (")).Append(s).Append(") Tj ET\n");
                }
                Obj(Inv($"<< /Type /Page /Parent 2 0 R /MediaBox [0 0 {w:0.##} {h:0.##}] /Resources << /Font << /F1 3 0 R >> >> /Contents {offsets.Count + 2} 0 R >>"));
                Obj($"<< /Length {c.Length} >>\nstream\n{c}\nendstream");
            }
            int xref = sb.Length;
            sb.Append($"xref\n0 {offsets.Count + 1}\n0000000000 65535 f \n");
            foreach (var o in offsets) sb.Append(o.ToString("D10")).Append(" 00000 n \n");
            sb.Append($"trailer\n<< /Size {offsets.Count + 1} /Root 1 0 R >>\nstartxref\n{xref}\n%%EOF\n");
            return sb.ToString().Select(ch => (byte)ch).ToArray();
        }

        static int Twips(int hundredths) => hundredths * 144 / 10;

        string Rtf()
        {
            var m = PageMargins;
            int width = Twips(PageSize.Width - m.Left - m.Right);
            var sb = new StringBuilder(@"{\rtf1\ansi\deff0{\fonttbl{\f0\fswiss Helvetica;}}");
            sb.Append($@"\paperw{Twips(PageSize.Width)}\paperh{Twips(PageSize.Height)}\margl{Twips(m.Left)}\margr{Twips(m.Right)}\margt{Twips(m.Top)}\margb{Twips(m.Bottom)}");
            if (Parts.Any(p => p.Type >= HeaderFooterType.FirstPageHeader)) sb.Append(@"\titlepg");
            foreach (var p in Parts)
            {
                sb.Append(@"{\").Append(new[] { "header", "footer", "headerf", "footerf" }[(int)p.Type]).Append(@"\pard\f0\fs20 ");
                RtfPart(p.D, sb, width);
                sb.Append(@"\par}");
            }
            sb.Append(@"\pard\f0\fs20 ");
            RtfPart(Body, sb, width);
            return sb.Append('}').ToString();
        }

        static void RtfPart(Doc d, StringBuilder sb, int width)
        {
            foreach (var o in d.Items(0, d.Text.Length, true))
            {
                if (o is string s) { RtfText(s, sb); continue; }
                foreach (var r in ((Table)o).R)
                {
                    sb.Append(@"\trowd");
                    for (int c = 1; c <= r.Count; c++) sb.Append(@"\cellx").Append(width * c / r.Count);
                    foreach (var c in r)
                    {
                        sb.Append(@"\pard\intbl ");
                        RtfText(d.Text.Substring(c.S, c.L), sb);
                        sb.Append(@"\cell ");
                    }
                    sb.Append(@"\row ");
                }
                sb.Append(@"\pard ");
            }
        }

        static void RtfText(string s, StringBuilder sb)
        {
            foreach (char c in s.Replace("\r\n", "\n").Replace("\uFFFC", ""))
                sb.Append(c == '\n' || c == '\r' ? "\\par\n" : c == '\t' ? "\\tab " : c == '\\' || c == '{' || c == '}' ? "\\" + c
                    : c > 127 ? $"\\u{(short)c}?" : c.ToString());
        }
    }
}
