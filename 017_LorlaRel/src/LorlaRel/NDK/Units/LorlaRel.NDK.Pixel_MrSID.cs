/*
 * Declares native functions of ttkMrSID7.dll as P/Invoke methods and, when the class is first
 * used, initializes the units it depends on and registers one key entry. Each extern method maps
 * one exported cdecl function, and string arguments are marshaled as ANSI. Every function after
 * the two that take strings receives an int _instance as its first argument. The static IntPtr
 * fields and the instance counter are process-wide state that the rest of the assembly can reach.
 * The static constructor initializes its dependencies in a fixed order and then calls
 * RegisterSidKeys, which needs GisDefs to be initialized first.
 */
using System;

using Elrevia.Delphi.System;
using static Elrevia.Vcl.Units.SysUtils;
using static Elrevia.Vcl.Units.Classes;
using static Elrevia.Vcl.Units.Types;
using Elrevia.Vcl.Graphics;
using static Elrevia.Vcl.Units.Variants;
using System.Runtime.InteropServices;
using System.Security;
using LorlaRel.NDK;
using LorlaRel.RTL;

#pragma warning disable 1591
#region LorlaRel.NDK.Units
namespace LorlaRel.NDK.Units
{
	public sealed class GisLayerMrSID
	{
		/// <summary>
		/// DLL call
		/// </summary>
		[DllImport("ttkMrSID7.dll", EntryPoint = "ttkMrSID_SetUp", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
		[SuppressUnmanagedCodeSecurity]
		public static extern int fnSetUp([In] string _key);
		
		/// <summary>
		/// DLL call
		/// </summary>
		[DllImport("ttkMrSID7.dll", EntryPoint = "ttkMrSID_InitSID", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
		[SuppressUnmanagedCodeSecurity]
		public static extern int fnInit([In] string _sidFilePath, [In] string _password);
		
		/// <summary>
		/// DLL call
		/// </summary>
		[DllImport("ttkMrSID7.dll", EntryPoint = "ttkMrSID_ImageHeight", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
		[SuppressUnmanagedCodeSecurity]
		public static extern int fnImageHeight([In] int _instance);
		
		/// <summary>
		/// DLL call
		/// </summary>
		[DllImport("ttkMrSID7.dll", EntryPoint = "ttkMrSID_ImageWidth", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
		[SuppressUnmanagedCodeSecurity]
		public static extern int fnImageWidth([In] int _instance);
		
		/// <summary>
		/// DLL call
		/// </summary>
		[DllImport("ttkMrSID7.dll", EntryPoint = "ttkMrSID_NumBands", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
		[SuppressUnmanagedCodeSecurity]
		public static extern int fnNumBands([In] int _instance);
		
		/// <summary>
		/// DLL call
		/// </summary>
		[DllImport("ttkMrSID7.dll", EntryPoint = "ttkMrSID_DataType", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
		[SuppressUnmanagedCodeSecurity]
		public static extern int fnDataType([In] int _instance);
		
		/// <summary>
		/// DLL call
		/// </summary>
		[DllImport("ttkMrSID7.dll", EntryPoint = "ttkMrSID_ColorSpace", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
		[SuppressUnmanagedCodeSecurity]
		public static extern int fnColorSpace([In] int _instance);
		
		/// <summary>
		/// DLL call
		/// </summary>
		[DllImport("ttkMrSID7.dll", EntryPoint = "ttkMrSID_ImageResX", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
		[SuppressUnmanagedCodeSecurity]
		public static extern double fnImageResX([In] int _instance);
		
		/// <summary>
		/// DLL call
		/// </summary>
		[DllImport("ttkMrSID7.dll", EntryPoint = "ttkMrSID_ImageResY", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
		[SuppressUnmanagedCodeSecurity]
		public static extern double fnImageResY([In] int _instance);
		
		/// <summary>
		/// DLL call
		/// </summary>
		[DllImport("ttkMrSID7.dll", EntryPoint = "ttkMrSID_ImageOriginX", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
		[SuppressUnmanagedCodeSecurity]
		public static extern double fnImageOriginX([In] int _instance);
		
		/// <summary>
		/// DLL call
		/// </summary>
		[DllImport("ttkMrSID7.dll", EntryPoint = "ttkMrSID_ImageOriginY", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
		[SuppressUnmanagedCodeSecurity]
		public static extern double fnImageOriginY([In] int _instance);
		
		/// <summary>
		/// DLL call
		/// </summary>
		[DllImport("ttkMrSID7.dll", EntryPoint = "ttkMrSID_SetZoom", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
		[SuppressUnmanagedCodeSecurity]
		public static extern int fnSetZoom([In] int _instance, [In] int _zoomLevel);
		
		/// <summary>
		/// DLL call
		/// </summary>
		[DllImport("ttkMrSID7.dll", EntryPoint = "ttkMrSID_LoadStrip", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
		[SuppressUnmanagedCodeSecurity]
		public static extern void fnLoadStrip([In] int _instance, [In] int _lineStart, [In] int _lines, [In] int _xLeft, [In] int _width);
		/// <summary>
		/// Passes the caller's byte array to native code. A byte[] is blittable, so the marshaler
		/// pins it and passes a pointer to its first element for the duration of this call instead
		/// of copying it. The array's length is not part of the signature, so this call gives the
		/// native side no size.
		/// </summary>
		[DllImport("ttkMrSID7.dll", EntryPoint = "ttkMrSID_SetBuffer", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
		[SuppressUnmanagedCodeSecurity]
		public static extern void fnSetBuffer([In] int _instance, byte[] _imgBuffer);
		
		/// <summary>
		/// DLL call
		/// </summary>
		[DllImport("ttkMrSID7.dll", EntryPoint = "ttkMrSID_SetBands", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
		[SuppressUnmanagedCodeSecurity]
		public static extern void fnSetBands([In] int _instance, [In] ushort _redBand, [In] ushort _greenBand, [In] ushort _blueBand);
		
		/// <summary>
		/// DLL call
		/// </summary>
		[DllImport("ttkMrSID7.dll", EntryPoint = "ttkMrSID_SetGridBand", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
		[SuppressUnmanagedCodeSecurity]
		public static extern int fnSetGridBand([In] int _instance, [In] short _gridBand);
		
		/// <summary>
		/// DLL call
		/// </summary>
		[DllImport("ttkMrSID7.dll", EntryPoint = "ttkMrSID_MaxZoomLevel", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
		[SuppressUnmanagedCodeSecurity]
		public static extern int fnMaxZoomLevel([In] int _instance);
		
		/// <summary>
		/// DLL call
		/// </summary>
		[DllImport("ttkMrSID7.dll", EntryPoint = "ttkMrSID_MaxValue", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
		[SuppressUnmanagedCodeSecurity]
		public static extern float fnMaxValue([In] int _instance);
		
		/// <summary>
		/// DLL call
		/// </summary>
		[DllImport("ttkMrSID7.dll", EntryPoint = "ttkMrSID_MinValue", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
		[SuppressUnmanagedCodeSecurity]
		public static extern float fnMinValue([In] int _instance);
		
		/// <summary>
		/// DLL call
		/// </summary>
		[DllImport("ttkMrSID7.dll", EntryPoint = "ttkMrSID_NoDataValue", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
		[SuppressUnmanagedCodeSecurity]
		public static extern float fnNoDataValue([In] int _instance);
		
		/// <summary>
		/// DLL call
		/// </summary>
		[DllImport("ttkMrSID7.dll", EntryPoint = "ttkMrSID_FreeSID", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
		[SuppressUnmanagedCodeSecurity]
		public static extern void fnFree([In] int _instance);
		/// <summary>
		/// Static, so one counter is shared by every caller in the process. It starts at 0 and is
		/// internal, so any code in this assembly can read or change it.
		/// </summary>
		internal static int ActiveInstanceCount;
		/// <summary>
		/// These IntPtr fields start as IntPtr.Zero. The extern methods above do not read them,
		/// because the runtime resolves each extern from its DllImport EntryPoint name when it is
		/// first called.
		/// </summary>
		internal static IntPtr SetUpProc;
		internal static IntPtr InitSidProc;
		internal static IntPtr ImageHeightProc;
		internal static IntPtr ImageWidthProc;
		internal static IntPtr NumBandsProc;
		internal static IntPtr DataTypeProc;
		internal static IntPtr ColorSpaceProc;
		internal static IntPtr ImageResXProc;
		internal static IntPtr ImageResYProc;
		internal static IntPtr ImageOriginXProc;
		internal static IntPtr ImageOriginYProc;
		internal static IntPtr SetZoomProc;
		internal static IntPtr LoadStripProc;
		internal static IntPtr SetBufferProc;
		internal static IntPtr SetBandsProc;
		internal static IntPtr SetGridBandProc;
		internal static IntPtr MaxZoomLevelProc;
		internal static IntPtr MaxValueProc;
		internal static IntPtr MinValueProc;
		internal static IntPtr NoDataValueProc;
		internal static IntPtr FreeProc;
		/// <summary>
		/// Two more pointer slots with no matching extern declaration above. Like the others, they
		/// start as IntPtr.Zero.
		/// </summary>
		internal static IntPtr ReservedProcA;
		internal static IntPtr ReservedProcB;
		
		/// <summary>
		/// Runs once, before the first access to any static member. Each RunClassConstructor call
		/// makes that type's static initializer finish before the next line runs, so any type not
		/// yet initialized is initialized in the listed order. If one of them throws, initializing
		/// this class fails with a TypeInitializationException and RegisterSidKeys is never
		/// reached.
		/// </summary>
		static GisLayerMrSID()
		{
			// Names this class itself. Its initializer is already running on this thread, so the
			// runtime returns without running it again.
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisLayerMrSID).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Delphi.Units.System).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GdiInterop.GdiNative).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Graphics).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.SysUtils).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Classes).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Math).TypeHandle);
			// GisDefs must be initialized before the last line runs, because RegisterSidKeys calls
			// GisDefs.GisKeyList().
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisDefs).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisResource).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisMappedFiles).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisViewer).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisLayerPixel).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisParams).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisBaseObject).TypeHandle);
			RegisterSidKeys();
		}
		/// <summary>
		/// Public, so it can also be called directly. Each call makes one more Add with the same
		/// three values, and what the list does with a repeated entry is decided by GisKeyList's
		/// Add.
		/// </summary>
		public static void RegisterSidKeys()
		{
			// Each of the three arguments is decoded at run time from Base64-encoded Unicode text
			// by TextHelpers.DecodeBase64Unicode, and all three go into a single Add call.
			GisDefs.GisKeyList().Add(TextHelpers.DecodeBase64Unicode("TQBSAFMASQBEAA=="), TextHelpers.DecodeBase64Unicode("UABBAFMAUwA="), TextHelpers.DecodeBase64Unicode("RAAxADIAOQAxADMANQA5AEMANgA2AEIAQQA4ADQAMgAzADEAMwA1ADIAMQA4AEMAQQAzADEAMABDADkAMQBFAA=="));
		}
	}
}
#endregion
#pragma warning restore 1591
