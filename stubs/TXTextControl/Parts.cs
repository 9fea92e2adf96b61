// Stand-in for the TX Text Control word-processing control: fields, links, images, tables, selection,
// headers/footers and the collections that reach them. Each works on the part (Doc) it belongs to.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;

namespace TXTextControl
{
    /// <summary>
    /// Fields, links, images and table cells here are spans over the text of the part (header,
    /// footer or main text) they were added to, and each collection reaches them through that part.
    /// A field, link or image not yet added keeps its own text until then. Each table row is a list
    /// of cell spans that the row, column and table collections edit together with the part's text,
    /// so the cell positions stay in step with it.
    /// </summary>
    public class TextField
    {
        internal readonly Span Sp;
        string text;

        public TextField() : this("") { }
        public TextField(string text)
        {
            this.text = text ?? "";
            Sp = new Span { Item = this };
        }

        public int ID { get; set; }
        public string Name { get; set; } = "";
        public bool Editable { get; set; } = true;
        public bool ShowActivated { get; set; }
        public bool DoubledInputPosition { get; set; }
        // 1-based position of the field's first character, as TextChars counts.
        public int Start => Sp.D == null ? 0 : Sp.S + 1;
        public int Length => Text.Length;

        public string Text
        {
            get => Sp.D == null ? text : Sp.D.Text.Substring(Sp.S, Sp.L);
            set { if (Sp.D == null) text = value ?? ""; else Sp.D.Replace(Sp.S, Sp.L, value ?? "", Sp); }
        }

        internal void Detach()
        {
            text = Text;
            Sp.D.Remove(Sp);
        }
    }

    public class TextFieldEventArgs : EventArgs
    {
        public TextFieldEventArgs(TextField textField) { TextField = textField; }
        public TextField TextField { get; }
    }

    public class HypertextLink
    {
        internal readonly Span Sp;
        internal readonly string Target;
        readonly string text;

        public HypertextLink(string text, string target)
        {
            this.text = text ?? "";
            Target = target ?? "";
            Sp = new Span { Item = this };
        }

        internal string Text => Sp.D == null ? text : Sp.D.Text.Substring(Sp.S, Sp.L);
    }

    public class Image
    {
        internal readonly Span Sp;
        internal string FileName;
        internal byte[] Data;

        internal Image() { Sp = new Span { Item = this }; }
        public Image(string fileName, int filterIndex) : this()
        {
            FileName = fileName;
            // The filterIndex argument is ignored in this stub, which just keeps the file's raw
            // bytes to write back out. TX Text Control uses it to choose the import filter for the
            // image.
            Data = File.ReadAllBytes(fileName);
        }

        /// <summary>
        /// SaveMode is stored but never read in this stub, so images are always written out with
        /// their data embedded. In TX Text Control it decides how an image is saved.
        /// </summary>
        public ImageSaveMode SaveMode { get; set; }
    }

    public class PageMargins
    {
        public PageMargins(int left, int top, int right, int bottom)
        {
            Left = left; Top = top; Right = right; Bottom = bottom;
        }

        public int Left { get; }
        public int Top { get; }
        public int Right { get; }
        public int Bottom { get; }
    }

    // The selection of a part, or (made with New) a start and length to give to TextControl.Selection.
    public class Selection
    {
        readonly Doc D;
        int start, length;

        internal Selection(Doc d) { D = d; }
        public Selection(int start, int length)
        {
            this.start = start;
            this.length = length;
        }

        public int Start
        {
            get => D?.SelStart ?? start;
            set { if (D == null) start = value; else D.SetSel(value, D.SelLength); }
        }

        public int Length
        {
            get => D?.SelLength ?? length;
            set { if (D == null) length = value; else D.SetSel(D.SelStart, value); }
        }

        // Setting it replaces the selected characters and leaves the input position behind the new text.
        public string Text
        {
            get => D.Text.Substring(D.SelStart, D.SelLength);
            set
            {
                int s = D.SelStart;
                D.Replace(s, D.SelLength, value ?? "");
                D.SetSel(s + (value ?? "").Length, 0);
            }
        }

