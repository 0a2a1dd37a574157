/*
 * Groups three bool arrays in one struct; copying it shares the arrays, not their contents.
 */
using System.Runtime.InteropServices;

namespace FlagArrays
{
	[StructLayout(LayoutKind.Auto)]
	internal struct FlagArrayHolder
	{
		public bool[] FirstFlags;

		public bool[] SecondFlags;

		public bool[] ThirdFlags;

		static FlagArrayHolder()
		{
		}
	}
}
