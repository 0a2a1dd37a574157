using System;
using Elrevia.Delphi;

namespace Elrevia.Vcl {
  /// <summary>Base of the errors that BCD arithmetic and conversion raise.</summary>
  public class EBcdException : Exception {
    public EBcdException( String AMessage ) : base( AMessage ) { }
  }

  /// <summary>A value that does not fit the BCD's precision.</summary>
  public class EBcdOverflowException : EBcdException {
    public EBcdOverflowException( String AMessage ) : base( AMessage ) { }
  }

  /// <summary>A BCD division by zero.</summary>
  public class EBcdDivByZero : EBcdException {
    public EBcdDivByZero( String AMessage ) : base( AMessage ) { }
  }

  /// <summary>The parts of a format mask that the BCD formatter handles apart.</summary>
  public static class FormatParts {
    /// <summary>A literal of a format mask and its zero-based index in the mask.</summary>
    public class TokenInfo : TObject {
      public String Text;
      public int Index;
      public TokenInfo( String AText, int AIndex ) {
        Text = AText;
        Index = AIndex;
      }
    }
  }

  /// <summary>The symbols of a format mask.</summary>
  public static class FormatSymbols {
    public static class Separators {
      /// <summary>Separates the positive, negative and zero sections of a mask.</summary>
      public const char Section = ';';
    }
  }

  public partial struct TBcd {
    /// <summary>A BCD of a floating-point value, brought to APrecision and AScale.</summary>
    public TBcd( double AValue, UInt16 APrecision, UInt16 AScale )
      : this( FromObject( AValue ), APrecision, AScale ) {
    }

    /// <summary>A BCD of a variant, brought to APrecision and AScale.</summary>
    public TBcd( [Variant] Object AValue, UInt16 APrecision, UInt16 AScale )
      : this( FromObject( AValue ), APrecision, AScale ) {
    }

    private TBcd( TBcd ASource, UInt16 APrecision, UInt16 AScale ) {
      this.digits = new byte[ 32 ];
      TBcd LBcd = ASource.Normalize( APrecision, AScale );
      LBcd.CloneDigits();
      precision = LBcd.precision;
      signSpecialPlaces = LBcd.signSpecialPlaces;
      Array.Copy( LBcd.digits, digits, 32 );
    }

    public static explicit operator TBcd( VariantValue AValue ) {
      return op_Implicit( AValue.Value );
    }
  }
}
