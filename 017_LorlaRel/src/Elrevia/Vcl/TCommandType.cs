/*
 * Six command kinds as byte ordinals 0 to 5, with cmdUnknown at zero.
 */
namespace Elrevia.Vcl {
	public enum TCommandType : byte {
		cmdUnknown = 0x0,
		cmdText = 0x1,
		cmdTable = 0x2,
		cmdStoredProc = 0x3,
		cmdFile = 0x4,
		cmdTableDirect = 0x5
	}
}
