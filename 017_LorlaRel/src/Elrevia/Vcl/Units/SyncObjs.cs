/*
 * Waits on a set of kernel handles and returns an HRESULT plus the signalled handle's index.
 * WaitForMultipleHandles checks once whether ole32 exports CoWaitForMultipleHandles and calls it
 * when present. Otherwise WaitForHandlesFallback takes over: it waits while dispatching messages
 * for a window owned by the calling thread, or does a plain WaitForMultipleObjectsEx when no such
 * window is found. GetThreadEvent caches that window per thread.
 */
using System;
using System.Runtime.InteropServices;

namespace Elrevia.Vcl.Units {
	public sealed class SyncObjs {
		static internal bool UseCoWait;
		static internal bool Initialized;
		[ThreadStatic]
		static internal IntPtr ThreadEventHandle;

		[System.Runtime.InteropServices.DllImport("ole32.dll", EntryPoint = "CoWaitForMultipleHandles", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
		[return: HRESULT]
		static internal extern int CoWaitForMultipleHandles(uint flags, uint timeout, uint handleCount, IntPtr[] handles, ref uint index);

		static SyncObjs() {
			Elrevia.Vcl.Units.SyncObjs.Initialized = false;
			EnsureInitialized();
		}

		[return: THandle]
		static internal IntPtr GetThreadEvent() {
			IntPtr result;

			// The search runs again when nothing is cached or the cached handle no longer names a
			// window.
			if ((ThreadEventHandle == IntPtr.Zero) || ((int)GraphicsNative.Api.IsWindow(ThreadEventHandle) == 0)) {
				IntPtr parentWindow;
				if ((SysUtils.Win32Platform == 2) && (SysUtils.Win32MajorVersion >= 5)) {
					parentWindow = (IntPtr)(-3);
				} else
					parentWindow = IntPtr.Zero;
				IntPtr childAfter = IntPtr.Zero;
				// Steps through windows of class "GetNextWindow", resuming after the previous hit,
				// until one belongs to the current thread; if none does, the handle ends as zero.
				do {
					SyncObjs.ThreadEventHandle = GraphicsNative.Api.FindWindowEx(
					  parentWindow,
					  childAfter,
					  "GetNextWindow",
					  IntPtr.Zero
					);
					childAfter = SyncObjs.ThreadEventHandle;
				} while ((SyncObjs.ThreadEventHandle != IntPtr.Zero) && (GraphicsNative.Api.GetWindowThreadProcessId(SyncObjs.ThreadEventHandle, IntPtr.Zero) != GraphicsNative.Api.GetCurrentThreadId()));
			}
			result = ThreadEventHandle;
			return result;
		}

		[return: HRESULT]
		static internal int WaitForHandlesFallback(uint flags, uint timeout, uint handleCount, [System.Runtime.InteropServices.In] IntPtr[] handles, ref uint index) {
			uint waitResult = (uint)0;
			int result;

			IntPtr window = GetThreadEvent();
			if (window != System.IntPtr.Zero) {
				tagMSG msg;
				for (; ; ) {
					waitResult = GraphicsNative.Api.MsgWaitForMultipleObjectsEx(handleCount, handles, timeout, 191, flags);
					// A result equal to handleCount means input arrived rather than a handle being
					// signalled, so one message is dispatched and the wait repeats.
					if (waitResult == (0 + handleCount)) {
						if ((int)GraphicsNative.Api.PeekMessage(out msg, window, 0, 0, 1) != 0) {
							GraphicsNative.Api.TranslateMessage(ref msg);
							GraphicsNative.Api.DispatchMessage(ref msg);
						}
					} else
						break;
				}
			} else {
				waitResult = GraphicsNative.Api.WaitForMultipleObjectsEx(
				  handleCount,
				  handles,
				  (Elrevia.Delphi.LongBool)(-((((flags & /*COWAIT_WAITALL*/ 1) != 0) != false) ? 1 : 0)),
				  timeout,
				  (Elrevia.Delphi.LongBool)(-((((flags & /*COWAIT_ALERTABLE*/ 2) != 0) != false) ? 1 : 0))
				);
			}

			if (waitResult == 0x102 /*WAIT_TIMEOUT*/)
				result = unchecked((int)0x8001011F) /*RPC_E_TIMEOUT*/;
			else if (waitResult == 0xC0 /*WAIT_IO_COMPLETION*/)
				result = unchecked((int)0x80010115) /*RPC_S_CALLPENDING*/;
			else {
				result = 0;
				// Abandoned results start at 128. For example, 129 with three handles gives index
				// 1 and result 0.
				if ((waitResult >= 128) && (waitResult < (128 + handleCount)))
					index = (waitResult - 128);
				else
					index = (waitResult - 0);
			}
			return result;
		}

		static internal void InitializeCoWait() {
			Initialized = true;
			IntPtr module = GraphicsNative.Api.GetModuleHandle("ole32");
			if (module != IntPtr.Zero) {
				UseCoWait = GraphicsNative.Api.GetProcAddress(module, "CoWaitForMultipleHandles") != System.IntPtr.Zero;
			}
		}

		[return: HRESULT]
		static internal int WaitForMultipleHandles(uint flags, uint timeout, uint handleCount, [System.Runtime.InteropServices.In] IntPtr[] handles, ref uint index) {
			// InitializeCoWait sets Initialized before its lookup, so the check runs once even
			// when ole32 is not loaded.
			if (!Initialized) {
				InitializeCoWait();
			}
			int result;
			if (UseCoWait) result = CoWaitForMultipleHandles(flags, timeout, handleCount, handles, ref index); else result = WaitForHandlesFallback(flags, timeout, handleCount, handles, ref index);
			return result;
		}

		public static void EnsureInitialized() {
		}
	}
}
