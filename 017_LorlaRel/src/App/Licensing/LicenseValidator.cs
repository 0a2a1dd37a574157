/*
 * Checks a runtime license for a type during construction. It takes two handles from GisBaseObject
 * and, for each handle above 32, passes it with decoded strings to GdiNative.gdvbChV7g8, storing
 * each result in a GisBaseObject field. Each non-zero result in the second group replaces the
 * shared value GisBaseObject.erc with the output of a matching routine, which also receives the
 * previous erc. Two more GisBaseObject calls follow, then erc is compared with a fixed constant,
 * and SysUtils.Abort is called on a mismatch. LicenseValidatorClass is the class reference that
 * links to LicenseBase's class reference and creates validators.
 */
namespace App.Licensing
{
    using Elrevia.Vcl;
    using Elrevia.Vcl.Units;
    using GdiInterop;
    using LicenseHolders;
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using LorlaRel.NDK.Units;

    internal class LicenseValidator : LicenseBase
    {
        public LicenseValidator(Type type)
        {
            // The requested type is stored in TargetType before any check runs.
            this.TargetType = type;
            // This block runs only when ITmWw6eXq returns more than 32. For a value of 32 or less,
            // yBE5iw7K5 keeps its earlier value and hZd2UePrc is not called.
            if (THandleHelper.op_GreaterThan(GisBaseObject.ITmWw6eXq(), (long) 0x20L))
            {
                GisBaseObject.yBE5iw7K5 = GdiNative.gdvbChV7g8(GisBaseObject.ITmWw6eXq(), TextHelpers.DecodeBase64Unicode("QwBoAGUAYwBrAEYAbwByAFUAcABkAGEAdABlAA=="));
                // Only a non-zero result leads to the hZd2UePrc call, which passes the second
                // decoded string and false.
                if (GisBaseObject.yBE5iw7K5 != IntPtr.Zero)
                {
                    GisBaseObject.hZd2UePrc(TextHelpers.DecodeBase64Unicode("TgBEAEsAOABfAFQAUgBJAEEATAA="), false);
                }
            }
            // atUyDtAm5 is called again for every lookup in this block rather than being stored
            // once.
            if (THandleHelper.op_GreaterThan(GisBaseObject.atUyDtAm5(), (long) 0x20L))
            {
                // Each step stores its lookup in its own GisBaseObject field. Only when that field
                // is non-zero does it replace erc, using a routine that takes TweUp0JG5,
                // mWINUBlgi, the same fixed constant and the current erc.
                GisBaseObject.era = GdiNative.gdvbChV7g8(GisBaseObject.atUyDtAm5(), TextHelpers.DecodeBase64Unicode("RAA0ADUANAA4ADQAQgBBAA=="));
                if (GisBaseObject.era != IntPtr.Zero)
                {
                    // Each routine receives the erc left by the steps before it, so the steps form
                    // one chain in this order.
                    GisBaseObject.erc = GisBaseObject.luAbcbYDJ((uint) GisBaseObject.TweUp0JG5, (uint) GisBaseObject.mWINUBlgi, (uint) 0x57e40L, GisBaseObject.erc);
                }
                GisBaseObject.erb = GdiNative.gdvbChV7g8(GisBaseObject.atUyDtAm5(), TextHelpers.DecodeBase64Unicode("RQBEAEEANAAxAEEANwAyAA=="));
                if (GisBaseObject.erb != IntPtr.Zero)
                {
                    GisBaseObject.erc = GisBaseObject.aoVn89W4n((uint) GisBaseObject.TweUp0JG5, (uint) GisBaseObject.mWINUBlgi, (uint) 0x57e40L, GisBaseObject.erc);
                }
                GisBaseObject.Kw7GtNAGv = GdiNative.gdvbChV7g8(GisBaseObject.atUyDtAm5(), TextHelpers.DecodeBase64Unicode("RQBDADMAOQA5AEMAQgBFAA=="));
                if (GisBaseObject.Kw7GtNAGv != IntPtr.Zero)
                {
                    GisBaseObject.erc = GisBaseObject.dGEPEiNGn((uint) GisBaseObject.TweUp0JG5, (uint) GisBaseObject.mWINUBlgi, (uint) 0x57e40L, GisBaseObject.erc);
                }
                GisBaseObject.M7drHWjDd = GdiNative.gdvbChV7g8(GisBaseObject.atUyDtAm5(), TextHelpers.DecodeBase64Unicode("QgAxADIANwAyADMAQQBDAA=="));
                if (GisBaseObject.M7drHWjDd != IntPtr.Zero)
                {
                    GisBaseObject.erc = GisBaseObject.pXKDv02Zo((uint) GisBaseObject.TweUp0JG5, (uint) GisBaseObject.mWINUBlgi, (uint) 0x57e40L, GisBaseObject.erc);
                }
                GisBaseObject.hA2mLCOA1 = GdiNative.gdvbChV7g8(GisBaseObject.atUyDtAm5(), TextHelpers.DecodeBase64Unicode(""));
                if (GisBaseObject.hA2mLCOA1 != IntPtr.Zero)
                {
                    GisBaseObject.erc = GisBaseObject.erd((uint) GisBaseObject.TweUp0JG5, (uint) GisBaseObject.mWINUBlgi, (uint) 0x57e40L, GisBaseObject.erc);
                }
                GisBaseObject.DPtldSMcr = GdiNative.gdvbChV7g8(GisBaseObject.atUyDtAm5(), TextHelpers.DecodeBase64Unicode("RQA2ADUAOABEAEEANQAzAA=="));
                if (GisBaseObject.DPtldSMcr != IntPtr.Zero)
                {
                    GisBaseObject.erc = GisBaseObject.H9QdR41qE((uint) GisBaseObject.TweUp0JG5, (uint) GisBaseObject.mWINUBlgi, (uint) 0x57e40L, GisBaseObject.erc);
                }
                GisBaseObject.hILICOU3Y = GdiNative.gdvbChV7g8(GisBaseObject.atUyDtAm5(), TextHelpers.DecodeBase64Unicode("QQBBADUARAA5ADMARABEAA=="));
                if (GisBaseObject.hILICOU3Y != IntPtr.Zero)
                {
                    GisBaseObject.erc = GisBaseObject.eI66gq49p((uint) GisBaseObject.TweUp0JG5, (uint) GisBaseObject.mWINUBlgi, (uint) 0x57e40L, GisBaseObject.erc);
                }
                GisBaseObject.Y92H6NWVi = GdiNative.gdvbChV7g8(GisBaseObject.atUyDtAm5(), TextHelpers.DecodeBase64Unicode(""));
                if (GisBaseObject.Y92H6NWVi != IntPtr.Zero)
                {
                    GisBaseObject.erc = GisBaseObject.ZhLZbL47R((uint) GisBaseObject.TweUp0JG5, (uint) GisBaseObject.mWINUBlgi, (uint) 0x57e40L, GisBaseObject.erc);
                }
                GisBaseObject.xE2gEko1b = GdiNative.gdvbChV7g8(GisBaseObject.atUyDtAm5(), TextHelpers.DecodeBase64Unicode("RQA5ADEAMABGADYAOABCAA=="));
                if (GisBaseObject.xE2gEko1b != IntPtr.Zero)
                {
                    GisBaseObject.erc = GisBaseObject.VO7Q9n9tp((uint) GisBaseObject.TweUp0JG5, (uint) GisBaseObject.mWINUBlgi, (uint) 0x57e40L, GisBaseObject.erc);
                }
                GisBaseObject.UuJFf2GRb = GdiNative.gdvbChV7g8(GisBaseObject.atUyDtAm5(), TextHelpers.DecodeBase64Unicode("RAAxADYARQA0AEIANQAxAA=="));
                if (GisBaseObject.UuJFf2GRb != IntPtr.Zero)
                {
                    GisBaseObject.erc = GisBaseObject.yoc8bB8d9((uint) GisBaseObject.TweUp0JG5, (uint) GisBaseObject.mWINUBlgi, (uint) 0x57e40L, GisBaseObject.erc);
                }
            }
            // These two calls run whether or not either block above executed, and they run before
            // erc is tested.
            GisBaseObject.Wj5aeOG0H();
            GisBaseObject.ere();
            // A mismatch with the fixed constant ends in SysUtils.Abort; only a match lets the
            // constructor finish normally.
            if (GisBaseObject.erc != 67280423111721L)
            {
                SysUtils.Abort();
            }
        }

