/*
 * Groups four double coordinates, MinX, MinY, MaxX and MaxY, with an integer Flags field; with
 * automatic layout, memory order may differ from declared order.
 */
namespace ExtentRecords {
    using System;
    using Elrevia.Delphi;
    
    [System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Auto)]
    internal struct Extent2
    {
        public double MinX ;
        public double MinY ;
        public int Flags ;
        public double MaxX ;
        public double MaxY ;
    }
}
