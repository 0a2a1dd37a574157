namespace aj
{
	/// <summary>
	/// The shape whose params TGIS_Shape's highlight styles (ApplyDefaultStyle, ApplyInverseStyle) set.
	/// </summary>
	internal struct ShapeStyleHolder
	{
		public LorlaRel.NDK.TGIS_Shape Target;
	}
}

namespace bg
{
	/// <summary>
	/// Catmull-Rom spline of TGIS_Shape (ComputeSplineCoefficients, EvaluateSpline): the control
	/// points and the doubled coefficients of the current segment.
	/// </summary>
	internal struct CubicSplineState
	{
		public LorlaRel.NDK.TGIS_Point[] ControlPoints;
		public LorlaRel.NDK.TGIS_Point CoefA;
		public LorlaRel.NDK.TGIS_Point CoefB;
		public LorlaRel.NDK.TGIS_Point CoefC;
		public LorlaRel.NDK.TGIS_Point CoefD;
	}
}
