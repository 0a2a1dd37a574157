namespace LorlaRel.NDK.Units
{
	/// <summary>
	/// Startup gate of the window viewer unit (TGIS_ViewerWnd).
	/// </summary>
	public sealed class GisViewerWnd
	{
		static GisViewerWnd()
		{
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisViewer).TypeHandle);
		}

		/// <summary>
		/// The boxed state value kept in the zoom timer's Tag: (0) idle, (1) a zoom being applied.
		/// Equal states compare equal through object.Equals.
		/// </summary>
		public static object ZoomTimerState(int _state)
		{
			return _state;
		}
	}
}
