#pragma warning disable 1591
// GisBaseObject: the unit behind the kernel's licence check (App/Licensing/LicenseValidator), written
// from its callers. The check asks two native libraries for their entry points and folds their answers
// into erc. Those libraries are not part of these sources, so the handles stay empty: no entry point is
// found, erc keeps its start value and the check refuses (SysUtils.Abort). No key or value here passes it.
using System;
using System.Runtime.InteropServices;

namespace LorlaRel.NDK.Units
{
  public sealed class GisBaseObject
  {
    [UnmanagedFunctionPointer(CallingConvention.StdCall)]
    private delegate long CheckProc(uint _a, uint _b, uint _c, long _value);

    [UnmanagedFunctionPointer(CallingConvention.StdCall, CharSet = CharSet.Unicode)]
    private delegate void NameProc(string _name, bool _flag);

    // Handles of the two native libraries (none here).
    private static IntPtr libraryHandle1 = IntPtr.Zero;
    private static IntPtr libraryHandle2 = IntPtr.Zero;

    // Entry points found by the check.
    public static IntPtr yBE5iw7K5, era, erb, Kw7GtNAGv, M7drHWjDd, hA2mLCOA1, DPtldSMcr, hILICOU3Y, Y92H6NWVi, xE2gEko1b, UuJFf2GRb;

    // The value the check folds, and the two arguments it hands to each entry point.
    public static long erc;
    public static int TweUp0JG5;
    public static int mWINUBlgi;

    static GisBaseObject()
    {
    }

    public static IntPtr ITmWw6eXq() { return libraryHandle1; }

    public static IntPtr atUyDtAm5() { return libraryHandle2; }

    private static long Call(IntPtr _proc, uint _a, uint _b, uint _c, long _value)
    {
      if (_proc == IntPtr.Zero) return _value;
      return ((CheckProc)Marshal.GetDelegateForFunctionPointer(_proc, typeof(CheckProc)))(_a, _b, _c, _value);
    }

    public static long luAbcbYDJ(uint _a, uint _b, uint _c, long _value) { return Call(era, _a, _b, _c, _value); }
    public static long aoVn89W4n(uint _a, uint _b, uint _c, long _value) { return Call(erb, _a, _b, _c, _value); }
    public static long dGEPEiNGn(uint _a, uint _b, uint _c, long _value) { return Call(Kw7GtNAGv, _a, _b, _c, _value); }
    public static long pXKDv02Zo(uint _a, uint _b, uint _c, long _value) { return Call(M7drHWjDd, _a, _b, _c, _value); }
    public static long erd(uint _a, uint _b, uint _c, long _value) { return Call(hA2mLCOA1, _a, _b, _c, _value); }
    public static long H9QdR41qE(uint _a, uint _b, uint _c, long _value) { return Call(DPtldSMcr, _a, _b, _c, _value); }
    public static long eI66gq49p(uint _a, uint _b, uint _c, long _value) { return Call(hILICOU3Y, _a, _b, _c, _value); }
    public static long ZhLZbL47R(uint _a, uint _b, uint _c, long _value) { return Call(Y92H6NWVi, _a, _b, _c, _value); }
    public static long VO7Q9n9tp(uint _a, uint _b, uint _c, long _value) { return Call(xE2gEko1b, _a, _b, _c, _value); }
    public static long yoc8bB8d9(uint _a, uint _b, uint _c, long _value) { return Call(UuJFf2GRb, _a, _b, _c, _value); }

    /// <summary>Hands a name to the first library's entry point.</summary>
    public static void hZd2UePrc(string _name, bool _flag)
    {
      if (yBE5iw7K5 != IntPtr.Zero)
        ((NameProc)Marshal.GetDelegateForFunctionPointer(yBE5iw7K5, typeof(NameProc)))(_name, _flag);
    }

    /// <summary>Forgets the entry points of the first library.</summary>
    public static void Wj5aeOG0H() { yBE5iw7K5 = IntPtr.Zero; }

    /// <summary>Forgets the entry points of the second library.</summary>
    public static void ere()
    {
      era = erb = Kw7GtNAGv = M7drHWjDd = hA2mLCOA1 = DPtldSMcr = hILICOU3Y = Y92H6NWVi = xE2gEko1b = UuJFf2GRb = IntPtr.Zero;
    }
  }
}
