/*
 * Component-state flag set over twelve elements. csNotificationSent is bit 11 (0x800), which does
 * not fit in a byte, so the underlying type is ushort.
 */
using System;
using Elrevia.Delphi;
namespace Elrevia.Vcl {
	[TSetElementType(typeof(TComponentStateFlag))][Serializable][Flags]
	public enum TComponentState : ushort {
		csLoading = 0x1,
		csReading = 0x2,
		csWriting = 0x4,
		csDestroying = 0x8,
		csDesigning = 0x10,
		csAncestor = 0x20,
		csUpdating = 0x40,
		csFixups = 0x80,
		csFreeNotification = 0x100,
		csInline = 0x200,
		csDesignInstance = 0x400,
		csNotificationSent = 0x800
	}
}
