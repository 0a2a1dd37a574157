namespace LorlaRel.NDK
{
  /// <summary>
  ///   Looks up the localized text of key _key: _value comes in with the current text and goes out
  ///   with the translation (or unchanged where there is none).
  /// </summary>
  public delegate void TGIS_GetLocalizedString(ref string _value, string _key);
}

namespace LorlaRel.NDK.Units
{
  public sealed partial class GisResource
  {
    /// <summary>
    ///   Sets the localized texts: each GIS_RS_ field is passed, under its own name, to _proc,
    ///   which may replace it (null leaves them as they are); then the subscribers of
    ///   LocalizedNotification are told.
    /// </summary>
    public static void GisLocalizedStrings(TGIS_GetLocalizedString _proc)
    {
      if (_proc != null)
      {
        foreach (System.Reflection.FieldInfo field in typeof(GisResource).GetFields(
                   System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.Static))
        {
          if (field.IsLiteral || field.IsInitOnly || field.FieldType != typeof(string) ||
              !field.Name.StartsWith("GIS_RS_", System.StringComparison.Ordinal))
            continue;
          string value = (string)field.GetValue(null);
          _proc(ref value, field.Name);
          field.SetValue(null, value);
        }
      }
      if (LocalizedNotification != null)
        LocalizedNotification.Update();
    }
  }
}
