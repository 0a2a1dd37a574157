// Stand-in for FarPoint.Win.Spread.SheetView (outside code that no registry serves): one sheet of
// the grid. It holds the cells, headers, rows and columns itself; the FpSpread that shows it is
// told of every change.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.Linq;
using System.Windows.Forms;
using FarPoint.Win.Spread.CellType;
using FarPoint.Win.Spread.Model;

namespace FarPoint.Win.Spread
{
    internal sealed class CellData
    {
        public object Value;
        public BaseCellType CellType;
        public bool Locked;
        public Color BackColor;
        public CellHorizontalAlignment HorizontalAlignment;
        public CellVerticalAlignment VerticalAlignment;
    }

    /// <summary>Cells of a sheet or of a header, kept by position.</summary>
    internal sealed class CellStore
    {
        readonly Dictionary<long, CellData> map = new Dictionary<long, CellData>();
        static long Key(int row, int column) => ((long)row << 32) | (uint)column;

        public CellData Get(int row, int column, bool create)
        {
            CellData d;
            if (!map.TryGetValue(Key(row, column), out d) && create) map[Key(row, column)] = d = new CellData();
            return d;
        }

        public void Set(int row, int column, CellData d)
        {
            if (d == null) map.Remove(Key(row, column)); else map[Key(row, column)] = d;
        }

        public void Clear() => map.Clear();
    }

    /// <summary>A cell or a block of cells; a setter writes every cell of the block, a getter reads the first.</summary>
    public class Cell
    {
        readonly SheetView sheet;
        readonly CellStore store;
        readonly int row, column, row2, column2;

        internal Cell(SheetView sheet, CellStore store, int row, int column, int row2, int column2)
        {
            this.sheet = sheet; this.store = store;
            this.row = row; this.column = column; this.row2 = row2; this.column2 = column2;
        }

        bool IsHeader => store != sheet.Data;
        CellData First => store.Get(row, column, false);

        void SetAll(Action<CellData, int, int> set)
        {
            for (int r = row; r <= row2; r++)
                for (int c = column; c <= column2; c++)
                    set(store.Get(r, c, true), r, c);
            sheet.Changed(IsHeader, row, column, row2, column2);
        }

        public object Value
        {
            get => First?.Value;
            set => SetAll((d, r, c) => d.Value = value);
        }

        /// <summary>The value as the cell type shows it; set, it is read back by the cell type.</summary>
        public string Text
        {
            get
            {
                if (IsHeader) return Convert.ToString(First?.Value, CultureInfo.CurrentCulture);
                var t = sheet.TypeAt(row, column);
                return t != null ? t.Format(First?.Value) : Convert.ToString(First?.Value, CultureInfo.CurrentCulture);
            }
            set => SetAll((d, r, c) =>
            {
                var t = IsHeader ? null : sheet.TypeAt(r, c);
                d.Value = t != null ? t.Parse(value) : value;
            });
        }

        public BaseCellType CellType
        {
            get => First?.CellType;
            set => SetAll((d, r, c) => d.CellType = value);
        }

        public bool Locked
        {
            get => First?.Locked ?? false;
            set => SetAll((d, r, c) => d.Locked = value);
        }

        public Color BackColor
        {
            get => First?.BackColor ?? Color.Empty;
            set => SetAll((d, r, c) => d.BackColor = value);
        }

        public CellHorizontalAlignment HorizontalAlignment
        {
            get => First?.HorizontalAlignment ?? CellHorizontalAlignment.General;
            set => SetAll((d, r, c) => d.HorizontalAlignment = value);
        }

        public CellVerticalAlignment VerticalAlignment
        {
            get => First?.VerticalAlignment ?? CellVerticalAlignment.General;
            set => SetAll((d, r, c) => d.VerticalAlignment = value);
        }
    }

    public class Column
    {
        readonly SheetView sheet;
        readonly int index;
        int width;
        BaseCellType cellType;
        CellHorizontalAlignment alignment;
        bool locked;

