/*
 * Makes sure, in a fixed order, that the system, class, graphics, ini-file and GIS units this
 * pixel-store layer depends on are initialized, and then calls InitializePixelStore. The class has
 * no other members, so its only work happens when the type is first used.
 */
using Elrevia.Delphi;
using Elrevia.Delphi.System;
using static Elrevia.Vcl.Units.SysUtils;
using static Elrevia.Vcl.Units.Classes;
using static Elrevia.Vcl.Units.IniFiles;
using Elrevia.Vcl.Forms;
using static Elrevia.Vcl.Units.Types;
using Elrevia.Vcl.Graphics;
using System.Data.OleDb;
using LorlaRel.NDK.ADO;
using LorlaRel.RTL;
using LorlaRel.Sys.DB;
using LorlaRel.NDK;

#pragma warning disable 1591
#region LorlaRel.NDK.Units
namespace LorlaRel.NDK.Units
{
	public sealed class GisLayerPixelStore
	{
		/// <summary>
		/// Runs once, before the class is first used. GisDefs, GisResource, GisMappedFiles and
		/// GisViewer are initialized before GisLayerPixel and GisPixelStore, so those four have
		/// finished before either of the two is initialized from here. A failure in any listed type
		/// makes this class's initialization throw a TypeInitializationException.
		/// </summary>
		static GisLayerPixelStore()
		{
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisLayerPixelStore).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Delphi.Units.System).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.SysUtils).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Classes).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GdiInterop.GdiNative).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Graphics).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.IniFiles).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisDefs).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisResource).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisMappedFiles).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisViewer).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisLayerPixel).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisPixelStore).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisBaseObject).TypeHandle);
			InitializePixelStore();
		}
		public static void InitializePixelStore()
		{
		}
	}
}
#endregion
#pragma warning restore 1591
