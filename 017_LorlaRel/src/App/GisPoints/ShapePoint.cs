using System;
using System.Drawing;
using System.Windows.Forms;
using System.Runtime.InteropServices;
using LorlaRel.NDK;
using Elrevia.Vcl;
using App.GisShapes;

namespace App.GisPoints
{
  /// <summary>
  /// Point with its index
  /// </summary>
  [StructLayout(LayoutKind.Auto)]
  internal struct ShapePoint
  {
	 /// <summary>
	 /// Index
	 /// </summary>
	 public int Index;
	 /// <summary>
	 /// Location
	 /// </summary>
	 public TPoint Location;
  }
}