        internal Column(SheetView sheet, int index, int width) { this.sheet = sheet; this.index = index; this.width = width; }

        public int Width { get => width; set { width = value; sheet.Changed(true); } }
        public BaseCellType CellType { get => cellType; set { cellType = value; sheet.Changed(true); } }
        public CellHorizontalAlignment HorizontalAlignment { get => alignment; set { alignment = value; sheet.Changed(true); } }
        public bool Locked { get => locked; set { locked = value; sheet.Changed(true); } }

        /// <summary>Name of the data field the column shows when the sheet is bound.</summary>
        public string DataField { get; set; } = "";

        /// <summary>The column's header text.</summary>
        public string Label
        {
            get => sheet.ColumnHeader.Cells(0, index).Text;
            set => sheet.ColumnHeader.Cells(0, index).Text = value;
        }
    }

    public class Row
    {
        readonly SheetView sheet;
        int height;
        internal Row(SheetView sheet, int height) { this.sheet = sheet; this.height = height; }
        public int Height { get => height; set { height = value; sheet.Changed(true); } }
    }

    public class ColumnCollection
    {
        readonly Dictionary<int, Column> map = new Dictionary<int, Column>();
        readonly SheetView sheet;
        readonly int defaultWidth;
        internal ColumnCollection(SheetView sheet, int defaultWidth) { this.sheet = sheet; this.defaultWidth = defaultWidth; }

        public Column this[int index]
        {
            get
            {
                Column c;
                if (!map.TryGetValue(index, out c)) map[index] = c = new Column(sheet, index, defaultWidth);
                return c;
            }
        }

        internal Column Find(int index) { Column c; map.TryGetValue(index, out c); return c; }
        internal void Clear() => map.Clear();
    }

    public class RowCollection
    {
        readonly Dictionary<int, Row> map = new Dictionary<int, Row>();
        readonly SheetView sheet;
        internal RowCollection(SheetView sheet) { this.sheet = sheet; }

        public Row this[int index]
        {
            get
            {
                Row r;
                if (!map.TryGetValue(index, out r)) map[index] = r = new Row(sheet, SheetView.DefaultRowHeight);
                return r;
            }
        }

        internal int HeightOf(int index) { Row r; return map.TryGetValue(index, out r) ? r.Height : SheetView.DefaultRowHeight; }
        internal void Clear() => map.Clear();
    }

    /// <summary>The column header (one row) or the row header (one column) of a sheet.</summary>
    public class SheetHeader
    {
        readonly SheetView sheet;
        bool visible = true;
        internal readonly CellStore Store = new CellStore();

        internal SheetHeader(SheetView sheet, int defaultColumnWidth)
        {
            this.sheet = sheet;
            Rows = new RowCollection(sheet);
            Columns = new ColumnCollection(sheet, defaultColumnWidth);
        }

        public Cell Cells(int row, int column) => new Cell(sheet, Store, row, column, row, column);
        public RowCollection Rows { get; }
        public ColumnCollection Columns { get; }
        public StyleInfo DefaultStyle { get; } = new StyleInfo();
        public bool Visible { get => visible; set { visible = value; sheet.Changed(true); } }

        internal void Reset()
        {
            Store.Clear(); Rows.Clear(); Columns.Clear(); visible = true;
        }
    }

    public class SheetView : ISupportInitialize
    {
        internal const int DefaultRowHeight = 20;
        internal const int DefaultColumnWidth = 60;

        int rowCount, columnCount, frozenColumnCount;
        internal readonly CellStore Data = new CellStore();
        /// <summary>
        /// Only one block is kept, and GetSelection ignores its index. Spread keeps a list of
        /// selected ranges and returns the range at the given index.
        /// </summary>
        CellRange selection;

        public SheetView()
        {
            Columns = new ColumnCollection(this, DefaultColumnWidth);
            Rows = new RowCollection(this);
            ColumnHeader = new SheetHeader(this, DefaultColumnWidth);
            RowHeader = new SheetHeader(this, 40);
        }

