/*
 * Groups an arbitrary object with a Component in one value type.
 */
using System.ComponentModel;
using System.Runtime.InteropServices;

namespace ComponentHolders
{
	[StructLayout(LayoutKind.Auto)]
	internal struct ComponentHolder
	{
		public object Tag;

		public Component Owner;

		static ComponentHolder()
		{
		}
	}
}
