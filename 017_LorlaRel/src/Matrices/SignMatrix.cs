/*
 * Holds one static 2×2 sbyte table, filled once in the static constructor as rows {2, -1} and {1,
 * 0} after the ADODB unit's static initialization is forced.
 */
namespace Matrices
{
    [global::System.Runtime.InteropServices.StructLayout(global::System.Runtime.InteropServices.LayoutKind.Sequential, Pack = 1, Size = 1)]
    internal struct SignMatrix
    {
        internal static readonly sbyte[,] Matrix;

        static SignMatrix()
        {
            global::System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(global::Elrevia.Vcl.Units.ADODB).TypeHandle);
            sbyte[,] local = new sbyte[2, 2];
            local[0, 0] = 2;
            local[0, 1] = -1;
            local[1, 0] = 1;
            local[1, 1] = 0;
            Matrix = local;
        }
    }
}
