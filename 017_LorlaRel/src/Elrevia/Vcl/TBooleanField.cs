/*
 * Converts a dataset boolean field between its stored value and text, with the false text in
 * FTextValues slot 0 and the true text in slot 1. Unmanaged data is read and written as a 2-byte
 * integer in a temporary unmanaged buffer, where nonzero means true; managed data passes as an
 * object. The texts come from DBConsts resources by default, and DisplayValues can replace them by
 * splitting one string at a separator. SetAsString matches its input against both texts and
 * reports a database error when neither fits. The nested ks factory creates instances.
 */
namespace Elrevia.Vcl
{
    using System;
    using System.ComponentModel;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using Elrevia.Delphi;
    using Elrevia.Vcl.Units;

    [TUnitName("Elrevia.Vcl.Db")]
    public class TBooleanField : TField
    {
        /// <summary>
        /// Keeps the last text given to DisplayValues; FTextValues holds the two texts derived from
        /// it.
        /// </summary>
        internal string FDisplayValues;
        /// <summary>
        /// GetAsString picks slot 1 for a nonzero stored value and slot 0 otherwise.
        /// </summary>
        internal string[] FTextValues = new string[2];

        public TBooleanField(Component AOwner) :
            base(AOwner)
        {
            this.SetDataType(TFieldType.ftBoolean);
            // Loads the default texts so both slots are filled before any conversion.
            LoadTextValues();
        }

        static TBooleanField()
        {
            RuntimeHelpers.RunClassConstructor(typeof(Units.Db).TypeHandle);
        }

        internal void LoadTextValues()
        {
            // Both defaults come from DBConsts through bah, keyed by the strings cs.akt returns.
            FTextValues[0] = Elrevia.Delphi.Units.System.bah(typeof(DBConsts), cs.akt("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBUAGUAeAB0AEYAYQBsAHMAZQA="));
            FTextValues[1] = Elrevia.Delphi.Units.System.bah(typeof(DBConsts), cs.akt("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBUAGUAeAB0AFQAcgB1AGUA"));
        }

        internal void SetDisplayValues(string Value)
        {
            // Work is done only when bdb returns nonzero for the old and new value; otherwise
            // nothing changes and no change is signalled.
            if (Elrevia.Delphi.Units.System.bdb(FDisplayValues, Value) != 0)
            {
                FDisplayValues = Value;
                // When bdb returns 0 against an empty string, the resource defaults are restored
                // instead of splitting.
                if (Elrevia.Delphi.Units.System.bdb(Value, "") == 0)
                {
                    LoadTextValues();
                }
                else
                {
                    int Cut;
                    // Pos gives the separator's 1-based position; when the separator is absent
                    // (0), Cut becomes 256.
                    Cut = Elrevia.Delphi.Units.System.Pos(cs.akt("OwA="), Value);
                    if (Cut == 0)
                    {
                        Cut = 256;
                    }
                    // The part before the separator goes to the true slot. With the separator at
                    // position 4, slot 1 takes bdn(Value, 1, 3) and slot 0 takes bdn(Value, 5,
                    // 255). With no separator, Cut is 256, so slot 1 is asked for 255 characters
                    // from position 1 and slot 0 starts at 257.
                    FTextValues[0] = Elrevia.Delphi.Units.System.bdn(Value, Cut + 1, 255);
                    FTextValues[1] = Elrevia.Delphi.Units.System.bdn(Value, 1, Cut - 1);
                }
                // Signals the property change after both slots are updated.
                this.PropertyChanged(true);
            }
        }

        protected internal override bool GetAsBoolean()
        {
            bool result;
            IntPtr Buffer;
            if (this.IsManaged)
            {
                object Data;
                this.GetData(out Data, true);
                result = VariantHelper.op_Implicit(Data);
            }
            else
            {
                // Two bytes match GetDataSize, and the buffer is freed in finally whatever GetData
                // does.
                Buffer = Marshal.AllocHGlobal(2);
                try
                {
                    if (this.GetData(Buffer, true))
                    {
                        // A nonzero stored value means true; when GetData returns false there is
                        // no value, and the result is false.
                        result = Marshal.ReadInt16(Buffer) != 0;
                    }
                    else
                    {
                        result = false;
                    }
                }
                finally
                {
                    Marshal.FreeHGlobal(Buffer);
                }
            }
            return result;
        }

        protected internal override string GetAsString()
        {
            string result;
            IntPtr Buffer;
            if (this.IsManaged)
            {
                object Data;
                this.GetData(out Data, true);
                result = VariantHelper.op_Implicit(Data);
            }
            else
            {
                Buffer = Marshal.AllocHGlobal(2);
                try
                {
                    if (this.GetData(Buffer, true))
                    {
                        // When GetData returns false, the result is an empty string rather than
                        // either text.
                        result = FTextValues[(Marshal.ReadInt16(Buffer) != 0) ? 1 : 0];
                    }
                    else
                    {
                        result = "";
                    }
                }
                finally
                {
                    Marshal.FreeHGlobal(Buffer);
                }
            }
            return result;
        }

        [return: Variant]