        public System.Drawing.Color ForeColor { get => D.ForeColor; set => D.ForeColor = value; }
        public int FontSize { get => D.FontSize; set => D.FontSize = value; }
        public int Baseline { get => D.Baseline; set => D.Baseline = value; }

        public void Save(ref byte[] data, BinaryStreamType format) => data = D.SaveRange(D.SelStart, D.SelLength);

        public void Load(byte[] data, BinaryStreamType format)
        {
            var src = new Doc();
            src.Load(Doc.Parse(data)["Main"]);
            D.Insert(src);
        }
    }

    public class TextFieldCollection : IEnumerable
    {
        readonly Doc D;
        internal TextFieldCollection(Doc d) { D = d; }

        IEnumerable<TextField> All => D.Spans.OrderBy(x => x.S).Select(x => x.Item).OfType<TextField>();
        public int Count => All.Count();

        // Inserts the field's text at the input position.
        public bool Add(TextField field)
        {
            if (field.Sp.D != null) return false;
            D.Add(field.Sp, field.Text);
            return true;
        }

        public bool Remove(TextField field)
        {
            if (field == null || field.Sp.D != D) return false;
            field.Detach();
            return true;
        }

        public TextField GetItem() => (TextField)D.SpanAt(D.SelStart, typeof(TextField))?.Item;
        public TextField GetItem(int id) => All.FirstOrDefault(f => f.ID == id);
        public IEnumerator GetEnumerator() => All.ToList().GetEnumerator();
    }

    public class HypertextLinkCollection
    {
        readonly Doc D;
        internal HypertextLinkCollection(Doc d) { D = d; }

        public bool Add(HypertextLink link)
        {
            if (link.Sp.D != null) return false;
            D.Add(link.Sp, link.Text);
            return true;
        }

        public bool Remove(HypertextLink link)
        {
            if (link == null || link.Sp.D != D) return false;
            D.Remove(link.Sp);
            return true;
        }

        public HypertextLink GetItem() => (HypertextLink)D.SpanAt(D.SelStart, typeof(HypertextLink))?.Item;
    }

    public class ImageCollection
    {
        readonly Doc D;
        internal ImageCollection(Doc d) { D = d; }

        public string ImportFilters =>
            "Bitmap (*.bmp)|*.bmp|GIF (*.gif)|*.gif|JPEG (*.jpg)|*.jpg;*.jpeg|PNG (*.png)|*.png|All images|*.bmp;*.gif;*.jpg;*.jpeg;*.png";

        // position -1 is the input position.
        public bool Add(Image image, int position)
        {
            if (image.Sp.D != null) return false;
            if (position >= 0) D.SetSel(position, 0);
            D.Add(image.Sp, "\uFFFC");
            return true;
        }
    }

    public class TextChar
    {
        internal TextChar(char c) { Char = c; }
        public char Char { get; }
    }

    public class TextCharCollection
    {
        readonly Doc D;
        internal TextCharCollection(Doc d) { D = d; }

        public int Count => D.Text.Length;
        // 1-based: the n-th character.
        public TextChar this[int n] => new TextChar(D.Text[n - 1]);
    }

    public class Table
    {
        internal Doc D;
        internal readonly List<List<Span>> R = new List<List<Span>>();

        internal Table(Doc d, int id)
        {
            D = d;
            ID = id;
        }

        public int ID { get; internal set; }
        internal int Start => R[0][0].S;
        internal int End => R[R.Count - 1].Last().E + 1;
        internal IEnumerable<Span> AllCells() => R.SelectMany(r => r);
        internal int RowAt(int p) => R.FindIndex(r => p >= r[0].S && p <= r.Last().E);

        public TableRowCollection Rows => new TableRowCollection(this);
        public TableColumnCollection Columns => new TableColumnCollection(this);
        public TableCellCollection Cells => new TableCellCollection(this);
        public void Select() => D.SetSel(Start, End - Start);

