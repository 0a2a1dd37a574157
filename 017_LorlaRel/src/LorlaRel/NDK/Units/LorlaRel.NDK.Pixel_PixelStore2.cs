/*
 * Initializes, in a fixed order, the units that the second pixel-store layer depends on, and then
 * calls InitializePixelStore2. Other code depends on this ordering: the ADO variant's class
 * initializes this class, which in turn initializes GisLayerPixel and GisFilePixelStore2.
 */
using Elrevia.Delphi;
using Elrevia.Delphi.System;
using static Elrevia.Vcl.Units.SysUtils;
using static Elrevia.Vcl.Units.Classes;
using static Elrevia.Vcl.Units.Types;
using Elrevia.Vcl.FileCtrl;
using Elrevia.Vcl.Forms;
using Elrevia.Vcl.StdCtrls;
using Elrevia.Vcl.Graphics;
using Elrevia.Vcl.Toolwin;
using LorlaRel.RTL;
using LorlaRel.NDK;

#pragma warning disable 1591
#region LorlaRel.NDK.Units
namespace LorlaRel.NDK.Units
{
	public sealed class GisLayerPixelStore2
	{
		/// <summary>
		/// Runs once, on first use of the class. GisLayerPixel is initialized before
		/// GisFilePixelStore2, and Classes and Types are initialized last, after GisBaseObject,
		/// unless something else initialized them earlier. An exception from any of these ends this
		/// class's initialization with a TypeInitializationException.
		/// </summary>
		static GisLayerPixelStore2()
		{
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisLayerPixelStore2).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Delphi.Units.System).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GdiInterop.GdiNative).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Graphics).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.SysUtils).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisDefs).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisResource).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisViewer).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisLayerPixel).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisFilePixelStore2).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisBaseObject).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Classes).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Types).TypeHandle);
			InitializePixelStore2();
		}
		public static void InitializePixelStore2()
		{
		}
	}
}
#endregion
#pragma warning restore 1591
