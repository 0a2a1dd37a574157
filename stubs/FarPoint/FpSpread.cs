// Stand-in for FarPoint.Win.Spread.FpSpread (outside code that no registry serves): a Windows
// Forms grid built on DataGridView. It shows the active SheetView, writes what the user types
// back into the sheet through the cell types, and raises the grid events the forms handle.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.Linq;
using System.Windows.Forms;
using FarPoint.Win.Spread.CellType;
using FarPoint.Win.Spread.Model;

namespace FarPoint.Win.Spread
{
    public class FpSpread : UserControl, ISupportInitialize
    {
        readonly SpreadGrid grid;
        readonly FlowLayoutPanel tabBar;
        readonly InputMap inputMap = new InputMap();
        int activeIndex, prevRow = -1, prevColumn = -1;
        bool syncing, syncPending;
        ScrollBarPolicy hPolicy, vPolicy;

        public event EventHandler<ChangeEventArgs> Change;
        public event EventHandler<EditorNotifyEventArgs> ComboCloseUp;
        public event EventHandler<EditorNotifyEventArgs> ButtonClicked;
        public event EventHandler<CellClickEventArgs> CellClick;
        public event EventHandler<LeaveCellEventArgs> LeaveCell;

        public FpSpread()
        {
            Sheets = new SheetViewCollection(this);
            grid = new SpreadGrid(this)
            {
                Dock = DockStyle.Fill,
                AllowUserToAddRows = false,
                AllowUserToDeleteRows = false,
                AllowUserToResizeRows = false,
                EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2,
                EnableHeadersVisualStyles = false,
                ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing,
                RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing,
            };
            grid.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.True;
            grid.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
            tabBar = new FlowLayoutPanel { Dock = DockStyle.Bottom, Height = 26, Visible = false };
            Controls.Add(grid);
            Controls.Add(tabBar);

            grid.CellBeginEdit += (s, e) => { if (!Editable(e.RowIndex, e.ColumnIndex)) e.Cancel = true; };
            grid.CellValidating += OnCellValidating;
            grid.CellValueChanged += (s, e) => { if (!syncing && e.RowIndex >= 0 && e.ColumnIndex >= 0) FromGrid(e.RowIndex, e.ColumnIndex, grid[e.ColumnIndex, e.RowIndex].Value); };
            grid.CurrentCellDirtyStateChanged += OnDirtyStateChanged;
            grid.EditingControlShowing += OnEditingControlShowing;
            grid.CellContentClick += OnCellContentClick;
            grid.CellClick += (s, e) => { if (!syncing && e.RowIndex >= 0 && e.ColumnIndex >= 0) CellClick?.Invoke(this, new CellClickEventArgs(e.RowIndex, e.ColumnIndex)); };
            grid.CurrentCellChanged += OnCurrentCellChanged;
            grid.SelectionChanged += OnSelectionChanged;
            grid.KeyDown += (s, e) => OnKeyDown(e);
            grid.DataError += (s, e) => e.ThrowException = false;
            grid.CellPainting += OnCellPainting;
        }

        public SheetViewCollection Sheets { get; }

        public SheetView ActiveSheet
        {
            get => activeIndex < Sheets.Count ? Sheets[activeIndex] : null;
            set
            {
                int i = Sheets.IndexOf(value);
                if (i < 0 || i == activeIndex) return;
                activeIndex = i;
                ScheduleSync();
            }
        }

        public string About { get; set; } = "";
        /// <summary>
        /// Only stored; nothing in this stub reads it. In Spread, setting it to true makes editing
        /// replace the cell's existing text instead of adding to it.
        /// </summary>
        public bool EditModeReplace { get; set; }
        /// <summary>
        /// TextTipAppearance and RowSplitBoxPolicy are only stored; this stub shows no text tips
        /// and no row split box, while Spread draws both.
        /// </summary>
        public TipAppearance TextTipAppearance { get; set; } = new TipAppearance();
        public SplitBoxPolicy RowSplitBoxPolicy { get; set; }
        /// <summary>
        /// Always behaves like AsNeeded here. DataGridView shows a scroll bar only when the content
        /// overflows, whereas Spread keeps an Always bar visible.
        /// </summary>
        public ScrollBarPolicy HorizontalScrollBarPolicy { get => hPolicy; set { hPolicy = value; ApplyScrollBars(); } }
        public ScrollBarPolicy VerticalScrollBarPolicy { get => vPolicy; set { vPolicy = value; ApplyScrollBars(); } }

        /// <summary>
        /// The mode is ignored and one shared map comes back, so keys bound for one mode also fire
        /// in every other mode. Spread keeps a separate input map for each InputMapMode.
        /// </summary>
        public InputMap GetInputMap(InputMapMode mode) => inputMap;

