/*
 * Splits a comma-separated parameter string into tokens once, then reads colours or floats from
 * them by position. The constructor also checks whether the last token is an RGB or BGR order
 * marker; a marker is dropped from the count and sets the flag that ReadColor consults before
 * swapping red and blue. Dispose frees the tokenizer that both readers depend on, and
 * ParserMetaclass builds parsers from text through CreateParser.
 */
namespace TokenParsing {
  using System;
  using System.ComponentModel;
  using System.Reflection;
  using System.Runtime.InteropServices;
  using Elrevia.Delphi;
  using Elrevia.Vcl.Units;
  using LorlaRel.NDK;
  using LorlaRel.NDK.Units;
  using GdiNative = GdiInterop.GdiNative;

  internal class ParameterParser : System.IDisposable {

      /// <summary>
      /// Tokenizer result count, minus one when a trailing RGB or BGR marker was found; the marker
      /// itself stays in the tokenizer's list at this index.
      /// </summary>
      internal int ParamCount;

      /// <summary>
      /// True for RGB order and for text with no marker; false only after a trailing BGR marker.
      /// </summary>
      internal bool FlagSet;

      internal TGIS_Tokenizer Tokenizer;

      /// <summary>
      /// Guards Dispose so the tokenizer is freed at most once.
      /// </summary>
      protected internal bool IsDisposed;

    public ParameterParser([In]string _txt) {
      this.FlagSet = true;
      this.Tokenizer = new TGIS_Tokenizer();
      // Every token, a trailing marker included, ends up in Tokenizer.Result.
      this.Tokenizer.ExecuteEx(_txt, ',', '"');
      this.ParamCount = this.Tokenizer.Result.Count;

      // Skipped for an empty result, where ParamCount - 1 would be -1.
      if (this.ParamCount > 0) {
        // check if only RGB, and not index
        if (SysUtils.CompareText(this.Tokenizer.Result.get_Strings(this.ParamCount -1), "RGB") == 0) {
          // RGB
          this.FlagSet = true;
          this.ParamCount--;
        } else if (SysUtils.CompareText(this.Tokenizer.Result.get_Strings(this.ParamCount -1), "BGR") == 0) {
          // BGR
          this.FlagSet = false;
          this.ParamCount--;
        }
      }
    } // ParameterParser

      public virtual void Dispose() {
        if (!this.IsDisposed) {
          object tokenizer;

          // FreeObject takes an object by reference, so the field goes through an object local and
          // whatever FreeObject leaves there is cast back into the field.
          tokenizer = this.Tokenizer;
          GisDefs.FreeObject(ref tokenizer);
          this.Tokenizer = tokenizer as TGIS_Tokenizer;
          this.IsDisposed = true;
        }
      } // Dispose

    /// <summary>
/// Convert tokenized values into color value.
/// </summary>
    public uint ReadColor([In]int index) {
      // Stays 0 and is returned as is for a null or empty token.
      App.Counting.CounterRecord c;
      c.Value = 0u;

      {
        // Index is 0-based and read straight from the tokenizer list, so it is not limited to
        // TokenCount.
        string oo = Tokenizer.Result.get_Strings(index);
          //  A value in string format
        if (!string.IsNullOrEmpty(oo)) {
          // value
          c.Value = (uint)(int)GisParams.ParamColor(oo, 0);
          // Pos is 1-based and gives 0 when ':' is absent. A ':' at the first character gives 1
          // and falls to the else branch, where it is swapped anyway as neither '$' nor a digit.
          // So only a token starting with '$' or a digit, with no ':', keeps its bytes under RGB
          // order.
          if (Elrevia.Delphi.Units.System.Pos(":", oo) > 1) {
            // color must be encoded in another way
            SwapRedBlue(ref c);
          } else {
            // color must be encoded in another way
            if ((oo[0] == '$') || ((oo[0] >= '0') && (oo[0] <='9'))) {
              // Numeric forms swap only after a BGR marker.
              if (!IsFlagSet) {
                SwapRedBlue(ref c);
              }
            }
            else {
              // Any other first character, such as a letter, swaps regardless of the marker.
              SwapRedBlue(ref c);
            }
          }
        }
      }
 
      return c.Value;
    } // ReadColor

