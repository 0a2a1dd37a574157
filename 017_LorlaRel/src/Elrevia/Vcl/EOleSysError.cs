/*
 * Defines an exception that carries an HRESULT error code, plus a nested singleton factory that
 * builds it from a message, code and help context; creating that factory first runs this class's
 * static constructor, which in turn runs the ComObj unit's initializer.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Resources;
using Elrevia.Delphi;

namespace Elrevia.Vcl {
	[Elrevia.Delphi.TUnitName("Elrevia.Vcl.ComObj")]
	public partial class EOleSysError : EOleError {
		[System.CLSCompliant(false)]
		[System.Runtime.InteropServices.ComVisible(false)]
		public class ClassFactory : EOleError.ik {
			static public ClassFactory Instance;
			public ClassFactory() : base() {
				// Ties the factory to the exception type it produces and to EOleError's factory as
				// its parent.
				FInstanceTypeHandle = typeof(EOleSysError).TypeHandle;
				FClassParent = EOleError.ik.bid;
			}
			static ClassFactory() {
				Instance = new ClassFactory();
				RuntimeHelpers.RunClassConstructor(typeof(EOleSysError).TypeHandle);
			}
			public virtual object CreateException([In] string Message, [HRESULT]int ErrorCode, int HelpContext) {
				object rt_result = default(object);
				rt_result = new EOleSysError(Message, ErrorCode, HelpContext);
				return rt_result;
			}
		}
		/// <summary>
		/// Holds the HRESULT as given, with no validation, and the getter returns it unchanged.
		/// </summary>
		internal int errorCodeValue;
		static EOleSysError() {
			RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.ComObj).TypeHandle);
		}
		[Browsable(false)]
		[HRESULT]
		public int ErrorCode
		{
			[return: HRESULT]
			get { /* Getter */
				int rt_result = default(int);
				int TempValue;
				TempValue = errorCodeValue;
				rt_result = TempValue;
				return rt_result;
			}
			[param: HRESULT]
			set { /* Setter */
				errorCodeValue = value;
			}
		}
	}
}
