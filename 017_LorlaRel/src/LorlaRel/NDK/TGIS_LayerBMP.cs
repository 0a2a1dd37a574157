/*
 * Reads pixel rows from a BMP file for the pixel-layer machinery. It finds each requested row
 * segment by the stored row direction and converts 32-bit or 16-bit file pixels into the 3-byte
 * layout the caller's buffer expects. A nested factory creates instances, and ReadLineBytes
 * computes the file position and fills the buffer. Two static helpers unpack a temporary payload
 * held in a FrameHeaderRecord, which carries the offsets between them. The expansion flags, masks,
 * shifts and row direction are read on every call to ReadLineBytes.
 */
namespace LorlaRel.NDK
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using Elrevia.Delphi.Units;
    using Elrevia.Delphi;
    using Elrevia.Vcl;
    using Elrevia.Vcl.Units;
    using Math = System.Math;
    using LorlaRel.NDK.Units;
    using Interop.FrameRecords;

    [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisLayerBMP")]
    public class TGIS_LayerBMP : TGIS_LayerPixel
    {
        [CLSCompliant(false), ComVisible(false)]
        public class LayerBmpFactory : TGIS_LayerPixel.PixelLayerFactoryBase
        {
            /// <summary>
            /// Shared instance, created once by the static constructor below.
            /// </summary>
            public static LayerBmpFactory Default;
            public LayerBmpFactory()
            {
                this.FInstanceTypeHandle = typeof(TGIS_LayerBMP).TypeHandle;
                this.FClassParent = TGIS_LayerPixel.PixelLayerFactoryBase.edy;
            }
            static LayerBmpFactory()
            {
                LayerBmpFactory.Default = new LayerBmpFactory();
                RuntimeHelpers.RunClassConstructor(typeof(TGIS_LayerBMP).TypeHandle);
            }
            public override object CreateInstance()
            {
                object Result = new TGIS_LayerBMP();
                return Result;
            }

        }

        internal int RowDirection;

        /// <summary>
        /// When set, file pixels take four bytes and are reduced to three on read; it is checked
        /// before Expand24To16, so it wins if both are set.
        /// </summary>
        internal bool Expand24To32;
        internal bool Expand24To16;
        /// <summary>
        /// Mask and shift pairs that Unpack16To24 applies to each 16-bit pixel to isolate blue,
        /// green and red.
        /// </summary>
        internal ushort RedMask;
        internal ushort GreenMask;
        internal ushort BlueMask;
        internal int RedShift;
        internal int GreenShift;
        internal int BlueShift;
        public TGIS_LayerBMP()
            : base()
        {
            // Adds the persistent flag while keeping whatever subtype flags the base constructor
            // set.
            this.FSubType |= TGIS_LayerSubType.gisLayerSubTypePersistent;
        }
        protected internal override int ReadLineBytes(ref byte[] _buffer, [In]int _offset, [In]int _linenr, [In]int _start, [In]int _bytes)
        {
            // The record starts with a null Payload, so in the expanded modes ResizeBuffer below
            // yields a fresh zero-filled array.
            FrameHeaderRecord record = default(FrameHeaderRecord);
            record.Bottom = _offset;
            int fileStart;
            int bytesRead;
            try
            {
                if (this.Expand24To32)
                {
                    // Converts requested 3-byte output to file bytes: 30 bytes is 10 pixels, read
                    // as 40 file bytes, and a _start of 6 maps to 8.
                    record.UinnsNh0Z = _bytes / 3 << 2;
                    record.Payload = ResizeBuffer(record.Payload, record.UinnsNh0Z);
                    // Reads go to the start of the temporary payload, while Bottom keeps the
                    // caller's offset for unpacking.
                    record.Reserved2 = 0;
                    fileStart = _start / 3 << 2;
                }
                else if (this.Expand24To16)
                {
                    record.UinnsNh0Z = _bytes / 3 << 1;
                    record.Payload = ResizeBuffer(record.Payload, record.UinnsNh0Z);
                    record.Reserved2 = 0;
                    fileStart = _start / 3 << 1;
                }
                else
                {
                    // Without conversion, the file bytes land directly in the caller's buffer at
                    // _offset.
                    record.Payload = _buffer;
                    record.Reserved2 = record.Bottom;
                    record.UinnsNh0Z = _bytes;
                    fileStart = _start;
                }

                if (this.RowDirection > 0)
                {
                    record.Right = this.bitsOffset + this.imageSize + fileStart - (_linenr + 1) * this.realLineWidth;
                }
                else
                {
                    record.Right = this.bitsOffset + fileStart + _linenr * this.realLineWidth;
                }
                fileStream.Seek(record.Right, TSeekOrigin.soBeginning);
                // bytesRead is the stream's count, so in expanded modes it counts file bytes, such
                // as 40 for 30 output bytes.
                bytesRead = fileStream.Read(ref record.Payload, record.Reserved2, record.UinnsNh0Z);
                if (this.Expand24To32)
                {
                    Unpack32To24(ref _buffer, ref record);
                }
                else if (this.Expand24To16)
                {
                    Unpack16To24(ref _buffer, this, ref record);
                }
            }
            catch (Exception ex)
            {
                // A non-Exception throwable arrives wrapped; the inner object is unwrapped and
                // kept in baf before the read error is raised with the layer's Path.
                object wrapped = ex;
                if (ex is RuntimeWrappedException)
                {
                    wrapped = ((RuntimeWrappedException)ex).WrappedException;
                }
                Elrevia.Delphi.Units.System.baf = wrapped;
                throw new EGIS_Exception(GisResource.GIS_RS_ERR_FILEREAD, Path, 0);
            }
            return bytesRead;
        }
        private static byte[] ResizeBuffer(byte[] source, int length)
        {
            // A negative length gives an empty array; up to the shorter of the two lengths is
            // copied from source, and the rest stays zero.
            byte[] result = new byte[length < 0 ? 0 : length];
            if (length > 0 && source != null)
            {
                int count = Math.Min(source.Length, length);
                if (count > 0)
                {
                    Array.Copy(source, result, count);
                }
            }
            return result;
        }
        private static void Unpack32To24([In]ref byte[] buffer, [In]ref FrameHeaderRecord record)
        {
            record.Left = record.UinnsNh0Z / 4;
            record.Right = record.Bottom;
            record.Reserved1 = record.Reserved2;
            // Runs Left times, copying the first three bytes of each four-byte group and skipping
            // the fourth; output advances by 3 and input by 4.
            for (int pixel = 1; pixel <= record.Left; pixel++)
            {
                for (int component = 0; component < 3; component++)
                {
                    buffer[record.Right + component] = record.Payload[record.Reserved1 + component];
                }
                record.Right = record.Right + 3;
                record.Reserved1 = record.Reserved1 + 4;
            }
            // Drops the temporary payload once its pixels are copied out.
            record.Payload = null;
        }
        private static void Unpack16To24([In]ref byte[] buffer, [In] TGIS_LayerBMP layer, [In]ref FrameHeaderRecord record)
        {
            record.Left = record.UinnsNh0Z / 2;
            record.Right = record.Bottom;
            record.Reserved1 = record.Reserved2;
            for (int pixel = 0; pixel < record.Left; pixel++)
            {
                // Pixels are little-endian, so bytes 0x1F then 0x7C form the value 0x7C1F.
                ushort value = (ushort)(record.Payload[record.Reserved1] + (record.Payload[record.Reserved1 + 1] << 8));
                // Each channel is masked, moved by its stored shift, truncated to a byte and
                // shifted left 3, which scales a 5-bit value to 0 through 248; output order is
                // blue, green, red.
                buffer[record.Right] = (byte)((byte)((value & layer.BlueMask) << layer.BlueShift) << 3);
                record.Right = record.Right + 1;
                buffer[record.Right] = (byte)((byte)((value & layer.GreenMask) >> layer.GreenShift) << 3);
                record.Right = record.Right + 1;
                buffer[record.Right] = (byte)((byte)((value & layer.RedMask) >> layer.RedShift) << 3);
                record.Right = record.Right + 1;
                record.Reserved1 = record.Reserved1 + 2;
            }
            record.Payload = null;
        }

        static TGIS_LayerBMP()
        {
            RuntimeHelpers.RunClassConstructor(typeof(GisLayerBMP).TypeHandle);
        }
    }
}
