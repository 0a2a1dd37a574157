/*
 * Value type that pairs a GIS shape with a name; LayoutKind.Auto lets the runtime choose the field
 * order.
 */
using System.Windows.Forms;
using System.Runtime.InteropServices;
using System.Security.Permissions;
using System.Security;
using Elrevia.Delphi;
using Elrevia.Delphi.Units;
using Elrevia.Vcl;
using Elrevia.Vcl.Units;
using Elrevia.Vcl.Design;
using LorlaRel.NDK.Units;

namespace ShapeRecords6 {
   [StructLayout(LayoutKind.Auto)]
   internal struct ShapeRecord
   {
      public LorlaRel.NDK.TGIS_Shape Shape;
      public string Name;
	}
}
