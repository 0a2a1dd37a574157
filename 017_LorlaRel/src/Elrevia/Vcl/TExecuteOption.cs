/*
 * Four execute-option ordinals 0 to 3, serving as the element type of TExecuteOptions.
 */
namespace Elrevia.Vcl {
	public enum TExecuteOption : byte {
		eoAsyncExecute = 0x0,
		eoAsyncFetch = 0x1,
		eoAsyncFetchNonBlocking = 0x2,
		eoExecuteNoRecords = 0x3
	}
}
