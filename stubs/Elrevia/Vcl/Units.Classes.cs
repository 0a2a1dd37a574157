// Stand-in for the Delphi VCL runtime: the unit classes Classes, Math, StrUtils, Contnrs, Registry,
// RTLConsts, SysConst and ComObj (Elrevia.Vcl.Units), written from the kernel's callers.
using System;
using System.Runtime.InteropServices;

namespace Elrevia.Vcl.Units
{
  public sealed partial class Classes
  {
    /// <summary>The CLR seek origins in the order of TSeekOrigin.</summary>
    public static readonly System.IO.SeekOrigin[] SeekOrigins =
      { System.IO.SeekOrigin.Begin, System.IO.SeekOrigin.Current, System.IO.SeekOrigin.End };

    /// <summary>Guards the global component name space while forms and data modules are loaded.</summary>
    public static readonly System.Threading.ReaderWriterLock GlobalNameSpace = new System.Threading.ReaderWriterLock();

    internal static readonly ObjectRegistry.TypeRegistry ClassRegistry = new ObjectRegistry.TypeRegistry();

    public delegate void TDataModuleProc(System.ComponentModel.Component DataModule);
    public delegate void TExceptionHandler(object Sender);

    /// <summary>Hooks that an application layer sets; null when nothing registers them.</summary>
    public static TDataModuleProc AddDataModule;
    public static TDataModuleProc RemoveDataModule;
    public static TExceptionHandler ApplicationHandleException;

    internal static readonly System.Threading.AutoResetEvent SyncEvent = new System.Threading.AutoResetEvent(false);

    public static void SignalSyncEvent()
    {
      SyncEvent.Set();
    }

    /// <summary>
    /// Loads the inherited form resource of Instance; there are no form resources in this
    /// build, so nothing is loaded.
    /// </summary>
    public static bool InitInheritedComponent(System.ComponentModel.Component Instance, Elrevia.Delphi.ClassRef RootAncestor)
    {
      return false;
    }

    /// <summary>Converts pairs of hex digits from Text (at TextPos) into Buffer; returns the bytes written.</summary>
    public static int HexToBin(char[] Text, int TextPos, byte[] Buffer, int BufPos, int Count)
    {
      int I = Count;
      while (I > 0)
      {
        int H = HexValue(Text[TextPos]);
        int L = HexValue(Text[TextPos + 1]);
        if (H < 0 || L < 0) break;
        Buffer[BufPos++] = (byte)((H << 4) + L);
        TextPos += 2;
        I--;
      }
      return Count - I;
    }

    public static int HexToBin(byte[] Text, int TextPos, byte[] Buffer, int BufPos, int Count)
    {
      int I = Count;
      while (I > 0)
      {
        int H = HexValue((char)Text[TextPos]);
        int L = HexValue((char)Text[TextPos + 1]);
        if (H < 0 || L < 0) break;
        Buffer[BufPos++] = (byte)((H << 4) + L);
        TextPos += 2;
        I--;
      }
      return Count - I;
    }

    private static int HexValue(char C)
    {
      if (C >= '0' && C <= '9') return C - '0';
      if (C >= 'a' && C <= 'f') return C - 'a' + 10;
      if (C >= 'A' && C <= 'F') return C - 'A' + 10;
      return -1;
    }

    /// <summary>Index of the first character of the line that holds position P.</summary>
    public static int LineStart(char[] Buffer, int P)
    {
      while (P > 0 && Buffer[P - 1] != '\n') P--;
      return P;
    }

    public static int LineStart(byte[] Buffer, int P)
    {
      while (P > 0 && Buffer[P - 1] != 10) P--;
      return P;
    }
  }

  public sealed class Math
  {
    public static double ArcSin(double X)
    {
      return System.Math.Atan2(X, System.Math.Sqrt((1 + X) * (1 - X)));
    }

    public static double ArcCos(double X)
    {
      return System.Math.Atan2(System.Math.Sqrt((1 + X) * (1 - X)), X);
    }

    public static void SinCos(double Theta, ref double Sin, ref double Cos)
    {
      Sin = System.Math.Sin(Theta);
      Cos = System.Math.Cos(Theta);
    }

    public static double Power(double Base, double Exponent)
    {
      if (Exponent == 0.0) return 1.0;
      if (Base == 0.0 && Exponent > 0.0) return 0.0;
      return System.Math.Pow(Base, Exponent);
    }

    public static int CompareValue(double A, double B)
    {
      return CompareValue(A, B, 0.0);
    }

    /// <summary>-1, 0 or 1; values within Epsilon of each other are equal.</summary>
    public static int CompareValue(double A, double B, double Epsilon)
    {
      if (Epsilon == 0.0) Epsilon = System.Math.Max(System.Math.Min(System.Math.Abs(A), System.Math.Abs(B)) * 1E-12, 1E-12);
      if (System.Math.Abs(A - B) <= Epsilon) return 0;
      return A < B ? -1 : 1;
    }
  }

  public sealed class StrUtils
  {
    public static bool StartsStr(string ASubText, string AText)
    {
      return AText != null && AText.StartsWith(ASubText ?? string.Empty, StringComparison.Ordinal);
    }

