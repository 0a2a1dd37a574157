/*
 * Bundles the measured properties of one font in a struct whose field order the runtime chooses:
 * its name and description strings, a width array, several integer and flag values and a
 * tagTEXTMETRIC block.
 */
namespace App.Interop.Fonts
{
    using Elrevia.Vcl;
    using System.Runtime.InteropServices;

    [StructLayout(LayoutKind.Auto)]
    internal struct TextMetricsRecord
    {
        public int Kind;
        public string FaceName;
        public string Description;
        /// <summary>
        /// This is an array reference, so copies of the struct share the same width array.
        /// </summary>
        public int[] Widths;
        public int Ascent;
        public bool IsItalic;
        public int Spacing;
        public int Rank;
        public int Extent;
        public tagTEXTMETRIC Metrics;
    }
}
