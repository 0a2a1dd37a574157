/*
 * Builds a sixteen-entry ushort table once, in the static constructor, and shares it through the
 * static Values array. The struct itself has no instance fields.
 */
using System.Runtime.InteropServices ; 
namespace Cryptography.Permutation
{
	[System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack = 1, Size = 1)]

	internal struct PermutationTable
	{
		internal static readonly ushort[] Values;
		static PermutationTable()
		{
			ushort[] table = new ushort[16];
			table[0] = 1;
			table[1] = 16;
			table[2] = 11;
			table[3] = 6;
			table[4] = 13;
			table[5] = 4;
			table[6] = 14;
			table[7] = 5;
			table[8] = 12;
			table[9] = 3;
			table[10] = 15;
			table[11] = 2;
			table[12] = 9;
			table[13] = 8;
			table[14] = 7;
			table[15] = 10;
			// Values is assigned only after every slot is filled.
			PermutationTable.Values = table;
		}
	}
}
