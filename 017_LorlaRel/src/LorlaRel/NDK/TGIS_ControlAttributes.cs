using System.Drawing;
using System.Windows.Forms;

namespace LorlaRel.NDK.Units
{
  /// <summary>The unit of the attribute control; its callers run its class constructor, which has nothing to set up.</summary>
  public sealed class GisControlAttributes
  {
  }
}

namespace LorlaRel.NDK
{
  /// <summary>
  ///   Grid of the attribute control: a DataGrid whose table style holds the read-only identifier
  ///   column (TGIS_DataGridROnlyColumn) and the editable value column (TGIS_DataGridEditColumn).
  /// </summary>
  [System.ComponentModel.ToolboxItem(false)]
  [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisControlAttributes")]
  public class TGIS_StringGrid : DataGrid
  {
  }

  /// <summary>
  ///   Attribute control: holds the TGIS_StringGrid whose columns ask it to draw their cells
  ///   (DrawCell) and to take an edited value (SetEditText).
  /// </summary>
  [System.ComponentModel.ToolboxItem(false)]
  [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisControlAttributes")]
  public class TGIS_ControlAttributes : UserControl
  {
    static TGIS_ControlAttributes()
    {
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisControlAttributes).TypeHandle);
    }

    private readonly TGIS_StringGrid grid;

    public TGIS_ControlAttributes()
    {
      grid = new TGIS_StringGrid();
      grid.Dock = DockStyle.Fill;
      Controls.Add(grid);
    }

    /// <summary>The grid that shows the attributes.</summary>
    public TGIS_StringGrid Grid
    {
      get { return grid; }
    }

    /// <summary>Text of column _col in row _row of the bound list ("" where there is none).</summary>
    private static string cellText(CurrencyManager _dataSource, int _row, int _col)
    {
      if (_dataSource == null || _row < 0 || _row >= _dataSource.Count)
        return "";
      object item = _dataSource.List[_row];
      object value = null;
      System.ComponentModel.PropertyDescriptorCollection props = _dataSource.GetItemProperties();
      if (_col >= 0 && _col < props.Count)
        value = props[_col].GetValue(item);
      return (value == null || value is System.DBNull) ? "" : value.ToString();
    }

    /// <summary>
    ///   Draws cell (_row, _col): background, then the text; _editable marks a value that can be
    ///   edited and whose editor is not open, framed so it shows apart from read-only cells.
    /// </summary>
    public void DrawCell(Graphics _g, Rectangle _bounds, CurrencyManager _dataSource, int _row,
                         int _col, Brush _backBrush, Brush _foreBrush, bool _alToRight, bool _editable)
    {
      _g.FillRectangle(_backBrush, _bounds);
      using (StringFormat format = new StringFormat())
      {
        format.LineAlignment = StringAlignment.Center;
        format.Alignment = _alToRight ? StringAlignment.Far : StringAlignment.Near;
        format.Trimming = StringTrimming.EllipsisCharacter;
        format.FormatFlags = StringFormatFlags.NoWrap;
        _g.DrawString(cellText(_dataSource, _row, _col), Font, _foreBrush, _bounds, format);
      }
      if (_editable)
      {
        using (Pen pen = new Pen(SystemColors.ControlDark))
          _g.DrawRectangle(pen, _bounds.X, _bounds.Y, _bounds.Width - 1, _bounds.Height - 1);
      }
    }

    /// <summary>Takes the edited text of cell (_row, _col) into the bound list: the row's edit ends.</summary>
    public void SetEditText(CurrencyManager _dataSource, int _col, int _row)
    {
      if (_dataSource == null || _row < 0 || _row >= _dataSource.Count)
        return;
      if (_dataSource.Position == _row)
        _dataSource.EndCurrentEdit();
      grid.Invalidate();
    }
  }
}
