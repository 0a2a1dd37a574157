/*
 * Makes sure the runtime, definitions, vector layer, symbol, viewer, resource, font-legend and
 * parameter units are initialized whenever this class is first touched. It has no other behaviour.
 */
namespace LorlaRel.NDK.Units {
	public sealed class GisControlLegendSYMWinForm {
		static GisControlLegendSYMWinForm() {
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisControlLegendSYMWinForm).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Delphi.Units.System).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisDefs).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisLayerVector).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisSymbol).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisViewerWnd).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisResource).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisControlLegendFNTWinForm).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisViewer).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisParams).TypeHandle);
			EnsureInitialized();
		}

		/// <summary>
		/// Has an empty body. Any call to it triggers the static constructor first, which forces
		/// the dependency chain above to load.
		/// </summary>
		public static void EnsureInitialized() {}
	}
}
