/*
 * Value type holding a layer index, an ordering value and a title. Its static constructor forces
 * the GisLayerDLG unit's class constructor to run first.
 */
namespace LayerInfo
{
	using System.Runtime.CompilerServices;
	using System.Runtime.InteropServices;
	using Elrevia.Delphi;
	using Elrevia.Delphi.Units;
	using LorlaRel.NDK;
	
	[StructLayout(LayoutKind.Auto)]
	internal struct LayerDescriptor
	{
		static LayerDescriptor()
		{
			RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisLayerDLG)
				.TypeHandle);
		}

		public int LayerIndex;

		public int Order;

		public string Title;
	}
}