    public double ReadFloat([In]int index) {
      // Uses the same 0-based token index as ReadColor.
      double result = GisDefs.DotStrToFloat(this.Tokenizer.Result.get_Strings(index));

      return result;
    } // ReadFloat

    /// <summary>
    /// Hidden from designer property lists; reports ParamCount, which excludes a trailing marker.
    /// </summary>
    [Browsable(false)]
    public int TokenCount {
      get {
          int result = this.ParamCount;

        return result;
      } // TokenCount
    } // TokenCount

    [Browsable(false)]
    public bool IsFlagSet {
      get {
          bool result = this.FlagSet;

        return result;
      } // IsFlagSet
    } // IsFlagSet

    /// <summary>
    /// Releases the object through TObjectHelper.Free.
    /// </summary>
    public void FreeInstance() {
      TObjectHelper.Free(this);
    }

      /// <summary>
      /// This and the following members hand class, reflection and message-dispatch queries to
      /// TObjectHelper, passing this instance or a ParserMetaclass.
      /// </summary>
      public ClassRef GetClassType() {
        return TObjectHelper.ClassType(this);
      } // GetClassType

      public static string GetClassName(ParserMetaclass metaclass) {
        return TObjectHelper.ClassName(metaclass);
      } // GetClassName

      public static bool IsClassNamed(ParserMetaclass metaclass, [In]string name) {
        return TObjectHelper.ClassNameIs(metaclass, name);
      } // IsClassNamed

      public static ClassRef GetClassParent(ParserMetaclass metaclass) {
        return TObjectHelper.ClassParent(metaclass);
      } // GetClassParent

      public static System.Type GetClassInfo(ParserMetaclass metaclass) {
        return TObjectHelper.ClassInfo(metaclass);
      } // GetClassInfo

      public static bool InheritsFromClass(ParserMetaclass metaclass, ClassRef parent) {
        return TObjectHelper.InheritsFrom(metaclass, parent);
      } // InheritsFromClass

      public static MemberInfo GetMethodAddress(ParserMetaclass metaclass, [In]string name ) {
        return TObjectHelper.MethodAddress(metaclass, name);
      } // GetMethodAddress

      public static string GetMethodName(ParserMetaclass metaclass, MemberInfo method) {
        return TObjectHelper.MethodName(metaclass, method);
      } // GetMethodName

      public object GetFieldAddress([In]string name) {
        return TObjectHelper.FieldAddress(this, name);
      } // GetFieldAddress

      public void DispatchMessage(ref object message) {
        TObjectHelper.Dispatch(this, ref message);
      } // DispatchMessage

    /// <summary>
    /// Reads the three low bytes and passes them to GdiNative.RGB in reverse order, writing back
    /// through the reference; bits 24 to 31 are not passed on. Example: 0x00112233 gives red 0x33,
    /// green 0x22, blue 0x11 and the call RGB(0x11, 0x22, 0x33).
    /// </summary>
    private static void SwapRedBlue([In]ref App.Counting.CounterRecord color) {
      byte red;
      byte green;
      byte blue;
      red = (byte) color.Value;
      green = (byte)(color.Value >> 8);
      blue = (byte)(color.Value >> 16);
      color.Value = GdiNative.RGB(blue, green, red);
    } // SwapRedBlue

    [CLSCompliantAttribute( false)]
[ComVisibleAttribute( false)]
    public class ParserMetaclass : ClassRef {
public static ParserMetaclass Instance;
      public ParserMetaclass() {
        this.FInstanceTypeHandle = typeof(ParameterParser).TypeHandle;
      } // ParserMetaclass
      
      static ParserMetaclass() {
        Instance = new ParserMetaclass();
      } // ParserMetaclass

  /// <summary>
  /// Virtual, so a derived metaclass can return another parser; the result is typed object and
  /// callers must cast it.
  /// </summary>
  public virtual object CreateParser([In]string text ) {
    return new ParameterParser(text);
  } // CreateParser
    } // ParserMetaclass
  } // ParameterParser
} // TokenParsing
