using System;

namespace Elrevia.Vcl
{
    public partial class THandleHelper
    {
        /// <summary>Two handles compared (TFont compares its cached handle with a zero handle).</summary>
        public static bool op_Equality ([THandle] IntPtr ALeft, [THandle] IntPtr ARight)
        {
            return ALeft == ARight;
        }

        public static bool op_Inequality ([THandle] IntPtr ALeft, [THandle] IntPtr ARight)
        {
            return ALeft != ARight;
        }
    }
}
