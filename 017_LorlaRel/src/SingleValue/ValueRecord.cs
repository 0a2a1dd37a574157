/*
 * Value type wrapping a single integer, with automatic field layout and an empty static
 * constructor.
 */
namespace SingleValue
{
	using System.Runtime.CompilerServices;
	using System.Runtime.InteropServices;
	using Elrevia.Delphi;
	using Elrevia.Vcl;
	
	[StructLayout(LayoutKind.Auto)]
	internal struct ValueRecord
	{
		static ValueRecord()
		{
		}

		public int Value;
	}
}
