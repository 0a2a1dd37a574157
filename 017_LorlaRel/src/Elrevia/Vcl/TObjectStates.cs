/*
 * Set form of TObjectState. stClosed, at ordinal 0, is bit 0x1, so an empty set is zero rather
 * than stClosed.
 */
using System;
using Elrevia.Delphi;
namespace Elrevia.Vcl {
	[TSetElementType(typeof(TObjectState))][Serializable][Flags]
	public enum TObjectStates : byte {
		stClosed = 0x1,
		stOpen = 0x2,
		stConnecting = 0x4,
		stExecuting = 0x8,
		stFetching = 0x10
	}
}
