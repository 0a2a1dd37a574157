/*
 * Forces the static constructors of the runtime, VCL helper, definitions, resource, SQL query,
 * vector layer, parameter, control-utility, legend-form, viewer and ADO units to run before this
 * class is used. This class and GisControlLegendWinForm each force the other's initialization.
 */
namespace LorlaRel.NDK.Units {
	public sealed class GisControlLegendVectorWizWFrm {
		/// <summary>
		/// Order matters for any dependency between the listed types. If one of them is already
		/// initializing on this thread, for example GisControlLegendWinForm reaching back here, the
		/// runtime returns at once, so that type may still be partly set up.
		/// </summary>
		static GisControlLegendVectorWizWFrm() {
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisControlLegendVectorWizWFrm).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Delphi.Units.System).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Classes).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.SysUtils).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Variants).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisDefs).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisResource).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisSqlQuery).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisLayerVector).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisParams).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisControlVarious).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisControlLegendWinForm).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisViewer).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.ADOInt).TypeHandle);
			EnsureInitialized();
		}

		/// <summary>
		/// An empty method. Calling it from outside runs the static constructor if it has not run
		/// yet.
		/// </summary>
		public static void EnsureInitialized() {}
	}
}
