/*
 * Lists the scroll bar choices; XssBoth (3) equals XssHorizontal (1) plus XssVertical (2).
 */
using System;
using System.Runtime.InteropServices;
namespace EvvaVik
{
	// Enums:
	[Guid("54C608D2-4128-4AAD-A36A-89BD5D0F16D4")]
    public enum XScrollStyle
	{
        XssNone = 0,
        XssHorizontal = 1,
        XssVertical = 2,
        XssBoth = 3
	}

}
