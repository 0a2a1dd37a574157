/*
 * Five object state ordinals 0 to 4, serving as the element type of TObjectStates.
 */
namespace Elrevia.Vcl {
	public enum TObjectState : byte {
		stClosed = 0x0,
		stOpen = 0x1,
		stConnecting = 0x2,
		stExecuting = 0x3,
		stFetching = 0x4
	}
}