        // Inserts count empty rows of the given width at position p of the part and returns them.
        internal static List<List<Span>> NewRows(Doc d, int p, int count, int columns)
        {
            d.Replace(p, 0, string.Concat(Enumerable.Repeat(new string('\t', columns - 1) + "\n", count)), null, true);
            return Enumerable.Range(0, count)
                .Select(r => Enumerable.Range(0, columns).Select(c => new Span { D = d, S = p + r * columns + c }).ToList())
                .ToList();
        }
    }

    public class TableRow
    {
        readonly Table T;
        internal TableRow(Table t, int row) { T = t; Row = row; }

        public int Row { get; }

        public void Select()
        {
            var r = T.R[Row - 1];
            T.D.SetSel(r[0].S, r.Last().E + 1 - r[0].S);
        }
    }

    public class TableRowCollection
    {
        readonly Table T;
        internal TableRowCollection(Table t) { T = t; }

        public int Count => T.R.Count;
        public bool CanAdd => true;
        public bool CanRemove => T.R.Count > 1;

        // Adds rows before or after the row at the input position and puts the input position in the first.
        public bool Add(TableAddPosition position, int count)
        {
            int r = T.RowAt(T.D.SelStart);
            if (r < 0 || count < 1) return false;
            if (position == TableAddPosition.After) r++;
            int p = r < T.R.Count ? T.R[r][0].S : T.End;
            T.R.InsertRange(r, Table.NewRows(T.D, p, count, T.R[0].Count));
            T.D.SetSel(p, 0);
            return true;
        }

        // Removes the row at the input position; the last row takes the table with it.
        public bool Remove()
        {
            int r = T.RowAt(T.D.SelStart);
            if (r < 0) return false;
            int s = T.R[r][0].S, e = T.R[r].Last().E + 1;
            T.R.RemoveAt(r);
            if (T.R.Count == 0) T.D.Tables.Remove(T);
            T.D.Replace(s, e - s, "", null, true);
            return true;
        }

        public TableRow GetItem()
        {
            int r = T.RowAt(T.D.SelStart);
            return r < 0 ? null : new TableRow(T, r + 1);
        }

        public TableRow GetItem(int row) => row >= 1 && row <= T.R.Count ? new TableRow(T, row) : null;
    }

    public class TableColumnCollection
    {
        readonly Table T;
        internal TableColumnCollection(Table t) { T = t; }

        public int Count => T.R[0].Count;
        public bool CanAdd => true;
        public bool CanRemove => Count > 1;

        int ColumnAt()
        {
            int r = T.RowAt(T.D.SelStart);
            return r < 0 ? -1 : T.R[r].FindIndex(x => T.D.SelStart >= x.S && T.D.SelStart <= x.E);
        }

        // Adds an empty cell to every row, before or after the column at the input position.
        public bool Add(TableAddPosition position)
        {
            int c = ColumnAt();
            if (c < 0) return false;
            if (position == TableAddPosition.After) c++;
            foreach (var row in T.R)
            {
                var last = row.Last();
                int s0 = last.S, l0 = last.L, p = c < row.Count ? row[c].S : last.E;
                T.D.Replace(p, 0, "\t", null, true);
                if (c == row.Count) { last.S = s0; last.L = l0; }
                row.Insert(c, new Span { D = T.D, S = c < row.Count ? p : p + 1 });
            }
            return true;
        }

        public bool Remove()
        {
            int c = ColumnAt();
            if (c < 0 || !CanRemove) return false;
            foreach (var row in T.R)
            {
                var x = row[c];
                bool last = c == row.Count - 1;
                int s = last ? row[c - 1].E : x.S, e = last ? x.E : x.E + 1;
                row.RemoveAt(c);
                T.D.Replace(s, e - s, "", null, true);
            }
            return true;
        }
    }

    public class TableCell
    {
        readonly Span Sp;
        internal TableCell(Span sp) { Sp = sp; }

        // The input position at the start of the cell.
        public int Start => Sp.S;

        public string Text
        {
            get => Sp.D.Text.Substring(Sp.S, Sp.L);
            set => Sp.D.Replace(Sp.S, Sp.L, value ?? "", Sp);
        }
    }

