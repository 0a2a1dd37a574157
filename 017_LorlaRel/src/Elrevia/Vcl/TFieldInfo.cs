namespace Elrevia.Vcl {
  using System.ComponentModel.Design;
  using System.Runtime.InteropServices;

  /// <summary>
  ///   Contains some information about a TField.
  /// </summary>
  [StructLayout(LayoutKind.Auto)]
  public struct TFieldInfo {
    static TFieldInfo() {
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.DBCommon).TypeHandle);
    }

    /// <summary>
    ///   Name of database this field belongs to, if any.
    /// </summary>
    public string DatabaseName;

    /// <summary>
    ///   Name of table this field belongs to.
    /// </summary>
    public string TableName;

    /// <summary>
    ///   Original name in table.
    /// </summary>
    public string OriginalFieldName;

  } //*** TFieldInfo

} //*** Elrevia.Vcl namespace