        internal FpSpread Parent { get; set; }

        /// <summary>Saved contents of a designer sheet; none is kept here, so a sheet starts empty.</summary>
        [Serializable]
        public class DocumentModels { }

        public DocumentModels Models { get; set; }
        public string SheetName { get; set; } = "";
        public ColumnCollection Columns { get; }
        public RowCollection Rows { get; }
        public SheetHeader ColumnHeader { get; }
        public SheetHeader RowHeader { get; }
        public StyleInfo DefaultStyle { get; } = new StyleInfo();
        /// <summary>
        /// AutoGenerateColumns and DataAutoCellTypes, like Column.DataField, are only stored. This
        /// stub binds no data source, while Spread uses these settings to build columns and cell
        /// types from bound data.
        /// </summary>
        public bool AutoGenerateColumns { get; set; } = true;
        public bool DataAutoCellTypes { get; set; } = true;
        public SelectionPolicy SelectionPolicy { get; set; } = SelectionPolicy.MultiRange;
        public SelectionUnit SelectionUnit { get; set; } = SelectionUnit.Cell;
        public OperationMode OperationMode { get; set; } = OperationMode.Normal;
        /// <summary>
        /// Here only SetActiveCell or a move in the grid changes these values. In Spread,
        /// ActiveRowIndex and ActiveColumnIndex can be set directly.
        /// </summary>
        public int ActiveRowIndex { get; private set; }
        public int ActiveColumnIndex { get; private set; }

        public int RowCount { get => rowCount; set { rowCount = Math.Max(0, value); Changed(true); } }
        public int ColumnCount { get => columnCount; set { columnCount = Math.Max(0, value); Changed(true); } }
        public int FrozenColumnCount { get => frozenColumnCount; set { frozenColumnCount = value; Changed(true); } }
        public bool RowHeaderVisible { get => RowHeader.Visible; set => RowHeader.Visible = value; }

        public Cell Cells(int row, int column) => new Cell(this, Data, row, column, row, column);
        public Cell Cells(int row, int column, int row2, int column2) => new Cell(this, Data, row, column, row2, column2);

        internal BaseCellType TypeAt(int row, int column) => Data.Get(row, column, false)?.CellType ?? Columns.Find(column)?.CellType;
        internal CellData DataAt(int row, int column) => Data.Get(row, column, false);

        internal void Changed(bool layout, int row = 0, int column = 0, int row2 = -1, int column2 = -1)
        {
            Parent?.SheetChanged(this, layout, row, column, row2, column2);
        }

        /// <summary>Empties the cells of the block; with dataOnly the formatting stays.</summary>
        public void ClearRange(int row, int column, int rowCount, int columnCount, bool dataOnly)
        {
            for (int r = row; r < row + rowCount; r++)
                for (int c = column; c < column + columnCount; c++)
                {
                    if (!dataOnly) { Data.Set(r, c, null); continue; }
                    var d = Data.Get(r, c, false);
                    if (d != null) d.Value = null;
                }
            Changed(false, row, column, row + rowCount - 1, column + columnCount - 1);
        }