        public void BeginInit() { }
        public void EndInit() { ScheduleSync(); }

        void ApplyScrollBars()
        {
            grid.ScrollBars = (hPolicy == ScrollBarPolicy.Never ? ScrollBars.None : ScrollBars.Horizontal)
                            | (vPolicy == ScrollBarPolicy.Never ? ScrollBars.None : ScrollBars.Vertical);
        }

        protected override void OnBackColorChanged(EventArgs e)
        {
            base.OnBackColorChanged(e);
            grid.BackgroundColor = BackColor;
        }

        protected override void OnHandleCreated(EventArgs e)
        {
            base.OnHandleCreated(e);
            SyncGrid();
        }

        // ---- sheet -> grid ----

        internal void ScheduleSync()
        {
            if (syncPending) return;
            syncPending = true;
            if (IsHandleCreated) BeginInvoke((MethodInvoker)SyncGrid);
        }

        internal void SheetChanged(SheetView sheet, bool layout, int row, int column, int row2, int column2)
        {
            if (sheet != ActiveSheet) return;
            if (layout || syncPending || !IsHandleCreated || grid.RowCount != sheet.RowCount || grid.ColumnCount != sheet.ColumnCount)
            {
                ScheduleSync();
                return;
            }
            for (int r = Math.Max(0, row); r <= Math.Min(row2, grid.RowCount - 1); r++)
                for (int c = Math.Max(0, column); c <= Math.Min(column2, grid.ColumnCount - 1); c++)
                    ShowCell(sheet, r, c);
        }

        internal void ShowActiveCell(SheetView sheet)
        {
            if (sheet != ActiveSheet || syncPending || !IsHandleCreated) return;
            MoveCurrentCell(sheet.ActiveRowIndex, sheet.ActiveColumnIndex);
        }

        void MoveCurrentCell(int row, int column)
        {
            if (row < 0 || column < 0 || row >= grid.RowCount || column >= grid.ColumnCount) return;
            bool was = syncing;
            syncing = true;
            try { grid.CurrentCell = grid[column, row]; prevRow = row; prevColumn = column; }
            finally { syncing = was; }
        }

        void SyncGrid()
        {
            syncPending = false;
            var s = ActiveSheet;
            syncing = true;
            try
            {
                ShowTabs();
                grid.Rows.Clear();
                grid.Columns.Clear();
                if (s == null) return;
                ApplyStyle(grid.DefaultCellStyle, s.DefaultStyle);
                ApplyStyle(grid.ColumnHeadersDefaultCellStyle, s.ColumnHeader.DefaultStyle);
                grid.ColumnHeadersVisible = s.ColumnHeader.Visible;
                grid.RowHeadersVisible = s.RowHeader.Visible;
                grid.RowHeadersWidth = Math.Max(4, s.RowHeader.Columns[0].Width);
                grid.ColumnHeadersHeight = Math.Max(4, s.ColumnHeader.Rows.HeightOf(0));
                bool rows = s.SelectionUnit == SelectionUnit.Row;
                grid.SelectionMode = rows ? DataGridViewSelectionMode.FullRowSelect : DataGridViewSelectionMode.CellSelect;
                grid.MultiSelect = s.SelectionPolicy != SelectionPolicy.Single && s.OperationMode != OperationMode.SingleSelect;
                for (int c = 0; c < s.ColumnCount; c++)
                {
                    var col = new DataGridViewTextBoxColumn
                    {
                        HeaderText = s.ColumnHeader.Cells(0, c).Text,
                        Width = Math.Max(2, s.Columns[c].Width),
                        SortMode = DataGridViewColumnSortMode.NotSortable,
                    };
                    grid.Columns.Add(col);
                    col.Frozen = c < s.FrozenColumnCount;
                }
                if (s.ColumnCount == 0) return;
                grid.RowCount = s.RowCount;
                for (int r = 0; r < s.RowCount; r++)
                {
                    var row = grid.Rows[r];
                    row.Height = Math.Max(2, s.Rows.HeightOf(r));
                    row.HeaderCell.Value = s.RowHeader.Cells(r, 0).Text;
                    for (int c = 0; c < s.ColumnCount; c++) ShowCell(s, r, c);
                }
                MoveCurrentCell(s.ActiveRowIndex, s.ActiveColumnIndex);
            }
            finally { syncing = false; }
        }

        static void ApplyStyle(DataGridViewCellStyle target, StyleInfo style)
        {
            if (!style.BackColor.IsEmpty) target.BackColor = style.BackColor;
            if (!style.ForeColor.IsEmpty) target.ForeColor = style.ForeColor;
            if (style.Font != null) target.Font = style.Font;
        }

