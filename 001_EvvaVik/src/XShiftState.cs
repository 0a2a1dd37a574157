/*
 * Bit values for modifier keys, mouse buttons and double-click that combine by OR; for example,
 * Shift plus Ctrl is 1 | 8 = 9.
 */
using System;
using System.Runtime.InteropServices;
namespace EvvaVik
{
	// Enums:
	[Guid("AA9076D5-590A-4CDC-8448-453F0811D603")]
    public enum XShiftState
	{
        XssShift = 1,
        XssAlt = 2,
        XssCtrl = 8,
        XssLeft = 16,
        XssRight = 32,
        XssMiddle = 64,
        XssDouble = 128
	}

}
