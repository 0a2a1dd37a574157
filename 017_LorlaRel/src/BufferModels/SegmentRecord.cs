/*
 * Holds the fixed 648-byte identification header of a terrain elevation file, with one field per
 * header field, and reads it from a TStream. Callers run AllocateBuffers to create every array at
 * its field width, then ReadFrom to fill the fields in file order and return the byte total. After
 * copying the struct, they call CloneArrays so the copy stops sharing arrays with its source. The
 * widths in AllocateBuffers and the counts in ReadFrom must stay equal field for field.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using Elrevia.Vcl;

namespace BufferModels
{

    /// <summary>
    /// Identification header of a terrain elevation file. It is 648 bytes in total, stored as
    /// fixed-length fields in file order. Single-byte fields are values. Every other field is an
    /// array sized by AllocateBuffers.
    /// </summary>
    [StructLayout(LayoutKind.Auto)]
    internal struct SegmentRecord
    {
        /// <summary>
        /// Fields are declared in file order, but LayoutKind.Auto lets the runtime reorder them in
        /// memory. The struct therefore cannot be marshalled or overlaid onto raw bytes, and only
        /// the call sequence in ReadFrom fixes the file layout.
        /// </summary>
        public Byte[] Header;
        /// <summary>
        /// This is one of the four single-byte fields, the others being MergeVersion,
        /// SpecificationAmendment and SpecificationChange. They are plain values, so
        /// AllocateBuffers and CloneArrays skip them, and a copy of the struct already carries its
        /// own value.
        /// </summary>
        public Byte SecurityClassification;
        public Byte[] SecurityControl;
        public Byte[] SecurityHandling;
        public Byte[] Reserved1;
        public Byte[] SeriesDesignator;
        public Byte[] ReferenceNumber;
        public Byte[] Reserved2;
        public Byte[] DataEdition;
        public Byte MergeVersion;
        public Byte[] MaintenanceDate;
        public Byte[] MergeDate;
        public Byte[] MaintenanceCode;
        public Byte[] ProducerCode;
        public Byte[] Reserved3;
        public Byte[] ProductSpecification;
        public Byte SpecificationAmendment;
        public Byte SpecificationChange;
        public Byte[] SpecificationDate;
        public Byte[] VerticalDatum;
        public Byte[] HorizontalDatum;
        public Byte[] CollectionSystem;
        public Byte[] CompilationDate;
        public Byte[] Reserved4;
        public Byte[] OriginLatitude;
        public Byte[] OriginLongitude;
        public Byte[] SouthWestLatitude;
        public Byte[] SouthWestLongitude;
        public Byte[] NorthWestLatitude;
        public Byte[] NorthWestLongitude;
        public Byte[] NorthEastLatitude;
        public Byte[] NorthEastLongitude;
        public Byte[] SouthEastLatitude;
        public Byte[] SouthEastLongitude;
        public Byte[] OrientationAngle;
        public Byte[] LatitudeInterval;
        public Byte[] LongitudeInterval;
        public Byte[] LatitudeLineCount;
        public Byte[] LongitudeLineCount;
        public Byte[] PartialCellIndicator;
        public Byte[] Reserved5;
        public Byte[] Reserved6;
        public Byte[] Reserved7;

        /// <summary>
        /// Runs the class constructor of LorlaRel.NDK.Units.GisLayerDTED when this struct's type is
        /// initialized. RuntimeHelpers.RunClassConstructor does nothing if that constructor has
        /// already run.
        /// </summary>
        static SegmentRecord()
        {
            RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisLayerDTED).TypeHandle);
        }

        /// <summary>
        /// Reads the header in sequence from the stream's current position and returns the total
        /// number of bytes read. Call AllocateBuffers first so every array holds the count requested for
        /// it. A complete header returns 648. A smaller total means the stream ended before the
        /// header did. Reading does not stop at a short read, so the caller must check the total.
        /// </summary>
        public int ReadFrom(TStream stream)
        {
            // Each read advances the stream, so the order of these calls is the file layout, and
            // reordering or resizing one shifts every later field. In a complete header, Header
            // starts at 0, OriginLatitude at 185 and Reserved7 at 492, and the header ends at 648.
            int result = 0x0;
            result = result + stream.Read(ref Header, 0x0, 0x3);
            // The single-byte overload receives only a count of 1 instead of an offset and a
            // count. For a complete header, this byte sits at offset 3, right after the 3-byte
            // Header.
            result = result + stream.Read(ref SecurityClassification, 0x1);
            result = result + stream.Read(ref SecurityControl, 0x0, 0x2);
            result = result + stream.Read(ref SecurityHandling, 0x0, 0x1B);
            result = result + stream.Read(ref Reserved1, 0x0, 0x1A);
            result = result + stream.Read(ref SeriesDesignator, 0x0, 0x5);
            result = result + stream.Read(ref ReferenceNumber, 0x0, 0xF);
            result = result + stream.Read(ref Reserved2, 0x0, 0x8);
            result = result + stream.Read(ref DataEdition, 0x0, 0x2);
            result = result + stream.Read(ref MergeVersion, 0x1);
            result = result + stream.Read(ref MaintenanceDate, 0x0, 0x4);
            result = result + stream.Read(ref MergeDate, 0x0, 0x4);
            result = result + stream.Read(ref MaintenanceCode, 0x0, 0x4);
            result = result + stream.Read(ref ProducerCode, 0x0, 0x8);
            result = result + stream.Read(ref Reserved3, 0x0, 0x10);
            result = result + stream.Read(ref ProductSpecification, 0x0, 0x9);
            result = result + stream.Read(ref SpecificationAmendment, 0x1);
            result = result + stream.Read(ref SpecificationChange, 0x1);
            result = result + stream.Read(ref SpecificationDate, 0x0, 0x4);
            result = result + stream.Read(ref VerticalDatum, 0x0, 0x3);
            result = result + stream.Read(ref HorizontalDatum, 0x0, 0x5);
            result = result + stream.Read(ref CollectionSystem, 0x0, 0xA);
            result = result + stream.Read(ref CompilationDate, 0x0, 0x4);
            result = result + stream.Read(ref Reserved4, 0x0, 0x16);
            // The coordinate block starts at offset 185. The origin takes 9 latitude and 10
            // longitude bytes, and then four corners take 7 latitude and 8 longitude bytes each.
            // That gives 185 + 19 + 4 × 15 = 264, where OrientationAngle begins.
            result = result + stream.Read(ref OriginLatitude, 0x0, 0x9);
            result = result + stream.Read(ref OriginLongitude, 0x0, 0xA);
            result = result + stream.Read(ref SouthWestLatitude, 0x0, 0x7);
            result = result + stream.Read(ref SouthWestLongitude, 0x0, 0x8);
            result = result + stream.Read(ref NorthWestLatitude, 0x0, 0x7);
            result = result + stream.Read(ref NorthWestLongitude, 0x0, 0x8);
            result = result + stream.Read(ref NorthEastLatitude, 0x0, 0x7);
            result = result + stream.Read(ref NorthEastLongitude, 0x0, 0x8);
            result = result + stream.Read(ref SouthEastLatitude, 0x0, 0x7);
            result = result + stream.Read(ref SouthEastLongitude, 0x0, 0x8);
            result = result + stream.Read(ref OrientationAngle, 0x0, 0x9);
            result = result + stream.Read(ref LatitudeInterval, 0x0, 0x4);
            result = result + stream.Read(ref LongitudeInterval, 0x0, 0x4);
            result = result + stream.Read(ref LatitudeLineCount, 0x0, 0x4);
            result = result + stream.Read(ref LongitudeLineCount, 0x0, 0x4);
            result = result + stream.Read(ref PartialCellIndicator, 0x0, 0x2);
            // The three trailing reserved blocks (0x65 = 101, then 100, then 156) start at offset
            // 291. Together they take 357 of the 648 bytes.
            result = result + stream.Read(ref Reserved5, 0x0, 0x65);
            result = result + stream.Read(ref Reserved6, 0x0, 100);
            result = result + stream.Read(ref Reserved7, 0x0, 156);
            return result;
        }

        /// <summary>
        /// A copy of this struct shares its arrays with the original. This method gives the copy
        /// its own buffers. It throws NullReferenceException if any array is still null, for
        /// example before AllocateBuffers has run. Single-byte fields are already copied with the struct.
        /// </summary>
        public void CloneArrays()
        {
            // Array.Clone gives a shallow copy, which for a byte array is a full independent copy
            // of its contents. After this runs, writes through either struct no longer affect the
            // other.
            Header = (Byte[])Header.Clone();
            SecurityControl = (Byte[])SecurityControl.Clone();
            SecurityHandling = (Byte[])SecurityHandling.Clone();
            Reserved1 = (Byte[])Reserved1.Clone();
            SeriesDesignator = (Byte[])SeriesDesignator.Clone();
            ReferenceNumber = (Byte[])ReferenceNumber.Clone();
            Reserved2 = (Byte[])Reserved2.Clone();
            DataEdition = (Byte[])DataEdition.Clone();
            MaintenanceDate = (Byte[])MaintenanceDate.Clone();
            MergeDate = (Byte[])MergeDate.Clone();
            MaintenanceCode = (Byte[])MaintenanceCode.Clone();
            ProducerCode = (Byte[])ProducerCode.Clone();
            Reserved3 = (Byte[])Reserved3.Clone();
            ProductSpecification = (Byte[])ProductSpecification.Clone();
            SpecificationDate = (Byte[])SpecificationDate.Clone();
            VerticalDatum = (Byte[])VerticalDatum.Clone();
            HorizontalDatum = (Byte[])HorizontalDatum.Clone();
            CollectionSystem = (Byte[])CollectionSystem.Clone();
            CompilationDate = (Byte[])CompilationDate.Clone();
            Reserved4 = (Byte[])Reserved4.Clone();
            OriginLatitude = (Byte[])OriginLatitude.Clone();
            OriginLongitude = (Byte[])OriginLongitude.Clone();
            SouthWestLatitude = (Byte[])SouthWestLatitude.Clone();
            SouthWestLongitude = (Byte[])SouthWestLongitude.Clone();
            NorthWestLatitude = (Byte[])NorthWestLatitude.Clone();
            NorthWestLongitude = (Byte[])NorthWestLongitude.Clone();
            NorthEastLatitude = (Byte[])NorthEastLatitude.Clone();
            NorthEastLongitude = (Byte[])NorthEastLongitude.Clone();
            SouthEastLatitude = (Byte[])SouthEastLatitude.Clone();
            SouthEastLongitude = (Byte[])SouthEastLongitude.Clone();
            OrientationAngle = (Byte[])OrientationAngle.Clone();
            LatitudeInterval = (Byte[])LatitudeInterval.Clone();
            LongitudeInterval = (Byte[])LongitudeInterval.Clone();
            LatitudeLineCount = (Byte[])LatitudeLineCount.Clone();
            LongitudeLineCount = (Byte[])LongitudeLineCount.Clone();
            PartialCellIndicator = (Byte[])PartialCellIndicator.Clone();
            Reserved5 = (Byte[])Reserved5.Clone();
            Reserved6 = (Byte[])Reserved6.Clone();
            Reserved7 = (Byte[])Reserved7.Clone();
        }

        /// <summary>
        /// Creates a fresh zeroed array for each of the 39 array fields at its header width, so
        /// calling it again discards any earlier contents. Those 39 arrays and the 4 single bytes
        /// add up to 648 bytes. Each width here must equal the count passed in ReadFrom.
        /// </summary>
        public void AllocateBuffers()
        {
            Header = new Byte[3]; // 3
            SecurityControl = new Byte[2]; // 2
            SecurityHandling = new Byte[27]; // 27
            Reserved1 = new Byte[26]; // 26
            SeriesDesignator = new Byte[5]; // 5
            ReferenceNumber = new Byte[15]; // 15
            Reserved2 = new Byte[8]; // 8
            DataEdition = new Byte[2]; // 2
            MaintenanceDate = new Byte[4]; // 4
            MergeDate = new Byte[4]; // 4
            MaintenanceCode = new Byte[4]; // 4
            ProducerCode = new Byte[8]; // 8
            Reserved3 = new Byte[16]; // 16
            ProductSpecification = new Byte[9]; // 9
            SpecificationDate = new Byte[4]; // 4
            VerticalDatum = new Byte[3]; // 3
            HorizontalDatum = new Byte[5]; // 5
            CollectionSystem = new Byte[10]; // 10
            CompilationDate = new Byte[4]; // 4
            Reserved4 = new Byte[22]; // 22
            OriginLatitude = new Byte[9]; // 9
            OriginLongitude = new Byte[10]; // 10
            SouthWestLatitude = new Byte[7]; // 7
            SouthWestLongitude = new Byte[8]; // 8
            NorthWestLatitude = new Byte[7]; // 7
            NorthWestLongitude = new Byte[8]; // 8
            NorthEastLatitude = new Byte[7]; // 7
            NorthEastLongitude = new Byte[8]; // 8
            SouthEastLatitude = new Byte[7]; // 7
            SouthEastLongitude = new Byte[8]; // 8
            OrientationAngle = new Byte[9]; // 9
            LatitudeInterval = new Byte[4]; // 4
            LongitudeInterval = new Byte[4]; // 4
            LatitudeLineCount = new Byte[4]; // 4
            LongitudeLineCount = new Byte[4]; // 4
            PartialCellIndicator = new Byte[2]; // 2
            // Reserved5 is 101 bytes, one more than Reserved6, and matches the 0x65 passed in
            // ReadFrom.
            Reserved5 = new Byte[101]; // 101
            Reserved6 = new Byte[100]; // 100
            Reserved7 = new Byte[156]; // 156
        }
    }

}
