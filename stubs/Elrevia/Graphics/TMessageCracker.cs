// The Messages unit's TMessageCracker: the base of the TWM* records, which read and write the parts of
// one TMessage (WParam, LParam, their low and high words). Written from the TWM* classes in 017_LorlaRel.
using System;
using System.Runtime.InteropServices;
using Elrevia.Delphi;

namespace Elrevia.Vcl
{
    [TUnitName("Elrevia.Vcl.Messages")]
    public class TMessageCracker : TMessageBase
    {
        /// <summary>The message this record reads and writes.</summary>
        public TMessage OriginalMessage;

        public TMessageCracker() { OriginalMessage = new TMessage(); }
        public TMessageCracker(TMessage Message) { OriginalMessage = Message ?? new TMessage(); }

        public uint Msg { get { return (uint)OriginalMessage.Msg; } set { OriginalMessage.Msg = (int)value; } }
        public IntPtr WParam { get { return OriginalMessage.WParam; } set { OriginalMessage.WParam = value; } }
        public IntPtr LParam { get { return OriginalMessage.LParam; } set { OriginalMessage.LParam = value; } }
        public IntPtr Result { get { return OriginalMessage.Result; } set { OriginalMessage.Result = value; } }

        static ushort Lo(IntPtr p) { return (ushort)((long)p & 0xFFFF); }
        static ushort Hi(IntPtr p) { return (ushort)(((long)p >> 16) & 0xFFFF); }
        static IntPtr Words(int lo, int hi) { return new IntPtr((int)((uint)(ushort)lo | (uint)(ushort)hi << 16)); }

        protected internal IntPtr GetWParam() { return WParam; }
        protected internal void SetWParam(IntPtr Value) { WParam = Value; }
        protected internal IntPtr GetLParam() { return LParam; }
        protected internal void SetLParam(IntPtr Value) { LParam = Value; }
        protected internal IntPtr GetWParamHandle() { return WParam; }
        protected internal void SetWParamHandle(IntPtr Value) { WParam = Value; }
        protected internal IntPtr GetLParamHandle() { return LParam; }
        protected internal void SetLParamHandle(IntPtr Value) { LParam = Value; }
        protected internal IntPtr GetWParamHWND() { return WParam; }
        protected internal void SetWParamHWND(IntPtr Value) { WParam = Value; }
        protected internal IntPtr GetLParamHWND() { return LParam; }
        protected internal void SetLParamHWND(IntPtr Value) { LParam = Value; }
        protected internal IntPtr GetWParamHDC() { return WParam; }
        protected internal void SetWParamHDC(IntPtr Value) { WParam = Value; }
        protected internal IntPtr GetWParamHFONT() { return WParam; }
        protected internal void SetWParamHFONT(IntPtr Value) { WParam = Value; }
        protected internal IntPtr GetWParamHMENU() { return WParam; }
        protected internal void SetWParamHMENU(IntPtr Value) { WParam = Value; }
        protected internal IntPtr GetWParamHRGN() { return WParam; }
        protected internal void SetWParamHRGN(IntPtr Value) { WParam = Value; }
        protected internal IntPtr GetLParamHMENU() { return LParam; }
        protected internal void SetLParamHMENU(IntPtr Value) { LParam = Value; }
        protected internal IntPtr GetLParamHICON() { return LParam; }
        protected internal void SetLParamHICON(IntPtr Value) { LParam = Value; }
        protected internal LongBool GetWParamBool() { return WParam != IntPtr.Zero; }
        protected internal void SetWParamBool(LongBool Value) { WParam = new IntPtr((int)Value != 0 ? 1 : 0); }
        protected internal ushort GetWParamLo() { return Lo(WParam); }
        protected internal void SetWParamLo(ushort Value) { WParam = Words(Value, Hi(WParam)); }
        public ushort WParamLo { get { return GetWParamLo(); } set { SetWParamLo(value); } }
        protected internal ushort GetWParamHi() { return Hi(WParam); }
        protected internal void SetWParamHi(ushort Value) { WParam = Words(Lo(WParam), Value); }
        protected internal short GetWParamLoSmall() { return (short)Lo(WParam); }
        protected internal void SetWParamLoSmall(short Value) { WParam = Words(Value, Hi(WParam)); }
        protected internal short GetWParamHiSmall() { return (short)Hi(WParam); }
        protected internal void SetWParamHiSmall(short Value) { WParam = Words(Lo(WParam), Value); }
        protected internal WordBool GetWParamHiWordBool() { return Hi(WParam) != 0; }
        protected internal void SetWParamHiWordBool(WordBool Value) { WParam = Words(Lo(WParam), Value ? 1 : 0); }
        protected internal ushort GetLParamLo() { return Lo(LParam); }
        protected internal void SetLParamLo(ushort Value) { LParam = Words(Value, Hi(LParam)); }
        protected internal ushort GetLParamHi() { return Hi(LParam); }
        protected internal void SetLParamHi(ushort Value) { LParam = Words(Lo(LParam), Value); }
        protected internal short GetLParamLoSmall() { return (short)Lo(LParam); }
        protected internal void SetLParamLoSmall(short Value) { LParam = Words(Value, Hi(LParam)); }
        protected internal short GetLParamHiSmall() { return (short)Hi(LParam); }
        protected internal void SetLParamHiSmall(short Value) { LParam = Words(Lo(LParam), Value); }
        protected internal WordBool GetLParamLoWordBool() { return Lo(LParam) != 0; }
        protected internal void SetLParamLoWordBool(WordBool Value) { LParam = Words(Value ? 1 : 0, Hi(LParam)); }
        protected internal WordBool GetLParamHiWordBool() { return Hi(LParam) != 0; }
        protected internal void SetLParamHiWordBool(WordBool Value) { LParam = Words(Lo(LParam), Value ? 1 : 0); }
        /// <summary>The string that LParam points to (a message's own buffer).</summary>
        protected internal string GetLParamLPSTR() { return LParam == IntPtr.Zero ? null : Marshal.PtrToStringAuto(LParam); }
        protected internal void SetLParamLPSTR(string Value) { LParam = Value == null ? IntPtr.Zero : Marshal.StringToHGlobalAuto(Value); }

        [ComVisible(false)]
        [CLSCompliant(false)]
        public class og : ClassRef
        {
            public static og byn = new og();
            public og() { FInstanceTypeHandle = typeof(TMessageCracker).TypeHandle; }
        }
    }
}

namespace Elrevia.Vcl
{
    public partial class TWMNoParams
    {
        /// <summary>The metaclass MetaTWMNoParams under the name its subclasses' metaclasses use.</summary>
        [ComVisible(false)]
        [CLSCompliant(false)]
        public class tr : MetaTWMNoParams
        {
            public static MetaTWMNoParams cfs { get { return MetaTWMNoParams.Instance; } }
        }
    }

    public partial class TWMPosition
    {
        /// <summary>The metaclass TWMPosition.MetaClass under the name its subclasses' metaclasses use.</summary>
        [ComVisible(false)]
        [CLSCompliant(false)]
        public class tz : MetaClass
        {
            public static MetaClass cga { get { return MetaClass.Instance; } }
        }
    }
}
