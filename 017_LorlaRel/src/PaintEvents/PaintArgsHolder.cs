/*
 * Wraps a single Windows Forms PaintEventArgs reference in a value type.
 */
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace PaintEvents
{
	[StructLayout(LayoutKind.Auto)]
	internal struct PaintArgsHolder
	{
		public PaintEventArgs PaintArgs;

		static PaintArgsHolder()
		{
		}
	}
}
