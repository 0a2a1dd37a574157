/*
 * Declares a record holding parameters, a title, an active flag and a description, plus an off/on
 * byte enum and two flags enums that store sets of field types and dataset states as bit masks.
 */
using System;
using System.Runtime.InteropServices;

namespace Records {
    [StructLayout(LayoutKind.Auto)]
    internal struct ParamsRecord {
        public Elrevia.Vcl.TParams Parameters;

        public String Title;

        public Boolean IsActive;

        public String Description;
    }
}

namespace ToggleChoices {
    internal enum BinaryChoice : byte {
        /// <summary>
        /// Off is 0 and On is 1, each stored in one byte.
        /// </summary>
        Off,

        On,
    }
}

namespace Ndk.FieldTypeByteSets {
    [Serializable]
    [Flags]
    [Elrevia.Delphi.TSetElementType(typeof(Elrevia.Vcl.TFieldType))]
    public enum FieldTypeSet : byte {
        /// <summary>
        /// Subtraction binds tighter than shift, so 1 &lt;&lt; 1 - 1 is 1 &lt;&lt; 0 = 1, and each
        /// later member doubles up to 128.
        /// </summary>
        FlagOne = 1 << 1 - 1,

        FlagTwo = 1 << 2 - 1,

        FlagFour = 1 << 3 - 1,

        FlagEight = 1 << 4 - 1,

        FlagSixteen = 1 << 5 - 1,

        FlagThirtyTwo = 1 << 6 - 1,

        FlagSixtyFour = 1 << 7 - 1,

        FlagOneTwentyEight = 1 << 8 - 1,
    }
}

namespace DataSetStates {
    [Serializable]
    [Flags]
    [Elrevia.Delphi.TSetElementType(typeof(Elrevia.Vcl.TDataSetState))]
    public enum DataSetStates2 : ushort {
        FlagOne = 1 << 1 - 1,

        FlagTwo = 1 << 2 - 1,

        FlagFour = 1 << 3 - 1,

        FlagEight = 1 << 4 - 1,

        FlagSixteen = 1 << 5 - 1,

        FlagThirtyTwo = 1 << 6 - 1,

        FlagSixtyFour = 1 << 7 - 1,

        FlagOneTwentyEight = 1 << 8 - 1,

        FlagTwoFiftySix = 1 << 9 - 1,

        FlagFiveTwelve = 1 << 10 - 1,

        FlagOneThousand24 = 1 << 11 - 1,

        FlagTwoThousand48 = 1 << 12 - 1,

        /// <summary>
        /// Thirteen one-bit members end at 1 &lt;&lt; 12 = 4096, which fits the ushort base.
        /// </summary>
        FlagFourThousand96 = 1 << 13 - 1,
    }
}
