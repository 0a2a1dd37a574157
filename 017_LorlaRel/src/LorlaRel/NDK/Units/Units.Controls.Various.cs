/*
 * Converts lengths between spin-edit units by passing every value through twips, at 1440 per inch.
 * The static constructor forces the listed types to initialize before this class is used, and
 * EnsureInitialized gives callers a way to trigger that.
 */
using System.Runtime.InteropServices;

namespace LorlaRel.NDK.Units {
	public sealed class GisControlVarious {
		/// <summary>
		/// Runs the static constructors of the listed types in order before this one finishes. The
		/// runtime does not rerun a type already initializing on this thread, which covers the
		/// first call on this class itself.
		/// </summary>
		static GisControlVarious() {
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisControlVarious).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Delphi.Units.System).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(ColorHelper.RgbPacker).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Messages).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.SysUtils).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisDefs).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisControlAttributes).TypeHandle);
			EnsureInitialized();
		}

		/// <summary>
		/// Converts in two stages, first to twips and then from twips to the target unit. For
		/// example, 96 px becomes 96*1440/96 = 1440 twips, then 1440/1440*2.54*10 = 25.4 mm.
		/// </summary>
		internal static double ConvertUnits(
			[In] double _value,
			[In] TGIS_SpinEditUnits _fromUnits,
			[In] TGIS_SpinEditUnits _toUnits
		) {
			double twips;
			int ppi;
			
			// Pixel conversion always assumes 96 pixels per inch, whatever the actual screen
			// resolution.
			ppi = 96;
			// 1 mm is 1440/25.4 twips, about 56.69, and 1 pt is 20 twips.
			switch (_fromUnits) {
				case TGIS_SpinEditUnits.spinPX:
					twips = _value*1440/ppi;
					break;
				case TGIS_SpinEditUnits.spinMM:
					twips = _value*1440/2.54/10;
					break;
				case TGIS_SpinEditUnits.spinIN:
					twips = _value*1440;
					break;
				case TGIS_SpinEditUnits.spinPT:
					twips = _value*1440/72;
					break;
				// Any unit not listed is taken to be twips already, so the value passes through
				// unchanged.
				default:
					twips = _value;
					break;
			}
			double result;
			
			// 1440 twips give 96 px, 25.4 mm, 1 in or 72 pt, so 72 pt converted to px yields 96.
			switch (_toUnits) {
				case TGIS_SpinEditUnits.spinPX:
					result = twips/1440*ppi;
					break;
				case TGIS_SpinEditUnits.spinMM:
					result = twips/1440*2.54*10;
					break;
				case TGIS_SpinEditUnits.spinIN:
					result = twips/1440;
					break;
				case TGIS_SpinEditUnits.spinPT:
					result =twips/1440*72;
					break;
				default:
					result = twips;
					break;
			}
			return result;
		}

		public static void EnsureInitialized() {}
	}
}
