// Stand-in for the Delphi DB VCL: the Db unit's TLookupList and the TEditMask attribute
// (Elrevia.Vcl), written from their callers in TField and TSQLTimeStampField.
using System;
using System.Collections.Generic;

namespace Elrevia.Vcl
{
  /// <summary>
  /// The cached key/result pairs of a lookup field, held as TLookupListEntry items; a key may be a
  /// variant array (several key fields).
  /// </summary>
  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Db")]
  public class TLookupList : Elrevia.Delphi.TObject
  {
    internal readonly List<TLookupListEntry> FList = new List<TLookupListEntry>();

    public void Add([Variant] object AKey, [Variant] object AValue)
    {
      FList.Add(new TLookupListEntry(AKey, AValue));
    }

    public void Clear() { FList.Clear(); }

    /// <summary>The result stored for AKey, or Null when there is none.</summary>
    [return: Variant]
    public object ValueOfKey([Variant] object AKey)
    {
      if (AKey == null || AKey is DBNull) return Elrevia.Vcl.Units.Variants.Null();
      foreach (TLookupListEntry P in FList)
        if (SameKey(P.Key, AKey)) return P.Value;
      return Elrevia.Vcl.Units.Variants.Null();
    }

    internal static bool SameKey(object A, object B)
    {
      Array AA = A as Array, BA = B as Array;
      if (AA != null || BA != null)
      {
        if (AA == null || BA == null || AA.Length != BA.Length) return false;
        for (int I = 0; I < AA.Length; I++)
          if (!SameKey(AA.GetValue(I), BA.GetValue(I))) return false;
        return true;
      }
      if (Equals(A, B)) return true;
      if (A is IConvertible && B is IConvertible && !(A is string) && !(B is string))
        try { return Convert.ToDouble(A) == Convert.ToDouble(B); } catch (Exception) { return false; }
      return false;
    }
  }

  /// <summary>Marks a string that holds an edit mask.</summary>
  [AttributeUsage(AttributeTargets.All)]
  public sealed class TEditMaskAttribute : Attribute
  {
  }
}
