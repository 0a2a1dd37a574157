namespace LorlaRel.NDK {

public partial struct TGIS_Line
 {
    // The topology code names the two ends A and B; they are Start and End.
    internal TGIS_Point A { get { return Start; } set { Start = value; } }
    internal TGIS_Point B { get { return End; } set { End = value; } }
 }

}
