using System;
using System.Runtime.InteropServices;

namespace Elrevia.Vcl {
	public partial class EOleSysError {
		/// <summary>
		/// An empty Message takes the system's text for ErrorCode.
		/// </summary>
		public EOleSysError([In] string Message, [HRESULT]int ErrorCode, int HelpContext)
			: base(string.IsNullOrEmpty(Message) ? Marshal.GetExceptionForHR(ErrorCode).Message : Message) {
			errorCodeValue = ErrorCode;
			HelpLink = HelpContext.ToString();
		}
	}
}
