/*
 * Two connect options: coConnectUnspecified is 0 and coAsyncConnect is 1.
 */
namespace Elrevia.Vcl {
	public enum TConnectOption : byte {
		coConnectUnspecified = 0x0,
		coAsyncConnect = 0x1
	}
}
