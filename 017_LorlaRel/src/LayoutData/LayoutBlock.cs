/*
 * Declares a value type with explicit layout, packing 1 and a fixed size of 13 bytes, though it
 * declares no fields and its static constructor is empty.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Text;
using System.Drawing.Imaging;
using Elrevia.Delphi;

namespace LayoutData
{
    using Exception = System.Exception;

    [System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Explicit, Pack = 1, Size = 13)]
    internal struct LayoutBlock
    {
        static LayoutBlock()
        {
        }
    }
}
