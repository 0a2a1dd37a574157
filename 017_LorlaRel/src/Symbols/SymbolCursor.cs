using System.Drawing;
using System.Runtime.InteropServices;
using LorlaRel.NDK;

namespace Symbols
{
	/// <summary>
	///   Drawing state of a symbol.
	/// </summary>
	[StructLayout(LayoutKind.Auto)]
	internal struct SymbolCursor
	{
		/// <summary>
		///   Mode.
		/// </summary>
		public int Mode;

		/// <summary>
		///   Bounds.
		/// </summary>
		public Rectangle Bounds;

		/// <summary>
		///   Symbol.
		/// </summary>
		public LorlaRel.NDK.TGIS_SymbolAbstract Symbol;

		/// <summary>
		///   Width.
		/// </summary>
		public int Width;

		/// <summary>
		///   Height.
		/// </summary>
		public int Height;

		/// <summary>
		///   Style.
		/// </summary>
		public int Style;

		/// <summary>
		///   Tag.
		/// </summary>
		public object Tag;

		/// <summary>
		///   Order.
		/// </summary>
		public int Order;

		/// <summary>
		///   Anchor point.
		/// </summary>
		public Elrevia.Vcl.TPoint Anchor;

		/// <summary>
		///   Rotation.
		/// </summary>
		public int Rotation;

		/// <summary>
		///   Scale.
		/// </summary>
		public double Scale;
	}
}
