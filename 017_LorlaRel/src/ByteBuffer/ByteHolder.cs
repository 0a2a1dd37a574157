/*
 * Wraps a single byte array in a value type with automatic field layout; the static constructor
 * does nothing.
 */
namespace ByteBuffer
{
	using System.Runtime.CompilerServices;
	using System.Runtime.InteropServices;
	using Elrevia.Delphi;
	
	[StructLayout(LayoutKind.Auto)]
	internal struct ByteHolder
	{
		static ByteHolder()
		{
		}

		public byte[] Data;
	}
}
