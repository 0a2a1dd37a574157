using System;
using System.ComponentModel;

namespace Elrevia.Vcl {

  public partial class TField
  {
    /// <summary>
    /// A new field is visible, accepts every character and takes part in updates and in the
    /// WHERE clause of the provider's SQL.
    /// </summary>
    public TField(System.ComponentModel.Component AOwner)
    {
      TComponentHelper.Create(this, AOwner);
      FVisible = true;
      FValidChars = new byte[32];
      for (int I = 0; I < FValidChars.Length; I++) FValidChars[I] = 0xFF;
      FProviderFlags = TProviderFlags.pfInWhere | TProviderFlags.pfInUpdate;
    }

    /// <summary>True when Ch is in ValidChars; characters past the 8-bit range are always valid.</summary>
    public virtual bool IsValidChar(char Ch)
    {
      return Ch > (char)255 || (FValidChars[Ch >> 3] & (1 << (Ch & 7))) != 0;
    }

    public partial class mn
    {
      /// <summary>Creates a field of this class: passes on to CreateInstance, and that to CreateField.</summary>
      public virtual object akz(System.ComponentModel.Component AOwner) { return CreateInstance(AOwner); }

      public virtual object CreateInstance(System.ComponentModel.Component AOwner) { return CreateField(AOwner); }
    }
  }
}
