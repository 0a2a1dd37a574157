/*
 * Holds one member of the program's own unit enumeration, built from a member directly, from a
 * GDI+ GraphicsUnit or from a printing PrinterUnit. The GraphicsUnit constructor maps each member
 * to the enumeration member of the same name. The PrinterUnit constructor maps onto separate
 * members, so PrinterUnit.Display becomes PrinterDisplay and stays distinct from the screen
 * Display. The static From methods only call the matching constructor, and Value reads or replaces
 * the stored member afterwards.
 */
using System.Drawing;
using System.Drawing.Printing;
using System.Windows.Forms;

namespace IXNEBEX
{
    public struct IXNEBEXGraphicsUnitType
    {
        private ixnebexGraphicsUnitEnum graphicsUnitEnum;

        public IXNEBEXGraphicsUnitType(ixnebexGraphicsUnitEnum graphicsUnitEnum)
        {
            this.graphicsUnitEnum = graphicsUnitEnum;
        }

        public IXNEBEXGraphicsUnitType(GraphicsUnit gu)
        {
            // A struct constructor must assign every field before it returns, and this default is
            // also what any GraphicsUnit value outside the cases below, such as an out-of-range
            // cast integer, ends up as.
            graphicsUnitEnum = ixnebexGraphicsUnitEnum.Display; // Default to avoid warning.

            switch (gu)
            {
                case GraphicsUnit.Display:
                    graphicsUnitEnum = ixnebexGraphicsUnitEnum.Display;
                    break;
                case GraphicsUnit.Document:
                    graphicsUnitEnum = ixnebexGraphicsUnitEnum.Document;
                    break;
                case GraphicsUnit.Inch:
                    graphicsUnitEnum = ixnebexGraphicsUnitEnum.Inch;
                    break;
                case GraphicsUnit.Millimeter:
                    graphicsUnitEnum = ixnebexGraphicsUnitEnum.Millimeter;
                    break;
                case GraphicsUnit.Pixel:
                    graphicsUnitEnum = ixnebexGraphicsUnitEnum.Pixel;
                    break;
                case GraphicsUnit.Point:
                    graphicsUnitEnum = ixnebexGraphicsUnitEnum.Point;
                    break;
                case GraphicsUnit.World:
                    graphicsUnitEnum = ixnebexGraphicsUnitEnum.World;
                    break;
            }
        }

        public IXNEBEXGraphicsUnitType(PrinterUnit pu)
        {
            // As above, any PrinterUnit value matching no case leaves the result at
            // PrinterDisplay.
            graphicsUnitEnum = ixnebexGraphicsUnitEnum.PrinterDisplay; // Default to avoid warning.

            switch (pu)
            {
                case PrinterUnit.Display:
                    graphicsUnitEnum = ixnebexGraphicsUnitEnum.PrinterDisplay;
                    break;
                case PrinterUnit.HundredthsOfAMillimeter:
                    graphicsUnitEnum = ixnebexGraphicsUnitEnum.HundredthsOfAMillimeter;
                    break;
                case PrinterUnit.TenthsOfAMillimeter:
                    graphicsUnitEnum = ixnebexGraphicsUnitEnum.TenthsOfAMillimeter;
                    break;
                case PrinterUnit.ThousandthsOfAnInch:
                    graphicsUnitEnum = ixnebexGraphicsUnitEnum.ThousandthsOfAnInch;
                    break;
            }
        }

        /// <summary>
        /// Because this is a struct, the setter changes only the copy it is called on, not copies
        /// already handed out.
        /// </summary>
        public ixnebexGraphicsUnitEnum Value
        {
            get { return graphicsUnitEnum; }
            set { graphicsUnitEnum = value; }
        }

        public static IXNEBEXGraphicsUnitType FromGraphicsUnit(GraphicsUnit gu)
        {
            return new IXNEBEXGraphicsUnitType(gu);
        }

        public static IXNEBEXGraphicsUnitType FromPrinterUnit(PrinterUnit pu)
        {
            return new IXNEBEXGraphicsUnitType(pu);
        }
    }
}
