/*
 * Holds a two-entry table of relationship values, filled once by the static constructor.
 */
using Elrevia.Vcl;
using Elrevia.Vcl.Units;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace VariantRelations
{
	[StructLayout(LayoutKind.Sequential, Pack = 1, Size = 1)]
	internal struct VariantRelationTable
	{
		internal static readonly TVariantRelationship[] Relationships;

		static VariantRelationTable()
		{
			// The Variants class constructor runs before the table is built.
			RuntimeHelpers.RunClassConstructor(typeof(Variants).TypeHandle);
			// Index 0 holds vrNotEqual and index 1 holds vrEqual.
			TVariantRelationship[] relationships = new TVariantRelationship[]
			{
				TVariantRelationship.vrNotEqual,
				TVariantRelationship.vrEqual
			};
			VariantRelationTable.Relationships = relationships;
		}
	}
}
