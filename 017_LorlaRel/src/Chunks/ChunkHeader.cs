/*
 * Plain value type grouping a chunk's position, version, flags, three byte arrays and count,
 * offset and size values, with no behavior.
 */
using System;
using System.Runtime.InteropServices;

namespace Chunks
{
    [StructLayout(LayoutKind.Auto)]
    internal struct ChunkHeader
    {
        public int Left;
        public int Top;
        public int Version;
        public uint Flags;
        public byte[] HeaderBytes;
        public byte[] PaletteBytes;
        public byte[] DataBytes;
        public int Count;
        public int Offset;
        public int Size;

        static ChunkHeader()
        {
        }
    }
}
