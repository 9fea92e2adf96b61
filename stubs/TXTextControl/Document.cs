// Stand-in for the TX Text Control word-processing control: the document model behind a TextControl
// and each of its headers and footers, and the control's own format (BinaryStreamType.InternalUnicodeFormat).
//
// The own format is UTF-16 XML (no byte order mark):
//   <Document pageWidth=".." pageHeight=".." marginLeft=".." marginTop=".." marginRight=".." marginBottom="..">
//     <Main>content</Main>
//     <HeaderFooter type="Header|Footer|FirstPageHeader|FirstPageFooter">content</HeaderFooter>
//   </Document>
// where content is text mixed with
//   <TextField id="" name="" editable="true" showActivated="false" doubledInputPosition="false">text</TextField>
//   <HypertextLink target="">text</HypertextLink>   <Image file="" data="base64"/>
//   <Table id="32000"><Row><Cell>content</Cell>...</Row>...</Table>
// A saved selection is a Document holding only Main. Page sizes and margins are in 1/100 inch.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Xml;

namespace TXTextControl
{
    public enum BinaryStreamType { InternalUnicodeFormat }
    public enum StreamType { RichTextFormat, MSWord, AdobePDF, WordprocessingML }
    public enum HeaderFooterType { Header, Footer, FirstPageHeader, FirstPageFooter }
    public enum TableAddPosition { Before, After }
    public enum EditMode { ReadWrite, ReadOnly }
    public enum ViewMode { Normal, PageView = 3 }
    public enum ImageSaveMode { SaveAsData }
    public enum Button { None }

    // The characters a field, link, image or table cell holds: L characters from 0-based position S.
    internal sealed class Span
    {
        internal Doc D;
        internal int S, L;
        internal object Item;
        internal int E => S + L;
    }

    // One part of a document: plain text in which fields, links and images are spans, and each table is
    // rows of cell spans, every cell followed by one separator character ('\t', or '\n' after a row's
    // last cell) that belongs to the table's structure.
    internal sealed class Doc
    {
        internal TextControl Owner;
        internal string Text = "";
        internal readonly List<Span> Spans = new List<Span>();
        internal readonly List<Table> Tables = new List<Table>();
        internal int SelStart, SelLength;
        // Character formatting is not modelled: these only keep what was last set on the selection.
        internal System.Drawing.Color ForeColor = System.Drawing.Color.Black;
        internal int FontSize, Baseline;

        // Replaces l characters at s with t and moves all spans and the selection. A cell grows by text
        // typed at its edges, unless the edit is structural (rows, columns or tables added or removed);
        // any other edit that deletes a cell separator turns that table into plain text. own is the span
        // whose text is being set: it gets exactly the new text.
        internal void Replace(int s, int l, string t, Span own = null, bool structural = false)
        {
            Owner?.BeforeEdit();
            int e = s + l, d = t.Length - l;
            Text = Text.Substring(0, s) + t + Text.Substring(e);
            if (!structural && l > 0) Tables.RemoveAll(tb => tb.AllCells().Any(c => c.E >= s && c.E < e));
            Spans.RemoveAll(x => x != own && l > 0 && x.S >= s && x.E <= e);
            foreach (var x in Spans) if (x != own) Move(x, s, e, d, false);
            foreach (var c in Tables.SelectMany(tb => tb.AllCells())) if (c != own) Move(c, s, e, d, !structural);
            if (own != null) { own.S = s; own.L = t.Length; }
            int ss = Map(SelStart, s, e, d, true);
            SetSel(ss, Map(SelStart + SelLength, s, e, d, true) - ss);
            Owner?.AfterEdit();
        }

        // Where position p goes when [s, e) is replaced by text d characters longer; fwd says whether
        // a position at a pure insertion point moves behind the inserted text.
        static int Map(int p, int s, int e, int d, bool fwd) =>
            p < s ? p : p > e || (p == e && (p > s || fwd)) ? p + d : s;

