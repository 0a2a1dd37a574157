/*
 * Two persist formats, pfADTG as 0 and pfXML as 1, stored in a byte.
 */
namespace Elrevia.Vcl {
	public enum TPersistFormat : byte {
		pfADTG = 0x0,
		pfXML = 0x1
	}
}
