/*
 * Fifteen data event kinds as gapless byte ordinals 0 to 0xE. There is no Flags attribute, so each
 * value names a single event and values are not OR-combined.
 */
namespace Elrevia.Vcl {
	public enum TDataEvent : byte {
		deFieldChange = 0x0,
		deRecordChange = 0x1,
		deDataSetChange = 0x2,
		deDataSetScroll = 0x3,
		deLayoutChange = 0x4,
		deUpdateRecord = 0x5,
		deUpdateState = 0x6,
		deCheckBrowseMode = 0x7,
		dePropertyChange = 0x8,
		deFieldListChange = 0x9,
		deFocusControl = 0xA,
		deParentScroll = 0xB,
		deConnectChange = 0xC,
		deReconcileError = 0xD,
		deDisabledStateChange = 0xE
	}
}