        void ShowTabs()
        {
            tabBar.Controls.Clear();
            tabBar.Visible = Sheets.Count > 1;
            if (Sheets.Count <= 1) return;
            for (int i = 0; i < Sheets.Count; i++)
            {
                var sheet = Sheets[i];
                var tab = new RadioButton { Appearance = Appearance.Button, AutoSize = true, Text = sheet.SheetName, Checked = i == activeIndex };
                tab.CheckedChanged += (s, e) => { if (tab.Checked) ActiveSheet = sheet; };
                tabBar.Controls.Add(tab);
            }
        }

        /// <summary>Puts one sheet cell into the grid: its kind of editor, value, lock and look.</summary>
        void ShowCell(SheetView s, int r, int c)
        {
            var type = s.TypeAt(r, c);
            var d = s.DataAt(r, c);
            var cell = grid[c, r];
            var kind = type?.CreateGridCell() ?? new DataGridViewTextBoxCell();
            bool was = syncing;
            syncing = true;
            try
            {
                if (cell.GetType() != kind.GetType())
                {
                    grid.Rows[r].Cells[c] = kind;
                    cell = kind;
                }
                if (cell is DataGridViewComboBoxCell combo)
                {
                    var items = ((ComboBoxCellType)type).Items ?? new string[0];
                    combo.Items.Clear();
                    combo.Items.AddRange(items.Cast<object>().ToArray());
                }
                cell.Value = type != null ? type.ToGrid(d?.Value) : Convert.ToString(d?.Value, CultureInfo.CurrentCulture);
                cell.ReadOnly = !Editable(s, r, c);
                var col = s.Columns.Find(c);
                cell.Style.BackColor = d != null && !d.BackColor.IsEmpty ? d.BackColor : Color.Empty;
                var h = d != null && d.HorizontalAlignment != CellHorizontalAlignment.General ? d.HorizontalAlignment : col?.HorizontalAlignment ?? CellHorizontalAlignment.General;
                cell.Style.Alignment = Alignment(h, d?.VerticalAlignment ?? CellVerticalAlignment.General, type?.AlignsRight ?? false);
            }
            finally { syncing = was; }
        }

        static DataGridViewContentAlignment Alignment(CellHorizontalAlignment h, CellVerticalAlignment v, bool number)
        {
            int across = h == CellHorizontalAlignment.Center ? 2 : h == CellHorizontalAlignment.Right || (h == CellHorizontalAlignment.General && number) ? 4 : 1;
            int down = v == CellVerticalAlignment.Top ? 1 : v == CellVerticalAlignment.Bottom ? 256 : 16;
            return (DataGridViewContentAlignment)(across * down);
        }

        bool Editable(int r, int c) => ActiveSheet != null && Editable(ActiveSheet, r, c);

        static bool Editable(SheetView s, int r, int c)
        {
            var type = s.TypeAt(r, c);
            return !(s.DataAt(r, c)?.Locked ?? false) && !(s.Columns.Find(c)?.Locked ?? false) && !(type?.IsReadOnly ?? false) && !(type is ButtonCellType);
        }

        // ---- grid -> sheet ----

        void FromGrid(int r, int c, object gridValue)
        {
            var s = ActiveSheet;
            if (s == null || r >= s.RowCount || c >= s.ColumnCount) return;
            var type = s.TypeAt(r, c);
            var value = type != null ? type.FromGrid(gridValue) : Convert.ToString(gridValue, CultureInfo.CurrentCulture);
            if (Equals(value, s.Cells(r, c).Value)) return;
            s.Cells(r, c).Value = value;
            Change?.Invoke(this, new ChangeEventArgs(r, c));
        }

        void OnCellValidating(object sender, DataGridViewCellValidatingEventArgs e)
        {
            if (syncing || e.RowIndex < 0 || e.ColumnIndex < 0 || !grid.IsCurrentCellInEditMode) return;
            var type = ActiveSheet?.TypeAt(e.RowIndex, e.ColumnIndex);
            if (type != null && !type.Accepts(Convert.ToString(e.FormattedValue, CultureInfo.CurrentCulture)))
                e.Cancel = true;
        }

        void OnDirtyStateChanged(object sender, EventArgs e)
        {
            var cell = grid.CurrentCell;
            if (grid.IsCurrentCellDirty && (cell is DataGridViewCheckBoxCell || cell is DataGridViewComboBoxCell))
                grid.CommitEdit(DataGridViewDataErrorContexts.Commit);
        }

        void OnEditingControlShowing(object sender, DataGridViewEditingControlShowingEventArgs e)
        {
            if (e.Control is ComboBox box)
            {
                box.DropDownClosed -= OnComboClosed;
                box.DropDownClosed += OnComboClosed;
            }
        }

