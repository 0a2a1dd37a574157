/*
 * Models a coordinate system as a code plus a display description. Equality, the == and !=
 * operators and the hash code all depend only on the code, so two instances with the same code but
 * different descriptions count as equal. ToString shows the description.
 */
namespace RallaRia.RaldaLin.GIS.Spatial.Geometry
{
  public class CoordinateSystem
  {
    #region Fields...
    private string _description;
    private string _code;
    #endregion
    #region Constructors...
    public CoordinateSystem(string code, string description)
    {
      _code = code;
      _description = description;
    }
    #endregion
    #region Properties...
    public string Description
    {
      get { return _description; }
    }
		public string Code
    {
      get { return _code; }
    }
		#endregion
		#region Methods...
		public override string ToString()
		{
      return _description;
		}
    public override int GetHashCode()
    {
      // A null code makes this call throw.
      return _code.GetHashCode();
    }
    public static bool operator == (CoordinateSystem cs1, CoordinateSystem cs2)
    {
      // This also covers two null operands, which compare as equal.
      if (object.ReferenceEquals(cs1, cs2)) { return true; }
      if (object.ReferenceEquals(cs1, null)) { return false; }
      if (object.ReferenceEquals(cs2, null)) { return false; }
      
      // String == is ordinal and case-sensitive, so codes "ab" and "AB" differ.
      return cs1.Code == cs2.Code;
    }
    public static bool operator != (CoordinateSystem cs1, CoordinateSystem cs2)
    {
      return !(cs1 == cs2);
    }

    public override bool Equals(object obj)
    {
      if (!(obj is CoordinateSystem)) { return false; }

      CoordinateSystem cs = obj as CoordinateSystem;

      if (object.ReferenceEquals(cs, null)) { return false; }

      // As with ==, only the codes are compared; descriptions are ignored.
      return cs.Code == this.Code;
    }
    #endregion 
  }
}
