namespace IXNEBEX
{
    /// <summary>
    /// The units IXNEBEXGraphicsUnitType holds: the drawing units first, then the printer units,
    /// kept apart so PrinterDisplay never equals Display.
    /// </summary>
    public enum ixnebexGraphicsUnitEnum
    {
        Display,
        Document,
        Inch,
        Millimeter,
        Pixel,
        Point,
        World,
        PrinterDisplay,
        HundredthsOfAMillimeter,
        TenthsOfAMillimeter,
        ThousandthsOfAnInch
    }
}
