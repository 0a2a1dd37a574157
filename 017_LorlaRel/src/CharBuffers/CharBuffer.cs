/*
 * Pairs one character with a StringBuilder; copying the struct copies the reference, so copies
 * share one builder.
 */
#pragma warning disable 1574,1584,1591

using System;
using System.Runtime.InteropServices;
using System.Text;

namespace CharBuffers
{
    [StructLayout(LayoutKind.Auto )]
    internal struct CharBuffer
    {
        public char Symbol;
        public System.Text.StringBuilder Buffer;
    }
}
