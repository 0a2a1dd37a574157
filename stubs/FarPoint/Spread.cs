// Stand-in for FarPoint.Win.Spread (outside code that no registry serves): the small types,
// enums and event arguments of the grid that the program's forms and modules use.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace FarPoint.Win.Spread
{
    public enum ScrollBarPolicy { AsNeeded, Never, Always }
    public enum SplitBoxPolicy { AsNeeded, Never, Always }
    public enum CellHorizontalAlignment { General, Left, Center, Right }
    public enum CellVerticalAlignment { General, Top, Center, Bottom }
    public enum OperationMode { Normal, SingleSelect }
    public enum InputMapMode { WhenFocused }
    public enum SpreadActions { MoveToNextRow }
    public enum GridLines { None, Horizontal, Vertical, Both }

    /// <summary>Look of the text tips; kept for the designers.</summary>
    public class TipAppearance
    {
        public Color BackColor { get; set; } = SystemColors.Info;
        public Color ForeColor { get; set; } = SystemColors.InfoText;
        public Font Font { get; set; }
    }

    /// <summary>Default look of a sheet or header; empty colours and a null font keep the grid's own.</summary>
    public class StyleInfo
    {
        public Color BackColor { get; set; }
        public Color ForeColor { get; set; }
        public Font Font { get; set; }
    }

    public class Keystroke
    {
        public Keystroke(Keys keyCode, Keys modifiers) { KeyData = keyCode | modifiers; }
        internal Keys KeyData { get; }
    }

    /// <summary>Keys bound to grid actions; a bound key does its action instead of the default one.</summary>
    public class InputMap
    {
        readonly Dictionary<Keys, SpreadActions> map = new Dictionary<Keys, SpreadActions>();
        public void Put(Keystroke keystroke, SpreadActions action) { map[keystroke.KeyData] = action; }
        internal bool TryGet(Keys keyData, out SpreadActions action) => map.TryGetValue(keyData, out action);
    }

    public class SortInfo
    {
        public SortInfo(int index, bool ascending) { Index = index; Ascending = ascending; }
        public int Index { get; }
        public bool Ascending { get; }
    }

    public class CellRange
    {
        public CellRange(int row, int column, int rowCount, int columnCount)
        {
            Row = row; Column = column; RowCount = rowCount; ColumnCount = columnCount;
        }
        public int Row { get; }
        public int Column { get; }
        public int RowCount { get; }
        public int ColumnCount { get; }
    }

    /// <summary>A named set of sheet colours; the program builds one and applies none.</summary>
    public class SheetSkin
    {
        public SheetSkin(string name, Color background, Color cellBackColor, Color cellForeColor, Color gridLineColor,
                         GridLines gridLines, Color headerBackColor, Color headerForeColor, Color selectionBackColor,
                         Color selectionForeColor, Color scrollBarColor, Color sheetTabColor, bool headerGradient,
                         bool flatHeaders, bool flatColumnFooter, bool flatCorner, bool showColumnHeader)
        {
            // Only the name is kept; the colours, grid lines and header flags are dropped, while
            // the FarPoint SheetSkin keeps them so that they can be applied to a sheet.
            Name = name;
        }
        public string Name { get; }
    }

    public class ChangeEventArgs : EventArgs
    {
        public ChangeEventArgs(int row, int column) { Row = row; Column = column; }
        public int Row { get; }
        public int Column { get; }
    }

    public class EditorNotifyEventArgs : EventArgs
    {
        public EditorNotifyEventArgs(int row, int column) { Row = row; Column = column; }
        public int Row { get; }
        public int Column { get; }
    }

    public class CellClickEventArgs : EventArgs
    {
        public CellClickEventArgs(int row, int column) { Row = row; Column = column; }
        public int Row { get; }
        public int Column { get; }
    }

    public class LeaveCellEventArgs : EventArgs
    {
        public LeaveCellEventArgs(int row, int column, int newRow, int newColumn)
        {
            Row = row; Column = column; NewRow = newRow; NewColumn = newColumn;
        }
        public int Row { get; }
        public int Column { get; }
        public int NewRow { get; }
        public int NewColumn { get; }
    }

    public class SheetViewCollection
    {
        readonly FpSpread owner;
        readonly List<SheetView> list = new List<SheetView>();
        internal SheetViewCollection(FpSpread owner) { this.owner = owner; }

        public SheetView this[int index] => list[index];
        public int Count => list.Count;

        public int Add(SheetView sheet)
        {
            sheet.Parent = owner;
            list.Add(sheet);
            owner.ScheduleSync();
            return list.Count - 1;
        }

        public void AddRange(SheetView[] sheets)
        {
            foreach (var s in sheets) Add(s);
        }

        internal int IndexOf(SheetView sheet) => list.IndexOf(sheet);
    }
}

namespace FarPoint.Win.Spread.Model
{
    public enum SelectionPolicy { Single, Range, MultiRange }
    public enum SelectionUnit { Cell, Row, Column }
}
