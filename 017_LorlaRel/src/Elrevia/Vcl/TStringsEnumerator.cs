/*
 * Walks a TStrings by index, one item per MoveNext from 0 up to Count - 1, and Current reads the
 * string at the present index through get_Strings. The nested qr class reference holds one shared
 * instance in ccs and creates enumerators through akz. The static constructors make sure the
 * Classes unit's class constructor runs before either type is used. The remaining members pass
 * straight through to TObjectHelper.
 */
using System;

namespace Elrevia.Vcl
{
  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Classes")]
  public class TStringsEnumerator
  {
    internal int FIndex;
    internal TStrings FStrings;
    public TStringsEnumerator(TStrings AStrings)
    {
      // Starting at -1 makes the first MoveNext land on index 0, so reading Current before any
      // MoveNext passes -1 to get_Strings.
      FIndex = -1;
      FStrings = AStrings;
    }

    static TStringsEnumerator()
    {
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( Elrevia.Vcl.Units.Classes).TypeHandle);
    }
    
    public string GetCurrent()
    {
      string b = FStrings.get_Strings(FIndex);
      return b;
    }
    
    public bool MoveNext()
    {
      // Count is read again on each call. With Count 3, the first three calls move to 0, 1 and 2,
      // and the fourth returns false with FIndex left at 2. With Count 0, 0 < -1 is false, so the
      // first call already ends the walk.
      bool b = FIndex < FStrings.Count - 1;
      if (b)
      {
        FIndex++;
      }      
      return b;
    }
    
    [System.ComponentModel.Browsable(false)]
    public string Current
    {
      get
      {
        string b = GetCurrent();
        return b;
      }
    }
	
    public void Free()
    {
      Elrevia.Delphi.TObjectHelper.Free(this);
    }
    
    [return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
    public  Elrevia.Delphi.ClassRef ClassType()
    {
      return Elrevia.Delphi.TObjectHelper.ClassType(this);
    }
    
    [Elrevia.Delphi.TMethodAttribute((uint)0x4)]
    public static  string ClassName(qr Self)
    {
      return Elrevia.Delphi.TObjectHelper.ClassName(Self);
    }
    
    [Elrevia.Delphi.TMethodAttribute((uint)0x4)]
    public static  bool ClassNameIs(qr Self, [System.Runtime.InteropServices.In]  string Name)
    {
      return Elrevia.Delphi.TObjectHelper.ClassNameIs(Self, Name);
    }
    
    [Elrevia.Delphi.TMethodAttribute((uint)0x4)]
    [return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
    public static  Elrevia.Delphi.ClassRef ClassParent(qr Self)
    {
      return Elrevia.Delphi.TObjectHelper.ClassParent(Self);
    }
    
    [Elrevia.Delphi.TMethodAttribute((uint)0x4)]
    public static  Type ClassInfo(qr Self)
    {
      return Elrevia.Delphi.TObjectHelper.ClassInfo(Self);
    }
    
    [Elrevia.Delphi.TMethodAttribute((uint)0x4)]
    public static  bool InheritsFrom(qr Self, Elrevia.Delphi.ClassRef AClass)
    {
      return Elrevia.Delphi.TObjectHelper.InheritsFrom(Self, AClass);
    }
    
    [Elrevia.Delphi.TMethodAttribute((uint)0x4)]
    public static  System.Reflection.MemberInfo MethodAddress(qr Self, [System.Runtime.InteropServices.In]  string AName)
    {
      return Elrevia.Delphi.TObjectHelper.MethodAddress(Self, AName);
    }
    
    [Elrevia.Delphi.TMethodAttribute((uint)0x4)]
    public static  string MethodName(qr Self, System.Reflection.MemberInfo ACode)
    {
      return Elrevia.Delphi.TObjectHelper.MethodName(Self, ACode);
    }
    
    public object FieldAddress([System.Runtime.InteropServices.In]  string AName)
    {
      return Elrevia.Delphi.TObjectHelper.FieldAddress(this, AName);
    }
    
    public void Dispatch(ref object Message)
    {
      Elrevia.Delphi.TObjectHelper.Dispatch(this, ref Message);
    }

    [System.CLSCompliant(false)]
    [System.Runtime.InteropServices.ComVisible(false)]
    public class qr : Elrevia.Delphi.ClassRef
    {
      public static qr ccs;
      
      public qr()
      {
        // Ties this class reference to the TStringsEnumerator type.
        FInstanceTypeHandle = typeof(TStringsEnumerator).TypeHandle;
      }

      static qr()
      {
        ccs = new qr();

        // Also runs the enumerator's own static constructor, so the Classes unit is set up
        // whenever ccs exists.
        System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TStringsEnumerator).TypeHandle);
      }
      
      public virtual object akz(TStrings AStrings)
      {
        // Returned as object, so callers must cast it back to TStringsEnumerator.
        object b = new TStringsEnumerator(AStrings);
        return b;
      }
    }
  }
}
