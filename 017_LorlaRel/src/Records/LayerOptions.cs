/*
 * Groups the settings of one layer as plain fields, including whole and fractional scale and
 * offset values, and has an empty static constructor.
 */
using System;
using System.Drawing.Drawing2D;
using System.Drawing.Text;
using System.Drawing.Imaging;
using Elrevia.Delphi;

namespace Records
{
    using Exception = System.Exception;

    /// <summary>
    /// Auto layout lets the runtime reorder these fields in memory, so the declared order is not
    /// the stored order and the struct cannot be marshaled to unmanaged code.
    /// </summary>
    [System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Auto)]
    internal struct LayerOptions
    {
        public int Kind;

        public byte[] UinnsNh0Z;

        public bool IsVisible;

        public long Offset;

        public string Label;

        public bool IsReadOnly;

        public int Rank;

        public int Level;

        public int Order;

        public int Group;

        public int Mode;

        public double Scale;

        public double MinScale;

        public double MaxScale;

        public double OffsetX;

        public double OffsetY;

        static LayerOptions()
        {
        }
    }
}
