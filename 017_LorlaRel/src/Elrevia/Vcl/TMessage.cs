/*
 * Holds one window-message record: a message id, two pointer-sized parameters and a result slot.
 * Instances come from constructors or from the nested factory's virtual CreateMessage overloads,
 * which call those same constructors. The word properties read and rewrite 16-bit halves of WParam
 * and LParam through THandleHelper's shift and mask operators. IConvertible is implemented
 * explicitly. ToType builds a TMessageCracker subclass by reflection, and every other conversion
 * goes to TMessageBase. The static constructors chain so that the factory instance is set first,
 * then TMessage's setup runs, then the Messages unit's class constructor.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.Runtime.InteropServices;
using System.Security.Permissions;
using Elrevia.Delphi;
using Elrevia.Delphi.System;
using Elrevia.Vcl;
using Elrevia.Vcl.Units;
namespace Elrevia.Vcl
{
    // TMessage
    [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Messages")]
    public class TMessage : TMessageBase, System.IConvertible
    {
        /// <summary>
        /// Stored signed although the raw-value constructor takes UInt32, so ids of 0x80000000 or
        /// above are kept by their bit pattern as negative values.
        /// </summary>
        public Int32 Msg;
        public System.IntPtr WParam;
        public System.IntPtr LParam;
        /// <summary>
        /// The raw-value constructor never sets this, so it stays IntPtr.Zero; only the two copying
        /// constructors carry a result across.
        /// </summary>
        public System.IntPtr Result;

        /// <summary>
        /// Leaves Msg at 0 and all three pointer fields at IntPtr.Zero.
        /// </summary>
        public TMessage()
        {
        }

        /// <summary>
        /// Forces the class constructor of Elrevia.Vcl.Units.Messages to run before any TMessage
        /// member is used, so the unit's static state exists first.
        /// </summary>
        static TMessage()
        {
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Messages).TypeHandle);
        }

        public TMessage(UInt32 Msg, [THandle] System.IntPtr WParam, [THandle] System.IntPtr LParam)
        {
            // An unchecked cast: UInt32 0xFFFFFFFF becomes -1 rather than throwing.
            this.Msg = (int)Msg;
            this.WParam = WParam;
            this.LParam = LParam;
        }

        [CLSCompliant(false)]
        [ComVisible(false)]
        public class MessageFactory : TMessageBase.of
        {
            /// <summary>
            /// Assigned once by the static constructor below on first use of MessageFactory; a
            /// factory built with new elsewhere is a separate object and does not replace it.
            /// </summary>
            public static TMessage.MessageFactory Instance;
            public MessageFactory()
            {
                // Both fields are inherited from the base factory type; this ties the factory to
                // TMessage's runtime type handle.
                FInstanceTypeHandle = typeof(TMessage).TypeHandle;
                FClassParent = TMessageBase.of.bym;
            }

            /// <summary>
            /// Every overload is virtual and returns object, so a derived factory can return
            /// another message type and callers must cast.
            /// </summary>
            public virtual object CreateMessage()
            {
                object Result;
                Result = new TMessage();
                return Result;
            }

            public virtual object CreateMessage(UInt32 Msg, [THandle] System.IntPtr WParam, [THandle] System.IntPtr LParam)
            {
                object Result;
                Result = new TMessage(Msg, WParam, LParam);
                return Result;
            }

            /// <summary>
            /// Builds the message from the cracker's OriginalMessage; a null cracker fails with
            /// NullReferenceException when OriginalMessage is read.
            /// </summary>
            public virtual object CreateMessage(TMessageCracker Message)
            {
                object Result;
                Result = new TMessage(Message);
                return Result;
            }

            public virtual object CreateMessage(TMessage Message)
            {
                object Result;
                Result = new TMessage(Message);
                return Result;
            }

            /// <summary>
            /// Instance is assigned before TMessage's class constructor is forced, so code run by
            /// that chain already sees a non-null Instance.
            /// </summary>
            static MessageFactory()
            {
                TMessage.MessageFactory.Instance = new TMessage.MessageFactory();
                System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TMessage).TypeHandle);
            }
        }

        internal System.UInt16 GetLParamHighWord()
        {
            System.UInt16 Result;
            // The UInt16 cast keeps only bits 16 to 31 of the shifted value, so on 64-bit any bits
            // above 31 are dropped; LParam 0x00120034 gives 0x0012.
            Result = (System.UInt16)(THandleHelper.op_RightShift(LParam, 16));
            return Result;
        }

        internal System.UInt16 GetLParamLowWord()
        {
            System.UInt16 Result;
            // Masking with 0xFFFF keeps bits 0 to 15; LParam 0x00120034 gives 0x0034.
            Result = (System.UInt16)(THandleHelper.op_BitwiseAnd(LParam, 0xFFFF));
            return Result;
        }

        [Browsable(false)]
        public System.UInt16 LParamLo
        {
            get
            {
                System.UInt16 Result;
                Result = this.GetLParamLowWord();
                return Result;
            }

            [param: In]set
            {
                this.SetLParamLowWord(value);
            }
        }

        [Browsable(false)]
        public System.UInt16 LParamHi
        {
            get
            {
                System.UInt16 Result;
                Result = this.GetLParamHighWord();
                return Result;
            }

            [param: In]set
            {
                this.SetLParamHighWord(value);
            }
        }

        internal void SetLParamHighWord([In]System.UInt16 b)
        {
            // The 0xFFFF mask keeps the low word and clears everything above it, and b is then
            // placed in bits 16 to 31. LParam 0x00120034 with b 0xABCD becomes 0xABCD0034. b << 16
            // is computed as int, so a b of 0x8000 or more is negative until the UInt32 cast
            // restores the bit pattern.
            LParam = THandleHelper.op_Implicit((THandleHelper.op_BitwiseAnd(LParam, 0xFFFF) | (UInt32)(b << 16)));
        }

        internal void SetLParamLowWord([In]System.UInt16 b)
        {
            // The 0xFFFF0000 mask keeps the high word and clears the low word and any bits above
            // 31, then b fills bits 0 to 15: 0xABCD0034 with b 0x0056 becomes 0xABCD0056. In
            // 32-bit processes the result is cast to int, so a high word of 0x8000 or more gives a
            // negative Int32. In 64-bit processes it stays unsigned.
            if (IntPtr.Size == 4)
                LParam = THandleHelper.op_Implicit(((int)THandleHelper.op_BitwiseAnd(LParam, 0xFFFF0000) | b));
            else
                LParam = THandleHelper.op_Implicit((THandleHelper.op_BitwiseAnd(LParam, 0xFFFF0000) | (UInt32)(b)));
        }

        internal System.UInt16 GetWParamHighWord()
        {
            System.UInt16 Result;
            // Same extraction as the LParam high word: WParam 0x00050007 gives 0x0005.
            Result = (System.UInt16)(THandleHelper.op_RightShift(WParam, 16));
            return Result;
        }

        internal System.UInt16 GetWParamLowWord()
        {
            System.UInt16 Result;
            Result = (System.UInt16)(THandleHelper.op_BitwiseAnd(WParam, 0xFFFF));
            return Result;
        }

        internal void SetWParamHighWord([In]System.UInt16 b)
        {
            // Mirrors SetLParamHighWord for WParam: the low word survives and b replaces bits 16
            // to 31.
            WParam = THandleHelper.op_Implicit((THandleHelper.op_BitwiseAnd(WParam, 0xFFFF) | (UInt32)(b << 16)));
        }

        internal void SetWParamLowWord([In]System.UInt16 b)
        {
            // Mirrors SetLParamLowWord, including the signed int cast used in 32-bit processes.
            if (IntPtr.Size == 4)
                WParam = THandleHelper.op_Implicit(((int)THandleHelper.op_BitwiseAnd(WParam, 0xFFFF0000) | b));
            else
                WParam = THandleHelper.op_Implicit((THandleHelper.op_BitwiseAnd(WParam, 0xFFFF0000) | (UInt32)(b)));
        }

        /// <summary>
        /// Copies all four fields, Result included, so a processed message's reply is preserved.
        /// </summary>
        public TMessage(TMessageCracker Message)
        {
            Msg = Message.OriginalMessage.Msg;
            WParam = Message.OriginalMessage.WParam;
            LParam = Message.OriginalMessage.LParam;
            Result = Message.OriginalMessage.Result;
        }

        public TMessage(TMessage Message)
        {
            // A field-by-field copy into a new object, so later changes to either message do not
            // affect the other; a null argument throws NullReferenceException.
            Msg = Message.Msg;
            WParam = Message.WParam;
            LParam = Message.LParam;
            Result = Message.Result;
        }

        /// <summary>
        /// Each explicit IConvertible member forwards to a protected internal method of the same
        /// name, so conversions are public only through the interface.
        /// </summary>
        object IConvertible.ToType(Type ToType, IFormatProvider Provider)
        {
            return this.ToType(ToType, Provider);
        }

        protected internal object ToType(Type ToType, IFormatProvider Provider)
        {
            object Result = default(object);
            Type[] AParameterTypes = default(Type[]);
            object[] oParameters = default(object[]);
            System.Reflection.ConstructorInfo ConstructorInfo = default(System.Reflection.ConstructorInfo);
            // IsSubclassOf is false for TMessageCracker itself, so only strict subclasses can be
            // targets. Every other target type goes to Invalid().
            if (ToType.IsSubclassOf(typeof(TMessageCracker)))
            {
                AParameterTypes = new Type[1];
                // Uses the runtime type, so for an instance of a TMessage subclass the lookup asks
                // for a constructor accepting that subclass.
                AParameterTypes[0] = GetType();
                ConstructorInfo = ToType.GetConstructor(AParameterTypes);
                if (ConstructorInfo != null)
                {
                    oParameters = new Object[1];
                    oParameters[0] = this;
                    // The new cracker receives this same object, not a copy.
                    Result = ConstructorInfo.Invoke(oParameters);
                }
                else
                    Invalid();
            }
            else
                Invalid();
            // If Invalid() returns normally, the result is still null.
            return Result;
        }

        /// <summary>
        /// Browsable(false) keeps the four word properties out of property grids; each reads and
        /// writes through the internal helpers above.
        /// </summary>
        [Browsable(false)]
        public System.UInt16 WParamLo
        {
            get
            {
                System.UInt16 Result;
                Result = this.GetWParamLowWord();
                return Result;
            }

            [param: In]set
            {
                this.SetWParamLowWord(value);
            }
        }

        [Browsable(false)]
        public System.UInt16 WParamHi
        {
            get
            {
                System.UInt16 Result;
                Result = this.GetWParamHighWord();
                return Result;
            }

            [param: In]set
            {
                this.SetWParamHighWord(value);
            }
        }

        protected internal TypeCode GetTypeCode()
        {
            TypeCode Result;
            // This conversion and all those below add no logic and return whatever TMessageBase
            // produces for the same call.
            Result = base.GetTypeCode();
            return Result;
        }

        TypeCode IConvertible.GetTypeCode()
        {
            return this.GetTypeCode();
        }

        protected internal Boolean ToBoolean(IFormatProvider Provider)
        {
            Boolean Result;
            Result = base.ToBoolean(Provider);
            return Result;
        }

        Boolean IConvertible.ToBoolean(IFormatProvider Provider)
        {
            return this.ToBoolean(Provider);
        }

        protected internal Char ToChar(IFormatProvider Provider)
        {
            Char Result;
            Result = base.ToChar(Provider);
            return Result;
        }

        Char IConvertible.ToChar(IFormatProvider Provider)
        {
            return this.ToChar(Provider);
        }

        protected internal SByte ToSByte(IFormatProvider Provider)
        {
            SByte Result;
            Result = base.ToSByte(Provider);
            return Result;
        }

        SByte IConvertible.ToSByte(IFormatProvider Provider)
        {
            return this.ToSByte(Provider);
        }

        protected internal Byte ToByte(IFormatProvider Provider)
        {
            Byte Result;
            Result = base.ToByte(Provider);
            return Result;
        }

        Byte IConvertible.ToByte(IFormatProvider Provider)
        {
            return this.ToByte(Provider);
        }

        protected internal Int16 ToInt16(IFormatProvider Provider)
        {
            Int16 Result;
            Result = base.ToInt16(Provider);
            return Result;
        }

        Int16 IConvertible.ToInt16(IFormatProvider Provider)
        {
            return this.ToInt16(Provider);
        }

        protected internal UInt16 ToUInt16(IFormatProvider Provider)
        {
            UInt16 Result;
            Result = base.ToUInt16(Provider);
            return Result;
        }

        UInt16 IConvertible.ToUInt16(IFormatProvider Provider)
        {
            return this.ToUInt16(Provider);
        }

        protected internal Int32 ToInt32(IFormatProvider Provider)
        {
            Int32 Result;
            Result = base.ToInt32(Provider);
            return Result;
        }

        Int32 IConvertible.ToInt32(IFormatProvider Provider)
        {
            return this.ToInt32(Provider);
        }

        protected internal UInt32 ToUInt32(IFormatProvider Provider)
        {
            UInt32 Result;
            Result = base.ToUInt32(Provider);
            return Result;
        }

        UInt32 IConvertible.ToUInt32(IFormatProvider Provider)
        {
            return this.ToUInt32(Provider);
        }

        protected internal Int64 ToInt64(IFormatProvider Provider)
        {
            Int64 Result;
            Result = base.ToInt64(Provider);
            return Result;
        }

        Int64 IConvertible.ToInt64(IFormatProvider Provider)
        {
            return this.ToInt64(Provider);
        }

        protected internal UInt64 ToUInt64(IFormatProvider Provider)
        {
            UInt64 Result;
            Result = base.ToUInt64(Provider);
            return Result;
        }

        UInt64 IConvertible.ToUInt64(IFormatProvider Provider)
        {
            return this.ToUInt64(Provider);
        }

        protected internal Single ToSingle(IFormatProvider Provider)
        {
            Single Result;
            Result = base.ToSingle(Provider);
            return Result;
        }

        Single IConvertible.ToSingle(IFormatProvider Provider)
        {
            return this.ToSingle(Provider);
        }

        protected internal Double ToDouble(IFormatProvider Provider)
        {
            Double Result;
            Result = base.ToDouble(Provider);
            return Result;
        }

        Double IConvertible.ToDouble(IFormatProvider Provider)
        {
            return this.ToDouble(Provider);
        }

        protected internal Decimal ToDecimal(IFormatProvider Provider)
        {
            Decimal Result;
            Result = base.ToDecimal(Provider);
            return Result;
        }

        Decimal IConvertible.ToDecimal(IFormatProvider Provider)
        {
            return this.ToDecimal(Provider);
        }

        protected internal DateTime ToDateTime(IFormatProvider Provider)
        {
            DateTime Result;
            Result = base.ToDateTime(Provider);
            return Result;
        }

        DateTime IConvertible.ToDateTime(IFormatProvider Provider)
        {
            return this.ToDateTime(Provider);
        }

        /// <summary>
        /// new hides TMessageBase.ToString(IFormatProvider) while still calling it, so the result
        /// matches the base.
        /// </summary>
        protected internal new String ToString(IFormatProvider Provider)
        {
            String Result;
            Result = base.ToString(Provider);
            return Result;
        }

        String IConvertible.ToString(IFormatProvider Provider)
        {
            return this.ToString(Provider);
        }
    }
}
