/*
 * Initializes the units that the ADO-backed pixel store depends on, and then calls
 * InitializePixelStoreAdo2. It does this by way of GisLayerPixelStore2, whose own initializer
 * brings in the pixel layer chain.
 */
using Elrevia.Delphi;
using Elrevia.Delphi.System;

using LorlaRel.NDK;

#pragma warning disable 1591
#region LorlaRel.NDK.Units
namespace LorlaRel.NDK.Units
{
	public sealed class GisLayerPixelStoreAdo2
	{
		/// <summary>
		/// Initializes GisLayerPixelStore2 before GisFilePixelStoreAdo2, so the layer chain is
		/// ready before the ADO file type's initializer runs here.
		/// </summary>
		static GisLayerPixelStoreAdo2()
		{
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisLayerPixelStoreAdo2).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Delphi.Units.System).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisDefs).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisResource).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisLayerPixelStore2).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisFilePixelStoreAdo2).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisViewer).TypeHandle);
			InitializePixelStoreAdo2();
		}
		public static void InitializePixelStoreAdo2()
		{
		}
	}
}
#endregion
#pragma warning restore 1591
