/*
 * Two locale choices, loInvariantLocale as 0 and loUserLocale as 1; not a flag set.
 */
namespace Elrevia.Vcl {
	public enum TLocaleOptions : byte {
		loInvariantLocale = 0x0,
		loUserLocale = 0x1
	}
}