        static void Move(Span x, int s, int e, int d, bool grow)
        {
            int a = Map(x.S, s, e, d, !grow), b = Map(x.E, s, e, d, grow);
            x.S = a;
            x.L = Math.Max(0, b - a);
        }

        internal void SetSel(int start, int length)
        {
            start = Math.Max(0, Math.Min(start, Text.Length));
            length = Math.Max(0, Math.Min(length, Text.Length - start));
            if (start == SelStart && length == SelLength) return;
            SelStart = start;
            SelLength = length;
            Owner?.PositionChanged(this);
        }

        // Inserts t at the input position as the text of span x.
        internal void Add(Span x, string t)
        {
            int p = SelStart;
            Replace(p, 0, t);
            x.D = this; x.S = p; x.L = t.Length;
            Spans.Add(x);
        }

        internal void Remove(Span x)
        {
            Spans.Remove(x);
            x.D = null;
            Replace(x.S, x.L, "");
        }

        internal Span SpanAt(int p, Type type) => Spans.FirstOrDefault(x => x.Item.GetType() == type && x.S <= p && p <= x.E);
        internal Table TableAt(int p) => Tables.FirstOrDefault(t => p >= t.Start && p < t.End);
        internal bool IsSeparator(int p) => Tables.Any(t => t.AllCells().Any(c => c.E == p));

        // The text runs, tables and (unless tablesOnly) fields, links and images in [from, to), in order;
        // what lies inside a table is left to its cells.
        internal List<object> Items(int from, int to, bool tablesOnly)
        {
            var found = Tables.Select(t => (s: t.Start, e: t.End, k: 1, o: (object)t));
            if (!tablesOnly) found = found.Concat(Spans.Select(x => (s: x.S, e: x.E, k: x.L == 0 ? 0 : 2, o: x.Item)));
            var list = new List<object>();
            int pos = from;
            foreach (var f in found.Where(f => f.s >= from && f.e <= to).OrderBy(f => f.s).ThenBy(f => f.k))
            {
                if (f.s < pos) continue;
                if (f.s > pos) list.Add(Text.Substring(pos, f.s - pos));
                list.Add(f.o);
                pos = f.e;
            }
            if (to > pos) list.Add(Text.Substring(pos, to - pos));
            return list;
        }

        internal static XmlWriter Writer(StringBuilder sb) =>
            XmlWriter.Create(sb, new XmlWriterSettings { NewLineHandling = NewLineHandling.Entitize });

        internal void Write(XmlWriter w, int from, int to)
        {
            foreach (var o in Items(from, to, false))
            {
                if (o is string s) { w.WriteString(s); continue; }
                w.WriteStartElement(o.GetType().Name);
                switch (o)
                {
                    case TextField f:
                        w.WriteAttributeString("id", f.ID.ToString());
                        w.WriteAttributeString("name", f.Name);
                        w.WriteAttributeString("editable", XmlConvert.ToString(f.Editable));
                        w.WriteAttributeString("showActivated", XmlConvert.ToString(f.ShowActivated));
                        w.WriteAttributeString("doubledInputPosition", XmlConvert.ToString(f.DoubledInputPosition));
                        w.WriteString(f.Text);
                        break;
                    case HypertextLink l:
                        w.WriteAttributeString("target", l.Target);
                        w.WriteString(l.Text);
                        break;
                    case Image i:
                        w.WriteAttributeString("file", i.FileName);
                        w.WriteAttributeString("data", Convert.ToBase64String(i.Data));
                        break;
                    case Table t:
                        w.WriteAttributeString("id", t.ID.ToString());
                        foreach (var row in t.R)
                        {
                            w.WriteStartElement("Row");
                            foreach (var c in row)
                            {
                                w.WriteStartElement("Cell");
                                Write(w, c.S, c.E);
                                w.WriteEndElement();
                            }
                            w.WriteEndElement();
                        }
                        break;
                }
                w.WriteEndElement();
            }
        }

