/*
 * Exposes a static two-element ushort table, Bits, which is filled only after the Graphics class
 * initializer has been forced to run.
 */
namespace GraphicsTables
{
    using Elrevia.Delphi.Units;
    using Elrevia.Vcl.Units;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// The struct holds no instance data; its size is pinned at one byte.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Size = 1, Pack = 1)]
    internal struct BitTable {
        internal static readonly ushort[] Bits;

        static BitTable() {
            RuntimeHelpers.RunClassConstructor(typeof(Graphics).TypeHandle);
            ushort[] bits = new ushort[2];
            bits[0] = 1;
            bits[1] = 0;
            Bits = bits;
        }
    }
}
