/*
 * Holds a single Enabled flag for history state, with no other behavior.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

using Elrevia.Vcl;
namespace HistoryState
{
	[StructLayout(LayoutKind.Auto)]
	internal struct HistoryFlags
	{
		static HistoryFlags()
		{
		}

		public bool Enabled;
	}
}
