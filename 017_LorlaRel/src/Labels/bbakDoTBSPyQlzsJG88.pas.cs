/*
 * Pairs a text string with an integer value for one label.
 */
using System.Runtime.InteropServices;

namespace Labels
{
    [StructLayout(LayoutKind.Auto)]
    internal struct LabelState
    {
        public string Text;
        public int Value;

        static LabelState()
        {
        }
    }
}