        protected internal override object GetAsVariant()
        {
            object result;
            IntPtr Buffer;
            if (this.IsManaged)
            {
                this.GetData(out result, true);
            }
            else
            {
                Buffer = Marshal.AllocHGlobal(2);
                try
                {
                    if (this.GetData(Buffer, true))
                    {
                        result = VariantHelper.op_Implicit(Marshal.ReadInt16(Buffer) != 0);
                    }
                    else
                    {
                        // A missing value becomes a variant Null, where GetAsBoolean gives false.
                        result = Variants.Null();
                    }
                }
                finally
                {
                    Marshal.FreeHGlobal(Buffer);
                }
            }
            return result;
        }

        protected internal override int GetDataSize()
        {
            int result = 2;
            return result;
        }

        protected internal override int GetDefaultWidth()
        {
            int result;
            // The default width is the longer of the two texts, with a null text counting as 0; on
            // a tie the true text's length is used, which is the same number.
            if ((FTextValues[0]?.Length ?? 0) > (FTextValues[1]?.Length ?? 0))
            {
                result = FTextValues[0]?.Length ?? 0;
            }
            else
            {
                result = FTextValues[1]?.Length ?? 0;
            }
            return result;
        }

        protected internal override void SetAsBoolean(bool Value)
        {
            IntPtr Buffer;
            if (this.DataSet.IsManaged)
            {
                this.SetData(VariantHelper.op_Implicit(Value), true);
            }
            else
            {
                Buffer = Marshal.AllocHGlobal(2);
                try
                {
                    // True is written as 1 and false as 0 in the 2-byte slot.
                    if (Value)
                    {
                        Marshal.WriteInt16(Buffer, 1);
                    }
                    else
                    {
                        Marshal.WriteInt16(Buffer, 0);
                    }
                    this.SetData(Buffer, true);
                }
                finally
                {
                    Marshal.FreeHGlobal(Buffer);
                }
            }
        }

        protected internal override void SetAsString(string Value)
        {
            int Len;
            bool isFalse;
            bool isTrue;
            string falseText;
            string trueText;
            Len = Value?.Length ?? 0;
            // Empty input picks the side whose text is empty, checking the false text first; when
            // both texts are non-empty, the field is cleared. Example: with an empty false text
            // and a non-empty true text, empty input stores false.
            if (Len == 0)
            {
                if ((FTextValues[0]?.Length ?? 0) == 0)
                {
                    this.SetAsBoolean(false);
                }
                else if ((FTextValues[1]?.Length ?? 0) == 0)
                {
                    this.SetAsBoolean(true);
                }
                else
                {
                    this.Clear();
                }
            }
            else
            {
                // Non-empty input is compared by CompareText, ignoring case, with bdn of the false
                // text from position 1 over the input's length. The false text is tried before the
                // true text.
                falseText = Elrevia.Delphi.Units.System.bdn(FTextValues[0], 1, Len);
                isFalse = SysUtils.CompareText(Value, falseText) == 0;
                if (isFalse)
                {
                    this.SetAsBoolean(false);
                }
                else
                {
                    trueText = Elrevia.Delphi.Units.System.bdn(FTextValues[1], 1, Len);
                    isTrue = SysUtils.CompareText(Value, trueText) == 0;
                    if (isTrue)
                    {
                        this.SetAsBoolean(true);
                    }
                    else
                    {
                        // Neither text matched, so DatabaseErrorFmt receives the rejected input
                        // and the field's DisplayName.
                        string errorFormat = Elrevia.Delphi.Units.System.bah(typeof(DBConsts), cs.akt(""));
                        object[] args = new object[2];
                        args[0] = Value;
                        args[1] = this.DisplayName;
                        Db.DatabaseErrorFmt(errorFormat, args, null);

                    }
                }
            }
        }

        protected internal override void SetVarValue([Variant] object Value)
        {
            // The variant is converted to bool and stored through SetAsBoolean.
            this.SetAsBoolean(VariantHelper.op_Implicit(Value));
        }

        [Browsable(false)]
        public bool Value
        {
            get
            {
                bool result = this.GetAsBoolean();
                return result;
            }
            set
            {
                this.SetAsBoolean(value);

            }
        }

        [Browsable(true)]
        public string DisplayValues
        {
            get
            {
                string result = FDisplayValues;
                return result;
            }
            set
            {
                this.SetDisplayValues(value);

            }
        }

        [CLSCompliant(false), ComVisible(false)]
        public class ks : TField.mn
        {
            /// <summary>
            /// A single factory instance, created when ks is initialized.
            /// </summary>
            public static ks boa = new ks();

            public ks()
            {
                this.FInstanceTypeHandle = typeof(TBooleanField).TypeHandle;
                this.FClassParent = TField.mn.FieldClass;
            }

            static ks()
            {
                // Forces TBooleanField's static constructor to run, and through it Units.Db's,
                // before the factory builds fields.
                RuntimeHelpers.RunClassConstructor(typeof(TBooleanField).TypeHandle);
            }

            public override object akz(Component AOwner)
            {
                object result = new TBooleanField(AOwner);
                return result;
            }
        }
    }
}
