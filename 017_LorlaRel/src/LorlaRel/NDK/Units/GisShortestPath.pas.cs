/*
 * Resets link-cost options and clears a visited flag on graph items. The class constructor first
 * makes sure the units it uses are initialized, including GisRTree.
 */
#pragma warning disable 1591

using System;
using Elrevia.Delphi;
using Elrevia.Delphi.Units;
using Elrevia.Vcl;
using Elrevia.Vcl.Design;
using Elrevia.Vcl.Units;


namespace LorlaRel.NDK.Units
{
	public sealed class GisShortestPath
	{
		static GisShortestPath()
		{
			// Asking for this type's own class constructor from inside it returns at once, since
			// the runtime already counts it as running on this thread.
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisShortestPath).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Delphi.Units.System).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Classes).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Math).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Variants).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisViewer).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisLayerVector).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisDefs).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisRTree).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisResource).TypeHandle);
			// This is the last step of the class constructor, so it runs after every listed unit
			// is initialized.
			InitializeShortestPath();
		}

		/// <summary>
		/// Puts the link-cost settings back to their start values: no envelope, a scale of 1.7e+308
		/// and the default cost mode.
		/// </summary>
		internal static void InitializeLinkCostOptions([System.Runtime.InteropServices.In] ObjectModel.DelphiObject target)
		{
			ObjectModel.DelphiObject item = target;
			item.Envelope = null;
			item.Scale = 1.7e+308;
			item.Options = RouteModel.LinkCostMode.Default;
		}

		/// <summary>
		/// Only the visited flag is reset; the other members keep their values.
		/// </summary>
		internal static void ClearLinkTypeFlag([System.Runtime.InteropServices.In] Graph.EnvelopeBounds target)
		{
			Graph.EnvelopeBounds item = target;
			item.visited = false;
		}

		public static void InitializeShortestPath()
		{
		}
	}
}
