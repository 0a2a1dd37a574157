/*
 * Builds a static table of nine index values, 0 through 8, after first making sure the Graphics
 * unit has been initialized.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace PenStyleTables
{
    [StructLayout(LayoutKind.Sequential, Pack = 1, Size = 1)]
    internal struct IndexTable
    {
        internal static readonly ushort[] Indices;

        static IndexTable()
        {
            // The Graphics unit's class constructor runs before the table is filled.
            RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Graphics).TypeHandle);
            ushort[] values = new ushort[9];
            values[0] = 0;
            values[1] = 1;
            values[2] = 2;
            values[3] = 3;
            values[4] = 4;
            values[5] = 5;
            values[6] = 6;
            values[7] = 7;
            values[8] = 8;
            // The field is assigned only once every slot is set.
            Indices = values;
        }
    }
}
