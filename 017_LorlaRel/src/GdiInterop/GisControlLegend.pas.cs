/*
 * Declares an empty nested initializer class on the partial GdiNative type, plus two value types
 * with runtime-chosen field layout: a scale range with minimum, maximum and step count, and a pair
 * of points named Origin and Corner.
 */
using System.Drawing.Text;
using System.Drawing.Imaging;

namespace GdiInterop {
  internal sealed partial class GdiNative
     {
       private static partial class StaticInitializer
                                  {
                                  }
    }

}

namespace ScaleModel {

  [global::System.Runtime.InteropServices.StructLayout(global::System.Runtime.InteropServices.LayoutKind.Auto)]
  internal struct ScaleBounds
      { 
            public double Minimum;
            public double Maximum;
            public int Steps;

  }

}

namespace PointModel {

  [global::System.Runtime.InteropServices.StructLayout(global::System.Runtime.InteropServices.LayoutKind.Auto)]
  internal struct PointPair
      { 
            public Elrevia.Vcl.TPoint Origin;
            public Elrevia.Vcl.TPoint Corner;

  }


}
