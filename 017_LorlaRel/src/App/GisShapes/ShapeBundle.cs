using System.Windows.Forms;
using System.Runtime.InteropServices;
using LorlaRel.NDK;
using Elrevia.Vcl;

namespace App.GisShapes
{
  /// <summary>
  /// Bundle of a shape with its arc, related items and metadata
  /// </summary>
  [StructLayout(LayoutKind.Auto)]
  internal struct ShapeBundle
  {
	 /// <summary>
	 /// Shape
	 /// </summary>
	 public TGIS_Shape Shape;
	 /// <summary>
	 /// Arc shape
	 /// </summary>
	 public TGIS_ShapeArc ShapeArc;
	 /// <summary>
	 /// Related items
	 /// </summary>
	 public TObjectList Items;
	 /// <summary>
	 /// Shape metadata
	 /// </summary>
	 public ShapeMetadata Metadata;
  }
}