        /// <summary>Sorts the rows (byRows) or columns of the block by the keys in order.</summary>
        public bool SortRange(int row, int column, int rowCount, int columnCount, bool byRows, SortInfo[] sortInfo)
        {
            int n = byRows ? Math.Min(rowCount, RowCount - row) : Math.Min(columnCount, ColumnCount - column);
            int m = byRows ? Math.Min(columnCount, ColumnCount - column) : Math.Min(rowCount, RowCount - row);
            if (n <= 1 || m <= 0) return false;
            int first = byRows ? row : column, across = byRows ? column : row;
            Func<int, int, CellData> at = (line, k) => byRows ? Data.Get(line, k, false) : Data.Get(k, line, false);
            var lines = Enumerable.Range(first, n).Select(line => Enumerable.Range(across, m).Select(k => at(line, k)).ToArray()).ToList();
            Comparison<CellData[]> compare = (a, b) =>
            {
                foreach (var s in sortInfo)
                {
                    int k = s.Index - across;
                    if (k < 0 || k >= m) continue;
                    int c = CompareValues(a[k]?.Value, b[k]?.Value);
                    if (c != 0) return s.Ascending ? c : -c;
                }
                return 0;
            };
            var sorted = lines.Select((l, i) => new { l, i }).ToList();
            sorted.Sort((x, y) => { int c = compare(x.l, y.l); return c != 0 ? c : x.i.CompareTo(y.i); });
            for (int i = 0; i < n; i++)
                for (int k = 0; k < m; k++)
                {
                    if (byRows) Data.Set(first + i, across + k, sorted[i].l[k]);
                    else Data.Set(across + k, first + i, sorted[i].l[k]);
                }
            Changed(false, row, column, row + rowCount - 1, column + columnCount - 1);
            return true;
        }

        static int CompareValues(object a, object b)
        {
            if (a == null || a is DBNull) return b == null || b is DBNull ? 0 : -1;
            if (b == null || b is DBNull) return 1;
            double x, y;
            if (double.TryParse(Convert.ToString(a, CultureInfo.CurrentCulture), NumberStyles.Float, CultureInfo.CurrentCulture, out x) &&
                double.TryParse(Convert.ToString(b, CultureInfo.CurrentCulture), NumberStyles.Float, CultureInfo.CurrentCulture, out y))
                return x.CompareTo(y);
            if (a is DateTime da && b is DateTime db) return da.CompareTo(db);
            return string.Compare(Convert.ToString(a, CultureInfo.CurrentCulture), Convert.ToString(b, CultureInfo.CurrentCulture), StringComparison.CurrentCulture);
        }

        public void SetActiveCell(int row, int column)
        {
            ActiveRowIndex = row;
            ActiveColumnIndex = column;
            selection = null;
            Parent?.ShowActiveCell(this);
        }

        internal void SetActiveFromGrid(int row, int column) { ActiveRowIndex = row; ActiveColumnIndex = column; }
        internal void SetSelectionFromGrid(CellRange range) { selection = range; }

        /// <summary>The selected block; with none, the active cell.</summary>
        public CellRange GetSelection(int index) => selection ?? new CellRange(ActiveRowIndex, ActiveColumnIndex, 1, 1);

        /// <summary>Writes the clipboard's tab-separated text into the sheet from the active cell on, skipping locked cells.</summary>
        public void ClipboardPaste()
        {
            string text = Clipboard.GetText();
            if (string.IsNullOrEmpty(text)) return;
            var lines = text.Replace("\r\n", "\n").Split('\n').ToList();
            if (lines.Count > 1 && lines[lines.Count - 1] == "") lines.RemoveAt(lines.Count - 1);
            for (int i = 0; i < lines.Count; i++)
            {
                var parts = lines[i].Split('\t');
                for (int j = 0; j < parts.Length; j++)
                {
                    int r = ActiveRowIndex + i, c = ActiveColumnIndex + j;
                    if (r >= RowCount || c >= ColumnCount || (DataAt(r, c)?.Locked ?? false) || (Columns.Find(c)?.Locked ?? false)) continue;
                    Cells(r, c).Text = parts[j];
                }
            }
        }

        /// <summary>Back to an empty sheet with default settings.</summary>
        public void Reset()
        {
            Data.Clear(); Columns.Clear(); Rows.Clear(); ColumnHeader.Reset(); RowHeader.Reset();
            rowCount = columnCount = frozenColumnCount = 0;
            selection = null;
            ActiveRowIndex = ActiveColumnIndex = 0;
            Changed(true);
        }

        public void BeginInit() { }
        public void EndInit() { Changed(true); }
    }
}
