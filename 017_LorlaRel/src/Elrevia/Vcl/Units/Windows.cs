/*
 * Provides helpers for the 'Windows' module: the static constructor runs the System and Types
 * class constructors before initialization, the CreateMutex overloads forward to _CreateMutex, and
 * RGB packs colour bytes.
 */
#pragma warning disable 1587    // XML comment is not placed on a valid language element (for help-comments)

namespace Elrevia.Vcl.Units
{
	using System.Runtime.CompilerServices;
	using System.Runtime.InteropServices;
	using Elrevia.Delphi;
	/// <summary>
	/// The base class implementation of module:'Windows'
	/// PAS header file: 'Windows.pas'
	/// </summary>

	internal sealed partial class Windows {
		static Windows() {
			RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Delphi.Units.System).TypeHandle);
			RuntimeHelpers.RunClassConstructor(typeof(Types).TypeHandle);
			initialization();
		}

		internal static int CreateMutex([In] _SECURITY_ATTRIBUTES lpMutexAttributes, LongBool bInitialOwner, string lpName) {
			// Any nonzero LongBool is turned into exactly 1, so _CreateMutex always gets 0 or 1.
			int Result = _CreateMutex(ref lpMutexAttributes, (int)bInitialOwner != 0 ? 1 : 0, lpName);
			return Result;
		}

		internal static int CreateMutex(global::System.IntPtr lpMutexAttributes, LongBool bInitialOwner, string lpName) {
			int Result = _CreateMutex(lpMutexAttributes, (int)bInitialOwner != 0 ? 1 : 0, lpName);
			return Result;
		}

		internal static uint RGB(byte r, byte g, byte b) {
			// Red fills the low byte, green the next and blue the third, so RGB(1, 2, 3) gives
			// 0x030201.
			uint Result = r | (uint)g << 8 | (uint)b << 16;
			return Result;
		}

		internal static void initialization() {
		}
	}
}
