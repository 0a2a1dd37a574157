/*
 * Value type pairing an integer id with a TPoint position.
 */
namespace PointData
{
	using System.Runtime.CompilerServices;
	using System.Runtime.InteropServices;
	using Elrevia.Delphi;
	using LorlaRel.NDK;
	
	[StructLayout(LayoutKind.Auto)]
	internal struct PointRecord
	{
		static PointRecord()
		{
		}

		public int Id;

		public Elrevia.Vcl.TPoint Point;
	}
}
