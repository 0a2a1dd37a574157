// STAND-IN written from its callers: the element types of the VCL set types (each set enum of
// 017_LorlaRel names its element type in its TSetElementType attribute). Element i is the ordinal of
// the set's flag 1 << i, in the set's own order.
using System;

namespace Elrevia.Vcl
{
    public enum TReplaceFlag : byte { rfReplaceAll, rfIgnoreCase }
    public enum TComponentStateFlag : byte { csLoading, csReading, csWriting, csDestroying, csDesigning, csAncestor, csUpdating, csFixups, csFreeNotification, csInline, csDesignInstance, csNotificationSent }
    public enum TComponentStyleFlag : byte { csInheritable, csCheckPropAvail, csSubComponent, csTransient }
    public enum TOwnerDrawStateFlag : byte { odSelected, odGrayed, odDisabled, odChecked, odFocused, odDefault, odHotLight, odInactive, odNoAccel, odNoFocusRect, odReserved1, odReserved2, odComboBoxEdit }
    public enum TMaskDirective : byte { mdReverseDir, mdUpperCase, mdLowerCase, mdLiteralChar }
    public enum TResyncModeFlag : byte { rmExact, rmCenter }
    /// <summary>Element of TShiftState.</summary>
    public enum ft : byte { ssShift, ssAlt, ssCtrl, ssLeft, ssRight, ssMiddle, ssDouble }
    /// <summary>Element of TStringsDefined.</summary>
    public enum ga : byte { sdDelimiter, sdQuoteChar, sdNameValueSeparator, sdLineBreak, sdStrictDelimiter }
    /// <summary>Element of TUpdateRecordTypes.</summary>
    public enum fy : byte { rtModified, rtInserted, rtDeleted, rtUnmodified }
}

namespace Elrevia.Delphi
{
    /// <summary>The package flags a TPackageAttribute carries (the low byte of its flags argument).</summary>
    [Flags]
    public enum TPackageFlags : byte { }
}