        // The part [from, from + length) as a document in the own format.
        internal byte[] SaveRange(int from, int length)
        {
            var sb = new StringBuilder();
            using (var w = Writer(sb))
            {
                w.WriteStartElement("Document");
                w.WriteStartElement("Main");
                Write(w, from, from + length);
                w.WriteEndDocument();
            }
            return Encoding.Unicode.GetBytes(sb.ToString());
        }

        internal static XmlElement Parse(string xml)
        {
            var x = new XmlDocument { PreserveWhitespace = true };
            x.LoadXml(xml.TrimStart('\uFEFF'));
            if (x.DocumentElement.Name != "Document") throw new FormatException("The data is not a document in the internal format.");
            return x.DocumentElement;
        }

        internal static XmlElement Parse(byte[] data) => Parse(Encoding.Unicode.GetString(data));

        internal void Load(XmlNode n)
        {
            Text = "";
            Spans.Clear();
            Tables.Clear();
            SelStart = SelLength = 0;
            var sb = new StringBuilder();
            if (n != null) Read(n, sb);
            Text = sb.ToString();
        }

        static string A(XmlElement e, string name, string def) => e.HasAttribute(name) ? e.GetAttribute(name) : def;

        void Read(XmlNode n, StringBuilder sb)
        {
            foreach (XmlNode c in n.ChildNodes)
            {
                if (c is XmlText || c is XmlWhitespace || c is XmlSignificantWhitespace || c is XmlCDataSection) sb.Append(c.Value);
                if (!(c is XmlElement e)) continue;
                int s = sb.Length;
                switch (e.Name)
                {
                    case "TextField":
                        var f = new TextField
                        {
                            ID = int.Parse(A(e, "id", "0")),
                            Name = A(e, "name", ""),
                            Editable = XmlConvert.ToBoolean(A(e, "editable", "true")),
                            ShowActivated = XmlConvert.ToBoolean(A(e, "showActivated", "false")),
                            DoubledInputPosition = XmlConvert.ToBoolean(A(e, "doubledInputPosition", "false"))
                        };
                        sb.Append(e.InnerText);
                        Attach(f.Sp, s, sb.Length - s);
                        break;
                    case "HypertextLink":
                        var l = new HypertextLink(e.InnerText, A(e, "target", ""));
                        sb.Append(e.InnerText);
                        Attach(l.Sp, s, sb.Length - s);
                        break;
                    case "Image":
                        var i = new Image { FileName = A(e, "file", ""), Data = Convert.FromBase64String(A(e, "data", "")) };
                        sb.Append('\uFFFC');
                        Attach(i.Sp, s, 1);
                        break;
                    case "Table":
                        var t = new Table(this, int.Parse(A(e, "id", "0")));
                        foreach (var r in e.ChildNodes.OfType<XmlElement>().Where(r => r.Name == "Row"))
                        {
                            var cells = r.ChildNodes.OfType<XmlElement>().Where(x => x.Name == "Cell").ToList();
                            var row = new List<Span>();
                            foreach (var ce in cells)
                            {
                                int cs = sb.Length;
                                Read(ce, sb);
                                row.Add(new Span { D = this, S = cs, L = sb.Length - cs });
                                sb.Append(row.Count == cells.Count ? '\n' : '\t');
                            }
                            if (row.Count > 0) t.R.Add(row);
                        }
                        if (t.R.Count > 0) Tables.Add(t);
                        break;
                }
            }
        }

        void Attach(Span x, int s, int l)
        {
            x.D = this; x.S = s; x.L = l;
            Spans.Add(x);
        }

        // Puts a loaded part in place of the selection, keeping its fields, links, images and tables.
        internal void Insert(Doc src)
        {
            int p = SelStart;
            Replace(p, SelLength, src.Text);
            foreach (var x in src.Spans) { x.S += p; x.D = this; Spans.Add(x); }
            foreach (var t in src.Tables)
            {
                t.D = this;
                foreach (var c in t.AllCells()) { c.S += p; c.D = this; }
                Tables.Add(t);
            }
        }
    }
}
