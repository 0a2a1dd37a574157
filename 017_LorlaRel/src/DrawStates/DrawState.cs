/*
 * Groups the values of one drawing step: a TGIS_GDI canvas, several TPoint positions, integer
 * sizes, an angle, a mode, a color and a sample array.
 */
using System.Runtime.InteropServices;
using Elrevia.Vcl;
using LorlaRel.NDK;

namespace DrawStates {
	[StructLayout(LayoutKind.Auto)]
	internal struct DrawState {
		public double Left;
		/// <summary>
		/// Arrays are reference types, so copies of this struct share one Samples array.
		/// </summary>
		public double[] Samples;
		public double Right;
		public int    Depth;
		public TPoint Start;
		public int    Width;
		public TPoint End;
		public TPoint Center;
		public TGIS_GDI   Canvas;
		public TPoint Corner;
		public TPoint Tail;
		public int    Height;
		public double Angle;
		public int    Mode;
		public int    Color;

		static DrawState(){
		}
	}
}
