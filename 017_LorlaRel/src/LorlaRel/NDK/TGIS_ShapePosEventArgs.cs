/*
 * Carries a shape, a label position value, a point and a rectangle to event handlers, all set once
 * by the constructor. Point is the only property with a setter, so a handler can replace it and
 * the code that raised the event can read the new value back from the same object. The static
 * constructor forces the GisLayerVector unit's initializer to run first. The nested factory serves
 * as a class reference whose Create builds an instance from the same four values.
 */
namespace LorlaRel.NDK
{
	[Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisLayerVector")]
	public class TGIS_ShapePosEventArgs : System.EventArgs
	{
		internal TGIS_Shape FShape;
		internal TGIS_LabelPositions labelPositions;
		internal System.Drawing.Point point;
		internal System.Drawing.Rectangle rect;

		public  TGIS_ShapePosEventArgs([System.Runtime.InteropServices.In] TGIS_Shape _shape, [System.Runtime.InteropServices.In] TGIS_LabelPositions _pos, [System.Runtime.InteropServices.In] System.Drawing.Point _pt, [System.Runtime.InteropServices.In] System.Drawing.Rectangle _rct)
		{
			this.FShape = _shape;
			this.labelPositions = _pos;
			this.point = _pt;
			this.rect = _rct;
		}

		/// <summary>
		/// Runs the GisLayerVector unit's class constructor so its unit-level state is ready before
		/// the first instance is made or a static member is touched.
		/// </summary>
		static TGIS_ShapePosEventArgs()
		{
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisLayerVector).TypeHandle) ;
		}

		[System.ComponentModel.Browsable(false)]
		public TGIS_Shape Shape
		{
			get
			{
				TGIS_Shape result = this.FShape;
				return result;
			}
		}

		[System.ComponentModel.Browsable(false)]
		public TGIS_LabelPositions Pos
		{
			get
			{
				TGIS_LabelPositions result = this.labelPositions;
				return result;
			}
		}

		[System.ComponentModel.Browsable(false)]
		public System.Drawing.Point Point
		{
			get
			{
				System.Drawing.Point result = this.point;
				return result;
			}

			// A handler may overwrite the point, and the changed value stays in this instance for
			// the raiser to read after the handlers return.
			set
			{
				this.point = value;
			}
		}

		[System.ComponentModel.Browsable(false)]
		public System.Drawing.Rectangle Rect
		{
			get
			{
				System.Drawing.Rectangle result = this.rect;
				return result;
			}
		}

		[System.CLSCompliant(false)]
		[System.Runtime.InteropServices.ComVisible(false)]
		public class  ShapePosEventArgsFactory : Elrevia.Delphi.ClassRef
		{
			public static TGIS_ShapePosEventArgs.ShapePosEventArgsFactory Instance;

			public ShapePosEventArgsFactory()
			{
				this.FInstanceTypeHandle = typeof(global::LorlaRel.NDK.TGIS_ShapePosEventArgs).TypeHandle;
			}

			/// <summary>
			/// Builds the single shared Instance first and then runs the outer class's static
			/// constructor, so the unit initializer has also run before the factory is used.
			/// </summary>
			static ShapePosEventArgsFactory()
			{
				TGIS_ShapePosEventArgs.ShapePosEventArgsFactory.Instance = new TGIS_ShapePosEventArgs.ShapePosEventArgsFactory();
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(global::LorlaRel.NDK.TGIS_ShapePosEventArgs).TypeHandle) ;
			}

			/// <summary>
			/// Returns the new args typed as object, so callers must cast the result.
			/// </summary>
			public virtual object Create([System.Runtime.InteropServices.In] TGIS_Shape _shape, [System.Runtime.InteropServices.In] TGIS_LabelPositions _pos, [System.Runtime.InteropServices.In] System.Drawing.Point _pt, [System.Runtime.InteropServices.In] System.Drawing.Rectangle _rct)
			{
				object result = new TGIS_ShapePosEventArgs(_shape, _pos, _pt, _rct);
				return result;
			}
		}
	}
}
