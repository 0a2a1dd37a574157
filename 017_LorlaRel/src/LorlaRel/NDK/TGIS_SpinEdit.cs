using System;
using System.Globalization;
using System.Windows.Forms;

namespace LorlaRel.NDK
{
  /// <summary>
  ///   Numeric edit with up/down buttons (TGIS_UpDown, which steps Value by Increment between
  ///   MinVal and MaxVal). Text is the number with Precision decimals, dot-separated.
  /// </summary>
  [System.ComponentModel.ToolboxItem(false)]
  public class TGIS_SpinEdit : UserControl
  {
    private readonly TextBox edit = new TextBox();
    private readonly TGIS_UpDown upDown = new TGIS_UpDown();

    public TGIS_SpinEdit()
    {
      Increment = 1;
      MaxVal = 100;
      edit.Dock = DockStyle.Fill;
      upDown.Dock = DockStyle.Right;
      upDown.Width = 17;
      upDown.TabStop = false;
      Controls.Add(edit);
      Controls.Add(upDown);
      edit.TextChanged += delegate(object _sender, EventArgs _e) { OnTextChanged(_e); };
      Height = edit.Height;
    }

    /// <summary>Step of the up/down buttons (0: the buttons do nothing).</summary>
    public double Increment { get; set; }

    public double MinVal { get; set; }

    public double MaxVal { get; set; }

    public TGIS_SpinEditMode Mode { get; set; }

    /// <summary>Decimals shown when Value is set.</summary>
    public int Precision { get; set; }

    public override string Text
    {
      get { return edit.Text; }
      set { edit.Text = value; }
    }

    /// <summary>The number in Text (0 when Text holds none).</summary>
    public double Value
    {
      get
      {
        double v;
        return double.TryParse(edit.Text, NumberStyles.Float, CultureInfo.InvariantCulture, out v) ? v : 0;
      }
      set
      {
        edit.Text = Math.Round(value, Math.Max(0, Math.Min(Precision, 15))).ToString(CultureInfo.InvariantCulture);
      }
    }
  }
}
