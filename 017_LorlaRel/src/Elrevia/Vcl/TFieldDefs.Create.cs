namespace Elrevia.Vcl {
  using System;

  public partial class TFieldDefs {
    /// <summary>
    ///   The field definitions of a data set (AOwner), or the child definitions of a field
    ///   definition (AOwner a TFieldDef, whose data set they share).
    /// </summary>
    public TFieldDefs(MarshalByRefObject AOwner)
      : base(AOwner is TFieldDef ? ((TFieldDefs)((TFieldDef)AOwner).Collection).DataSet : AOwner as TDataSet, AOwner, TFieldDef.mo.bwi) {
      this.FParentDef = AOwner as TFieldDef;
    }
  } //*** TFieldDefs
} //*** Elrevia.Vcl namespace
