namespace LorlaRel.NDK.Units
{
	/// <summary>
	/// Startup gate of the viewer unit (TGIS_Viewer and its event arguments).
	/// </summary>
	public sealed class GisViewer
	{
		static GisViewer()
		{
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisBaseObject).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisDefs).TypeHandle);
		}
	}
}
