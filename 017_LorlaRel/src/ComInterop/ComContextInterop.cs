/*
 * Checks once which COM object-context entry points can be used, then fetches the current object
 * context through the one that was found. EnsureInitialized picks a branch with
 * IsWindows2000OrLater. It then sets the Has flags by passing decoded names to GdiNative helpers
 * and testing each result against zero. CurrentObjectContext always calls EnsureInitialized first.
 * It prefers CoGetObjectContext, then GetObjectContext, and otherwise returns null. The static
 * constructor forces several runtime units to initialize before any member is used.
 */
namespace ComInterop
{
	using System;
	using System.Runtime.CompilerServices;
	using System.Runtime.InteropServices;
	using System.Security;
	using Elrevia.Vcl;
	using Elrevia.Vcl.Units;
	using GdiInterop;
	
	internal sealed class ComContextInterop
	{
		/// <summary>
		/// Set only in the else branch of EnsureInitialized; CurrentObjectContext uses it to choose
		/// GetObjectContext when HasCoGetContext is false.
		/// </summary>
		internal static bool HasComPlus;
		
		/// <summary>
		/// Can become true only when IsWindows2000OrLater holds, and it takes precedence over
		/// HasComPlus in CurrentObjectContext.
		/// </summary>
		internal static bool HasCoGetContext;
		
		internal static bool HasSafeRef;
		
		/// <summary>
		/// Set to true before any probing, so EnsureInitialized probes at most once, even if a
		/// probe finds nothing.
		/// </summary>
		internal static bool Initialized;
		
		/// <summary>
		/// Cdecl import that returns its context through the ref argument; CurrentObjectContext
		/// passes the HRESULT to OleCheck.
		/// </summary>
		[DllImport("mtxex.dll", EntryPoint = "GetObjectContext", CharSet = CharSet.Ansi,
			SetLastError = true, CallingConvention = CallingConvention.Cdecl)]
		[SuppressUnmanagedCodeSecurity]
		[return: HRESULT]
		internal static extern int GetObjectContext(ref IObjectContext context);
		
		/// <summary>
		/// Receives the interface id marshalled as a pointer to a GUID and returns the context
		/// through the ref argument.
		/// </summary>
		[DllImport("ole32.dll", EntryPoint = "CoGetObjectContext", CharSet = CharSet.Ansi,
			SetLastError = true)]
		[SuppressUnmanagedCodeSecurity]
		[return: HRESULT]
		internal static extern int CoGetObjectContext([MarshalAs(UnmanagedType.LPStruct)] Guid interfaceId,
			ref IObjectContext context);
		
		/// <summary>
		/// Forces the class constructors of the runtime, GdiNative, Variants and ComObj units to
		/// run before this class's members are used.
		/// </summary>
		static ComContextInterop()
		{
			RuntimeHelpers.RunClassConstructor(typeof(ComContextInterop).TypeHandle);
			RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Delphi.Units.System).TypeHandle);
			RuntimeHelpers.RunClassConstructor(typeof(GdiNative).TypeHandle);
			RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Variants).TypeHandle);
			RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.ComObj).TypeHandle);
			EmptyInit();
		}
		
		/// <summary>
		/// The size field must be set before the struct is passed by reference to
		/// GdiNative.j8CbHKKDMS. The result is true only for platform id 2 with major version 5 or
		/// higher: platform 2 with major 6 gives true, and major 4 gives false.
		/// </summary>
		internal static bool IsWindows2000OrLater()
		{
			bool result;
			_OSVERSIONINFO versionInfo = default(_OSVERSIONINFO);
			versionInfo.dwOSVersionInfoSize = (uint)Marshal.SizeOf(versionInfo);
			GdiNative.j8CbHKKDMS(ref versionInfo);
			result = versionInfo.dwPlatformId == 2u && versionInfo.dwMajorVersion >= 5u;
			return result;
		}
		
		/// <summary>
		/// On the true branch only HasCoGetContext can become true, and on the false branch only
		/// HasComPlus and HasSafeRef. A zero module handle leaves every flag false.
		/// </summary>
		internal static void EnsureInitialized()
		{
			if (!Initialized)
			{
				Initialized = true;
				IntPtr module;
				if (IsWindows2000OrLater())
				{
					module = GdiNative.Sw5bbnpXTk(TextHelpers.DecodeBase64Unicode(""));
					if (module != IntPtr.Zero)
					{
						HasCoGetContext = GdiNative.gdvbChV7g8(module,
							TextHelpers.DecodeBase64Unicode("QwBvAEcAZQB0AE8AYgBqAGUAYwB0AEMAbwBuAHQAZQB4AHQA")) != IntPtr.Zero;
					}
				}
				else
				{
					module = GdiNative.Sw5bbnpXTk(TextHelpers.DecodeBase64Unicode(""));
					if (module != IntPtr.Zero)
					{
						HasComPlus = GdiNative.gdvbChV7g8(module, TextHelpers.DecodeBase64Unicode("")) != IntPtr.Zero;
						HasSafeRef = GdiNative.gdvbChV7g8(module,
							TextHelpers.DecodeBase64Unicode("UwBhAGYAZQBSAGUAZgA=")) != IntPtr.Zero;
					}
				}
			}
		}
		
		/// <summary>
		/// Starts with context as null. If neither flag is set, it returns null without calling
		/// into COM.
		/// </summary>
		internal static IObjectContext CurrentObjectContext()
		{
			EnsureInitialized();
			IObjectContext context = null;
			if (HasCoGetContext)
			{
				// The interface id is parsed by the Guid constructor from the decoded text; this
				// call's HRESULT is not passed to OleCheck.
				CoGetObjectContext(new Guid(TextHelpers.DecodeBase64Unicode(
					"ewA1ADEAMwA3ADIAQQBFADAALQBDAEEARQA3AC0AMQAxAEMARgAtAEIARQA4ADEALQAwADAAQQBBADAAMABBADIARgBBADIANQB9AA==")),
					ref context);
			}
			else if (HasComPlus)
			{
				// OleCheck turns a failing HRESULT from GetObjectContext into an exception instead
				// of returning a null context.
				Elrevia.Vcl.Units.ComObj.OleCheck(GetObjectContext(ref context));
			}
			else
			{
				context = null;
			}
			return context;
		}
		
		internal static void EmptyInit()
		{
		}
		
		/// <summary>
		/// Groups one private field for each object-context, transaction and shared-property
		/// interface type.
		/// </summary>
		private class ContextInterfaces
		{
			private IObjectContext ObjectContext;
			
			private IGetContextProperties GetContextProperties;
			
			private IEnumNames EnumNames;
			
			private ISecurityProperty SecurityProperty;
			
			private IObjectControl ObjectControl;
			
			private IObjectContextActivity ObjectContextActivity;
			
			private ITransactionContext TransactionContext;
			
			private ITransactionContextEx TransactionContextEx;
			
			private ISharedProperty SharedProperty;
			
			private ISharedPropertyGroup SharedPropertyGroup;
			
			private ISharedPropertyGroupManager SharedPropertyGroupManager;
			
			static ContextInterfaces()
			{
			}
		}
	}
}