        void OnComboClosed(object sender, EventArgs e)
        {
            var cell = grid.CurrentCell;
            if (cell == null) return;
            var box = (ComboBox)sender;
            if (box.SelectedItem != null && !Equals(box.SelectedItem, cell.Value))
            {
                grid.CommitEdit(DataGridViewDataErrorContexts.Commit);
                if (!Equals(cell.Value, box.SelectedItem)) FromGrid(cell.RowIndex, cell.ColumnIndex, box.SelectedItem);
            }
            ComboCloseUp?.Invoke(this, new EditorNotifyEventArgs(cell.RowIndex, cell.ColumnIndex));
        }

        void OnCellContentClick(object sender, DataGridViewCellEventArgs e)
        {
            if (syncing || e.RowIndex < 0 || e.ColumnIndex < 0) return;
            var cell = grid[e.ColumnIndex, e.RowIndex];
            if (cell is DataGridViewCheckBoxCell)
            {
                if (cell.ReadOnly) return;
                grid.CommitEdit(DataGridViewDataErrorContexts.Commit);
                var s = ActiveSheet;
                bool shown = CheckBoxCellType.IsChecked(cell.EditedFormattedValue);
                if (CheckBoxCellType.IsChecked(s.Cells(e.RowIndex, e.ColumnIndex).Value) != shown)
                    FromGrid(e.RowIndex, e.ColumnIndex, shown);
            }
            else if (!(cell is DataGridViewButtonCell)) return;
            ButtonClicked?.Invoke(this, new EditorNotifyEventArgs(e.RowIndex, e.ColumnIndex));
        }

        void OnCurrentCellChanged(object sender, EventArgs e)
        {
            if (syncing || ActiveSheet == null) return;
            var at = grid.CurrentCellAddress;
            if (at.X < 0 || at.Y < 0) return;
            ActiveSheet.SetActiveFromGrid(at.Y, at.X);
            int oldRow = prevRow, oldColumn = prevColumn;
            prevRow = at.Y; prevColumn = at.X;
            // This is raised after the grid has already moved to the new cell, so a handler cannot
            // keep the old cell active. Spread raises LeaveCell before the active cell changes.
            if (oldRow >= 0 && (oldRow != at.Y || oldColumn != at.X))
                LeaveCell?.Invoke(this, new LeaveCellEventArgs(oldRow, oldColumn, at.Y, at.X));
        }

        void OnSelectionChanged(object sender, EventArgs e)
        {
            if (syncing || ActiveSheet == null) return;
            var cells = grid.SelectedCells.Cast<DataGridViewCell>().ToList();
            if (cells.Count == 0) { ActiveSheet.SetSelectionFromGrid(null); return; }
            int r0 = cells.Min(x => x.RowIndex), r1 = cells.Max(x => x.RowIndex);
            int c0 = cells.Min(x => x.ColumnIndex), c1 = cells.Max(x => x.ColumnIndex);
            ActiveSheet.SetSelectionFromGrid(new CellRange(r0, c0, r1 - r0 + 1, c1 - c0 + 1));
        }

        void OnCellPainting(object sender, DataGridViewCellPaintingEventArgs e)
        {
            if (e.RowIndex < 0 || e.ColumnIndex < 0 || ActiveSheet == null) return;
            var picture = (ActiveSheet.TypeAt(e.RowIndex, e.ColumnIndex) as ButtonCellType)?.Picture;
            if (picture == null) return;
            e.Paint(e.CellBounds, DataGridViewPaintParts.All);
            var b = e.CellBounds;
            e.Graphics.DrawImage(picture, b.X + (b.Width - picture.Width) / 2, b.Y + (b.Height - picture.Height) / 2, picture.Width, picture.Height);
            e.Handled = true;
        }

        /// <summary>A key bound in the input map does its action.</summary>
        internal bool DoMappedKey(Keys keyData)
        {
            SpreadActions action;
            if (!inputMap.TryGet(keyData, out action)) return false;
            if (action == SpreadActions.MoveToNextRow && grid.CurrentCell != null)
            {
                if (grid.IsCurrentCellInEditMode && !grid.EndEdit()) return true;
                int r = grid.CurrentCell.RowIndex + 1, c = grid.CurrentCell.ColumnIndex;
                if (r < grid.RowCount) grid.CurrentCell = grid[c, r];
            }
            return true;
        }

        sealed class SpreadGrid : DataGridView
        {
            readonly FpSpread owner;
            public SpreadGrid(FpSpread owner) { this.owner = owner; }

            protected override bool ProcessCmdKey(ref Message msg, Keys keyData) =>
                owner.DoMappedKey(keyData) || base.ProcessCmdKey(ref msg, keyData);
        }
    }
}