        /// <summary>
        /// GisBaseObject's type initializer runs here, so its static fields are set before the
        /// constructor reads them.
        /// </summary>
        static LicenseValidator()
        {
            RuntimeHelpers.RunClassConstructor(typeof(GisBaseObject).TypeHandle);
        }

        public override string LicenseKey
        {
            get
            {
                // The key is decoded again from the embedded string on every read and is not
                // cached.
                return TextHelpers.DecodeBase64Unicode("NAA1ADAAMQA3ADgANwBFAC0ARAA2AEIAMgAtADQANAA1ADIALQA5ADgAMgA1AC0ARQAyADMAMgA3ADgAMQAxADgAMwBBADQA");
            }
        }

        /// <summary>
        /// Does nothing, so the GisBaseObject fields set by the constructor stay as they are.
        /// </summary>
        public override void Dispose()
        {
        }

        [ComVisible(false), CLSCompliant(false)]
        public class LicenseValidatorClass : LicenseBase.LicenseBaseClass
        {
            public static LicenseValidator.LicenseValidatorClass Instance;

            static LicenseValidatorClass()
            {
                // Instance exists before the LicenseValidator initializer runs, which in turn
                // initialises GisBaseObject.
                LicenseValidator.LicenseValidatorClass.Instance = new LicenseValidator.LicenseValidatorClass();
                RuntimeHelpers.RunClassConstructor(typeof(LicenseValidator).TypeHandle);
            }

            public LicenseValidatorClass()
            {
                base.FInstanceTypeHandle = typeof(LicenseValidator).TypeHandle;
                // Sets the parent class reference to LicenseBase's shared class reference.
                base.FClassParent = LicenseBase.LicenseBaseClass.Instance;
            }

            /// <summary>
            /// Creating through this class reference runs the full check in the LicenseValidator
            /// constructor, so it can abort just as direct construction can.
            /// </summary>
            public virtual object CreateInstance(Type b)
            {
                object c = new LicenseValidator(b);
                return c;
            }
        }
    }
}
