/*
 * Groups a text label with its colour, separate red, green and blue bytes, and a shadow colour.
 */
using System.Runtime.InteropServices;
using Elrevia.Vcl;

namespace Interop.LabelRecords
{
  [StructLayout(LayoutKind.Auto)]
  internal struct ColorLabelRecord
  {
    public string Label;
    public TColor LabelColor;
    public byte Red;
    public byte Green;
    public byte Blue;
    public TColor ShadowColor;
  }
}
