/*
 * Set form of TExecuteOption; eoExecuteNoRecords, at ordinal 3, maps to bit 0x8.
 */
using Elrevia.Delphi;
using System;
namespace Elrevia.Vcl {
	[TSetElementType(typeof(TExecuteOption))][Serializable][Flags]
	public enum TExecuteOptions : byte {
		eoAsyncExecute = 0x1,
		eoAsyncFetch = 0x2,
		eoAsyncFetchNonBlocking = 0x4,
		eoExecuteNoRecords = 0x8
	}
}
