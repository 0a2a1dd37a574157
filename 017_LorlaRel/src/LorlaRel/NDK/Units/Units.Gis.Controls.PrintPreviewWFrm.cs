/*
 * Initializes the runtime, definitions, viewer, print-preview and resource units. It reaches back
 * into GisControlPrintPreview, whose initialization in turn requests this class.
 */
namespace LorlaRel.NDK.Units {
	public sealed class GisControlPrintPreviewWFrm {
		static GisControlPrintPreviewWFrm() {
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisControlPrintPreviewWFrm).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Delphi.Units.System).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisDefs).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisViewer).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisControlPrintPreview).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisResource).TypeHandle);
			EnsureInitialized();
		}

		public static void EnsureInitialized() {}
	}
}
