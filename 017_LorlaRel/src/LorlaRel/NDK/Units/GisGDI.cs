/*
 * Holds two fixed index tables and a direct binding to the Windows GDI call that draws several
 * polylines at once. It also forces a chain of other units' static setup to run before any of its
 * own members are used, and calling the empty method from outside is what triggers that chain.
 */
using System;
using Elrevia.Vcl;
using Elrevia.Delphi.Units;
using Elrevia.Vcl.Units;
using Elrevia.Delphi;
using LorlaRel.NDK;
using LorlaRel.NDK.Units;
namespace LorlaRel.NDK.Units
{
	public sealed class GisGDI
	{
		/// <summary>
		/// Eight entries, each equal to its own position; readonly stops the array from being
		/// replaced, but its elements can still be written.
		/// </summary>
		internal static readonly ushort   [] IndexMap = new ushort   [] { 0, 1, 2, 3, 4, 5, 6, 7 };
		/// <summary>
		/// Sixteen entries that use each value from 1 to 16 exactly once.
		/// </summary>
		internal static readonly ushort   [] PermutationTable = new ushort   [] { 1, 16, 11, 6, 13, 4, 14, 5, 12, 3, 15, 2, 9, 8, 7, 10 };
		static GisGDI()
		{
			// Each call runs that type's static constructor now, in this order, unless it has
			// already run; a throw there surfaces here as a TypeInitializationException and leaves
			// this type unusable.
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Delphi.Units.System).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(ColorHelper.RgbPacker).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Graphics).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Math).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.SysUtils).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Types).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisDefs).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisResource).TypeHandle);
				EnsureInitialized();
		}
		/// <summary>
		/// PointStructs holds every vertex back to back, Points holds how many vertices each
		/// polyline takes, and p4 is how many entries of Points to use; a false result leaves the
		/// error code readable through Marshal.GetLastWin32Error.
		/// </summary>
		[System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "PolyPolyline", SetLastError = true, CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
		[System.Security.SuppressUnmanagedCodeSecurity]
		extern public static Elrevia.Delphi.LongBool  WinApiPolyPolyline( IntPtr  DC, [System.Runtime.InteropServices.In] Elrevia.Vcl.TPoint [] PointStructs, [System.Runtime.InteropServices.In] int [] Points, System.UInt32  p4);
		/// <summary>
		/// Because the class declares an explicit static constructor, the first call to this method
		/// runs that constructor and its whole dependency chain before returning.
		/// </summary>
		public static void EnsureInitialized()
		{
		}
	}
}