    public static bool EndsStr(string ASubText, string AText)
    {
      return AText != null && AText.EndsWith(ASubText ?? string.Empty, StringComparison.Ordinal);
    }

    /// <summary>1-based position of SubStr in S from Offset on; 0 when absent.</summary>
    public static int PosEx(string SubStr, string S, int Offset = 1)
    {
      if (S == null || SubStr == null || Offset < 1 || Offset > S.Length) return 0;
      return S.IndexOf(SubStr, Offset - 1, StringComparison.Ordinal) + 1;
    }

    public static char[] CharArrayOf(string S)
    {
      return S == null ? new char[0] : S.ToCharArray();
    }

    public static string LeftStr(string AText, int ACount)
    {
      if (AText == null || ACount <= 0) return string.Empty;
      return ACount >= AText.Length ? AText : AText.Substring(0, ACount);
    }

    public static string RightStr(string AText, int ACount)
    {
      if (AText == null || ACount <= 0) return string.Empty;
      return ACount >= AText.Length ? AText : AText.Substring(AText.Length - ACount);
    }
  }

  public sealed class Contnrs
  {
    /// <summary>The bucket-list copier: adds each item of the source to the list in AInfo.</summary>
    public static void ZDsbIAAH3(object AInfo, object AItem, object AData, out bool AContinue)
    {
      ((Elrevia.Vcl.TCustomBucketList)AInfo).Add(AItem, AData);
      AContinue = true;
    }
  }

  public sealed class Registry
  {
    /// <summary>A key name is relative unless it starts with a backslash.</summary>
    public static bool fHsnS0599(string Value)
    {
      return !(!string.IsNullOrEmpty(Value) && Value[0] == '\\');
    }

    /// <summary>Raised when a value has another data type than the one read.</summary>
    public static void ZDsbIAAH3(string Name)
    {
      throw new Elrevia.Vcl.ERegistryException(string.Format("Invalid data type for '{0}'", Name));
    }

    /// <summary>Win32 value type (REG_SZ ...) to TRegDataType.</summary>
    public static Elrevia.Vcl.TRegDataType fRu5cmwNv(int Value)
    {
      switch (Value)
      {
        case 1: return Elrevia.Vcl.TRegDataType.rdString;
        case 2: return Elrevia.Vcl.TRegDataType.rdExpandString;
        case 4: return Elrevia.Vcl.TRegDataType.rdInteger;
        case 3: return Elrevia.Vcl.TRegDataType.rdBinary;
        default: return Elrevia.Vcl.TRegDataType.rdUnknown;
      }
    }

    /// <summary>TRegDataType to the Win32 value type.</summary>
    public static int jgkPpd5Xf(Elrevia.Vcl.TRegDataType Value)
    {
      switch (Value)
      {
        case Elrevia.Vcl.TRegDataType.rdString: return 1;
        case Elrevia.Vcl.TRegDataType.rdExpandString: return 2;
        case Elrevia.Vcl.TRegDataType.rdInteger: return 4;
        case Elrevia.Vcl.TRegDataType.rdBinary: return 3;
        default: return 0;
      }
    }
  }

  /// <summary>The resource-string units: their strings are looked up by name at run time.</summary>
  public sealed class RTLConsts
  {
  }

  public sealed class SysConst
  {
  }

  public sealed class ComObj
  {
    /// <summary>REGDB_E_CLASSNOTREG: what a COM class lookup returns when the class is not there.</summary>
    internal const int ClassNotRegistered = unchecked((int)0x80040154);

    /// <summary>
    /// COM exists only on Windows. Elsewhere (Mono) creating a COM object aborts the whole process,
    /// so the creation fails first with the managed error that a missing class gives.
    /// </summary>
    internal static void CheckComAvailable()
    {
      if (Environment.OSVersion.Platform != PlatformID.Win32NT)
        throw new Elrevia.Vcl.EOleSysError("Class not registered", ClassNotRegistered, 0);
    }

    public static object CreateComObject(Guid ClassID)
    {
      CheckComAvailable();
      Type T = Type.GetTypeFromCLSID(ClassID, true);
      return Activator.CreateInstance(T);
    }

    public static object CreateRemoteComObject(string MachineName, Guid ClassID)
    {
      CheckComAvailable();
      Type T = Type.GetTypeFromCLSID(ClassID, MachineName, true);
      return Activator.CreateInstance(T);
    }

    public static void OleCheck(int Result)
    {
      if (Result < 0) OleError(Result);
    }

    public static void OleError(int ErrorCode)
    {
      throw new Elrevia.Vcl.EOleSysError(string.Empty, ErrorCode, 0);
    }

    public static void DispatchInvokeError(int Status, Elrevia.Vcl.tagEXCEPINFO ExcepInfo)
    {
      if (Status == unchecked((int)0x80020009))
        throw new Elrevia.Vcl.EOleException(ExcepInfo.bstrDescription, ExcepInfo.scode, ExcepInfo.bstrSource,
          ExcepInfo.bstrHelpFile, (int)ExcepInfo.dwHelpContext);
      OleError(Status);
    }
  }
}