    public class TableCellCollection
    {
        readonly Table T;
        internal TableCellCollection(Table t) { T = t; }

        public TableCell GetItem(int row, int column) =>
            row >= 1 && row <= T.R.Count && column >= 1 && column <= T.R[row - 1].Count ? new TableCell(T.R[row - 1][column - 1]) : null;
    }

    public class TableCollection
    {
        readonly Doc D;
        internal TableCollection(Doc d) { D = d; }

        public bool CanAdd => D.TableAt(D.SelStart) == null;

        // Adds an empty table at the input position, with the lowest id the part does not use yet.
        public bool Add(int rows, int columns)
        {
            if (!CanAdd || rows < 1 || columns < 1) return false;
            int id = 1;
            while (D.Tables.Any(t => t.ID == id)) id++;
            int p = D.SelStart;
            var table = new Table(D, id);
            table.R.AddRange(Table.NewRows(D, p, rows, columns));
            D.Tables.Add(table);
            D.SetSel(p, 0);
            return true;
        }

        public Table GetItem() => D.TableAt(D.SelStart);
        public Table GetItem(int id) => D.Tables.FirstOrDefault(t => t.ID == id);

        // Removes the table at the input position with its text.
        public bool Remove()
        {
            var t = GetItem();
            if (t == null) return false;
            Drop(t);
            return true;
        }

        public void Clear()
        {
            foreach (var t in D.Tables.ToList()) Drop(t);
        }

        void Drop(Table t)
        {
            int s = t.Start, e = t.End;
            D.Tables.Remove(t);
            D.Replace(s, e - s, "", null, true);
        }
    }

    public class HeaderFooter
    {
        internal readonly Doc D;
        readonly TextControl T;

        internal HeaderFooter(TextControl t, HeaderFooterType type)
        {
            T = t;
            Type = type;
            D = new Doc { Owner = t };
        }

        public HeaderFooterType Type { get; }
        public TextFieldCollection TextFields => new TextFieldCollection(D);
        public TableCollection Tables => new TableCollection(D);
        public TextCharCollection TextChars => new TextCharCollection(D);
        public Selection Selection => new Selection(D);

        // While active, the control's editing (keys, selection, fields, tables, links) works on this part.
        public void Activate() => T.SetActive(D);
        public void Deactivate() => T.SetActive(T.Body);
    }

    public class HeaderFooterCollection : IEnumerable
    {
        readonly TextControl T;
        internal HeaderFooterCollection(TextControl t) { T = t; }

        public bool Add(HeaderFooterType type)
        {
            if (GetItem(type) != null) return false;
            T.BeforeEdit();
            T.Parts.Add(new HeaderFooter(T, type));
            T.AfterEdit();
            return true;
        }

        public bool Remove(HeaderFooterType type)
        {
            var h = GetItem(type);
            if (h == null) return false;
            T.BeforeEdit();
            if (T.Active == h.D) T.SetActive(T.Body);
            T.Parts.Remove(h);
            T.AfterEdit();
            return true;
        }

        public HeaderFooter GetItem(HeaderFooterType type) => T.Parts.FirstOrDefault(h => h.Type == type);
        public IEnumerator GetEnumerator() => T.Parts.ToList().GetEnumerator();
    }

    public class ButtonBar : System.Windows.Forms.Control
    {
        /// <summary>
        /// This bar is an empty control in this stub: it draws no buttons, and these three arrays
        /// are only kept, unlike TX Text Control's button bar, which shows formatting buttons.
        /// </summary>
        public int[] ButtonOffsets { get; set; }
        public Button[] ButtonPositions { get; set; }
        public bool[] ButtonSeparators { get; set; }
    }

    /// <summary>
    /// This is an empty control in this stub, unlike TX Text Control's ruler, which shows and sets
    /// indents and tabs.
    /// </summary>
    public class RulerBar : System.Windows.Forms.Control { }

    /// <summary>
    /// This is an empty control in this stub, unlike TX Text Control's status bar, which shows the
    /// input position.
    /// </summary>
    public class StatusBar : System.Windows.Forms.Control { }
}
