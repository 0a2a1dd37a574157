/*
 * Groups three boolean arrays in one struct; each array is separate and is null until assigned.
 */
#pragma warning disable 1574,1584,1591

using System;
using System.Runtime.InteropServices;
using Elrevia.Delphi;

namespace FlagTables
{
    [StructLayout(LayoutKind.Auto )]
    internal struct ColorMaskTable
    {
        public bool[] Flags;
        public bool[] UinnsNh0Z;
        public bool[] RowFlags;
    }
}
