/*
 * Decodes compressed 1536×1536-pixel frames, each with a geographic coverage record, into RGB
 * data. Frames are found either through a table-of-contents file or through a callback that
 * supplies frame descriptions one at a time. The path constructor reads the table of contents into
 * header, boundary-rectangle, frame-index and pathname arrays. The callback constructor groups the
 * supplied frames into sublayers and a flat simple-frame list. GetFrameBitmap and GetFrameRowRGB
 * call SelectFrame, which keeps up to 11 decoded frames in cache slots and loads a missing one
 * from its file. DetectEndian decides byte order, and multi-byte fields pass through the swap
 * helpers.
 */
namespace LorlaRel.NDK
{
    using System;
    using System.ComponentModel;
    using System.IO;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    using Elrevia.Delphi;
    using Elrevia.Vcl;

    using units = LorlaRel.NDK.Units;

    /// <summary>
    /// Holds the parsed table of contents or the callback-built frame lists, plus an 11-slot cache
    /// of decoded frames whose selected slot is Frame. The fields are shared state: the loaders
    /// write them and the pixel methods read them. A frame slot is meaningful only after
    /// SelectFrame has filled it.
    /// </summary>
    [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisFileCADRG")]
    public class TGIS_FileCADRGDecoder : IDisposable
    {
        /// <summary>
        /// Mode value passed to every TFileStream this class opens.
        /// </summary>
        private const ushort OpenReadMode = 0;

        /// <summary>
        /// Colour triple reserved for transparency. GetFrameRowRGB writes it for index 216 and for
        /// slots whose load did not finish. Palette entries that happen to equal it are nudged, so
        /// only transparency produces it. Both file-or-callback constructors set it to 0x01, 0x08,
        /// 0x16.
        /// </summary>
        internal byte TransparentRedValue;
        internal byte TransparentGreenValue;
        internal byte TransparentBlueValue;
        /// <summary>
        /// Either 0 or 1, chosen by comparing a five-byte product type field with two encoded
        /// strings. A value of 1 makes the colour loaders read one byte per palette entry and copy
        /// it into red, green and blue. When neither string matches, ReadFileStructure and
        /// LoadFrameFromFile keep the previous value.
        /// </summary>
        internal byte ProductTypeCode;
        /// <summary>
        /// Callback that fills one simple frame per call and sets its last argument when no frames
        /// remain; LoadFramesFromEvent keeps calling it until then.
        /// </summary>
        internal TGIS_FileCADRG_ReadFrameEvent ReadFrameHandler;
        /// <summary>
        /// Set to true only when ReadFileStructure reaches its end; DoReload resets it to false.
        /// </summary>
        internal bool IsLoaded;
        /// <summary>
        /// Read by each Swap*IfNeeded helper. Only DetectEndian sets it, and only to true; the
        /// file-or-callback constructors and DoReload clear it.
        /// </summary>
        internal bool NeedsByteSwap;
        /// <summary>
        /// Directory part of the path given to the path constructor. Frame file paths are built
        /// under it and must resolve inside it.
        /// </summary>
        internal string BaseDirectory;
        /// <summary>
        /// Pathname strings from the table of contents. Each Offset is relative to the start of the
        /// frame-index component, so GetPathname can match it against the PathnameRecordOffset
        /// stored in frame-index records.
        /// </summary>
        internal TGIS_FileCADRG_PathnameRec[] PathnameRecords;
        internal TGIS_FileCADRG_HeaderRec HeaderRecord;
        /// <summary>
        /// Time each cache slot was last loaded; SelectFrame evicts the slot with the earliest
        /// value when no slot is empty.
        /// </summary>
        internal Elrevia.Delphi.TDateTime[] FrameTimestamps;
        /// <summary>
        /// Eleven cache slots. A FrameFileIndexID of 0xFFFFFFFF marks an empty slot; otherwise it
        /// holds the frame index the slot was loaded for.
        /// </summary>
        internal TGIS_FileCADRG_Frame[] Frames;
        /// <summary>
        /// Index of the cache slot that the loaders and pixel methods work on. SelectFrame sets it
        /// and briefly uses -1 while it searches for an empty slot.
        /// </summary>
        public int Frame;
        /// <summary>
        /// Frame-index records read from the table of contents; LoadFrameFromFile uses its frame
        /// index argument as a position in this array.
        /// </summary>
        public TGIS_FileCADRG_FrameFileIndexRec[] FrameFileIndexRecords;
        public TGIS_FileCADRG_BoundaryRectangleRec[] BoundaryRectangleRecords;
        /// <summary>
        /// Sublayers built by LoadFramesFromEvent. When this list is not null, SelectFrame loads
        /// frames from BDSimpleFramesList instead of FrameFileIndexRecords.
        /// </summary>
        public Elrevia.Vcl.TObjectList BDSubLayersList;
        /// <summary>
        /// Flat list of simple frames in sublayer order. Each sublayer records the index range of
        /// its frames here, and LoadFrameFromSimpleFrame uses its frame index as a position in this
        /// list.
        /// </summary>
        public Elrevia.Vcl.TObjectList BDSimpleFramesList;
        /// <summary>
        /// Collects distinct map descriptions through AddUniqueMap and turns series codes into ids.
        /// </summary>
        public TGIS_FileCADRG_MapSeries MapSeriesCadrg;
        public TGIS_FileCADRG_Sublayer CurrentLayer;
        /// <summary>
        /// Set by Dispose so that a second call frees nothing.
        /// </summary>
        protected internal bool Disposed_;

        /// <summary>
        /// Reads the table of contents at _path during construction, so open and read errors
        /// surface from the constructor. The slots are marked empty before ReadFileStructure runs.
        /// ReadFrameHandler stays null, so SelectFrame later loads frames from
        /// FrameFileIndexRecords.
        /// </summary>
        public TGIS_FileCADRGDecoder([In] string _path)
        {
            HeaderRecord.__Initialize__();
            FrameTimestamps = new Elrevia.Delphi.TDateTime[11];
            TGIS_FileCADRG_Frame[] frames = new TGIS_FileCADRG_Frame[11];
            int i;
            Elrevia.Delphi.TDateTime value;
            for (int index = 0; index < 11; index++)
                frames[index].__Initialize__();
            Frames = frames;
            Frame = 0;
            IsLoaded = false;
            NeedsByteSwap = false;
            // The path is stored in a static field of units.GisFileCADRG that all instances share.
            // ReadFileStructure reads it from there, so constructing another decoder replaces it.
            units.GisFileCADRG.Path = _path;
            BaseDirectory = Elrevia.Vcl.Units.SysUtils.ExtractFilePath(_path);
            TransparentRedValue = 0x01;
            TransparentGreenValue = 0x08;
            TransparentBlueValue = 0x16;
            // Every slot gets the same timestamp and the empty-slot marker. With equal timestamps,
            // the eviction search in SelectFrame picks slot 0.
            value = Elrevia.Delphi.TDateTime.TheTime();
            i = 0;
            do
            {
                FrameTimestamps[i] = value;
                Frames[i].FrameFileIndexID = 0xFFFFFFFF;
                i++;
            }
            while (i != 11);
            MapSeriesCadrg = new TGIS_FileCADRG_MapSeries();
            ReadFileStructure();
        }

        /// <summary>
        /// Builds the frame lists from the callback during construction instead of reading a file.
        /// The static path is set to an empty string and BaseDirectory stays null.
        /// LoadFramesFromEvent leaves BDSubLayersList non-null, so SelectFrame then loads frames
        /// from BDSimpleFramesList.
        /// </summary>
        public TGIS_FileCADRGDecoder([In] TGIS_FileCADRG_ReadFrameEvent _ef)
        {
            HeaderRecord.__Initialize__();
            FrameTimestamps = new Elrevia.Delphi.TDateTime[11];
            TGIS_FileCADRG_Frame[] frames = new TGIS_FileCADRG_Frame[11];
            int i;
            Elrevia.Delphi.TDateTime value;
            for (int index = 0; index < 11; index++)
                frames[index].__Initialize__();
            Frames = frames;
            Frame = 0;
            IsLoaded = false;
            NeedsByteSwap = false;
            units.GisFileCADRG.Path = "";
            ReadFrameHandler = _ef;
            TransparentRedValue = 0x01;
            TransparentGreenValue = 0x08;
            TransparentBlueValue = 0x16;
            value = Elrevia.Delphi.TDateTime.TheTime();
            i = 0;
            do
            {
                FrameTimestamps[i] = value;
                Frames[i].FrameFileIndexID = 0xFFFFFFFF;
                i++;
            }
            while (i != 11);
            MapSeriesCadrg = new TGIS_FileCADRG_MapSeries();
            LoadFramesFromEvent();
        }

        /// <summary>
        /// Forces the static initializer of units.GisFileCADRG to run first, so its static members
        /// are initialized before any instance uses them.
        /// </summary>
        static TGIS_FileCADRGDecoder()
        {
            RuntimeHelpers.RunClassConstructor(typeof(units.GisFileCADRG).TypeHandle);
        }

        /// <summary>
        /// Allocates only the header and the 11 frame slots; no file or callback is read. Slot IDs
        /// are not set to the empty marker here, and MapSeriesCadrg and both lists stay null.
        /// </summary>
        public TGIS_FileCADRGDecoder()
        {
            HeaderRecord.__Initialize__();
            FrameTimestamps = new Elrevia.Delphi.TDateTime[11];
            TGIS_FileCADRG_Frame[] frames = new TGIS_FileCADRG_Frame[11];
            for (int index = 0; index < 11; index++)
                frames[index].__Initialize__();
            Frames = frames;
        }

        /// <summary>
        /// Tells whether fileName resolves to a path under baseDirectory, comparing full paths
        /// without regard to case. A separator is appended to the root so that a base of C:\maps
        /// does not accept C:\mapsX\f. Any exception from Path.GetFullPath, for example on invalid
        /// characters, yields false.
        /// </summary>
        private static bool IsInsideDirectory(string baseDirectory, string fileName)
        {
            try
            {
                // Path.GetFullPath collapses . and .. segments, so a name such as ..\..\x resolves
                // outside the root and fails the prefix test.
                string root = Path.GetFullPath(baseDirectory + Path.DirectorySeparatorChar);
                if (!root.EndsWith(Path.DirectorySeparatorChar.ToString()))
                    root += Path.DirectorySeparatorChar;
                string full = Path.GetFullPath(fileName);
                return full.StartsWith(root, StringComparison.OrdinalIgnoreCase);
            }
            catch (Exception)
            {
                return false;
            }
        }

        /// <summary>
        /// Returns a new array of the requested length that holds the leading elements of source. A
        /// negative length gives an empty array, and a null source gives all default elements. For
        /// example, a source of length 3 resized to 5 keeps elements 0 to 2 and adds two default
        /// values.
        /// </summary>
        private static T[] ResizeArray<T>(T[] source, int length)
        {
            T[] result = new T[length < 0 ? 0 : length];
            if (source != null)
                Array.Copy(source, result, Math.Min(source.Length, result.Length));
            return result;
        }

        /// <summary>
        /// Parses the table-of-contents file named by the static path. It locates the header,
        /// detects byte order, finds four components through the location section, and reads
        /// boundary rectangles, frame-index records and pathname records from them. The pathname
        /// records are read right after the frame-index records without a seek, so those two loops
        /// must stay in this order.
        /// </summary>
        internal void ReadFileStructure()
        {
            ushort index;
            TFileStream stream;
            uint frameIndex;
            ushort last;
            byte[] signature;
            byte[] buffer = new byte[1024];
            int position;
            long offset;
            TGIS_FileCADRG_ComponentLocationRec[] locations = new TGIS_FileCADRG_ComponentLocationRec[4];
            stream = new TFileStream(units.GisFileCADRG.Path, OpenReadMode);
            offset = 0;
            TGIS_FileCADRG_BoundaryLocationRec boundaryLocation = default(TGIS_FileCADRG_BoundaryLocationRec);
            TGIS_FileCADRG_FrameLocationRec frameLocation = default(TGIS_FileCADRG_FrameLocationRec);
            uint lastFrame;
            ushort lastPathname;
            long remaining;
            long count;
            signature = new byte[7];
            // If the first seven bytes equal an encoded signature string, the header is not at
            // offset 0. Up to 1024 bytes from offset 360 are searched for an encoded marker, and
            // the header is taken to start at 360 plus the found position plus 11. A position of
            // 40, for example, gives offset 411. Otherwise reading starts at offset 0.
            stream.ReadBuffer(signature, 7);
            if (Elrevia.Delphi.Units.System.CompareStrings(Elrevia.Delphi.Units.System.BytesToString(signature), TextHelpers.DecodeBase64Unicode("CgBDAEEARAAyADUANgAuAE0AQQBQAA==")) == 0)
            {
                stream.Seek(360L, TSeekOrigin.soBeginning);
                remaining = stream.Size - stream.Position;
                count = System.Math.Min(remaining, 1024L);
                stream.ReadBuffer(buffer, ((int) count));
                position = units.GisFileCADRG.SearchBuffer(buffer, 1024, 0, 0, TextHelpers.DecodeBase64Unicode("UgBQAEYASABEAFIAMAAwADAANAA4AA=="), Elrevia.Vcl.TStringSearchOptions.soDown);
                offset = 360 + position + 11;
            }

            stream.Seek(offset, TSeekOrigin.soBeginning);
            HeaderRecord.Read(stream);
            stream.Seek(4L, TSeekOrigin.soCurrent);
            // Byte order must be known before any field is swapped. DetectEndian therefore runs
            // right after the header is read and before HeaderSectionLength and LocationPhysical
            // are corrected.
            DetectEndian(HeaderRecord.Endian);
            SwapUInt16IfNeeded(ref HeaderRecord.HeaderSectionLength);
            SwapUInt32IfNeeded(ref HeaderRecord.LocationPhysical);
            // LocationPhysical points at the component location section, which
            // ReadComponentLocations parses next.
            stream.Seek((long) HeaderRecord.LocationPhysical, TSeekOrigin.soBeginning);
            // IDs of the four components this method needs. After ReadComponentLocations, each
            // entry's Location is the file offset of that component, or 0 if the section listed no
            // record with that ID.
            locations[0].ID = 148;
            locations[1].ID = 149;
            locations[2].ID = 150;
            locations[3].ID = 151;
            ReadComponentLocations(stream, ref locations, 4);
            // The boundary location record's fields are byte-corrected, but only NumberOfRecords
            // is used. The rectangles are read one after another from the start of the second
            // component.
            stream.Seek((long) locations[0].Location, TSeekOrigin.soBeginning);
            boundaryLocation.Read(stream);
            SwapUInt32IfNeeded(ref boundaryLocation.TableOffset);
            SwapUInt16IfNeeded(ref boundaryLocation.NumberOfRecords);
            SwapUInt16IfNeeded(ref boundaryLocation.RecordLength);
            stream.Seek((long) locations[1].Location, TSeekOrigin.soBeginning);
            // Only the elements added by the resize are initialized; records kept from a previous
            // read keep their state until Read below overwrites them.
            int oldLength = BoundaryRectangleRecords != null ? BoundaryRectangleRecords.Length : 0;
            BoundaryRectangleRecords = ResizeArray(BoundaryRectangleRecords, boundaryLocation.NumberOfRecords);
            for (int k = oldLength; k < BoundaryRectangleRecords.Length; k++)
                BoundaryRectangleRecords[k].__Initialize__();
            index = 0;
            // The loop bound is the count minus one, taken as ushort, then incremented. For 3
            // records, last becomes 3 and indices 0, 1 and 2 are read.
            last = (ushort) (boundaryLocation.NumberOfRecords - 1);
            if (last >= index)
            {
                last++;
                do
                {
                    BoundaryRectangleRecords[index].Read(stream);
                    SwapDoubleIfNeeded(ref BoundaryRectangleRecords[index].NWUpperLeftLatitude);
                    SwapDoubleIfNeeded(ref BoundaryRectangleRecords[index].NWUpperLeftLongitude);
                    SwapDoubleIfNeeded(ref BoundaryRectangleRecords[index].SWLowerLeftLatitude);
                    SwapDoubleIfNeeded(ref BoundaryRectangleRecords[index].SWLowerLeftLongitude);
                    SwapDoubleIfNeeded(ref BoundaryRectangleRecords[index].NEUpperRightLatitude);
                    SwapDoubleIfNeeded(ref BoundaryRectangleRecords[index].NEUpperRightLongitude);
                    SwapDoubleIfNeeded(ref BoundaryRectangleRecords[index].SELowerRightLatitude);
                    SwapDoubleIfNeeded(ref BoundaryRectangleRecords[index].SELowerRightLongitude);
                    SwapDoubleIfNeeded(ref BoundaryRectangleRecords[index].NSVerticalResolution);
                    SwapDoubleIfNeeded(ref BoundaryRectangleRecords[index].EWHorizontalResolution);
                    SwapDoubleIfNeeded(ref BoundaryRectangleRecords[index].LatitudeVerticalInterval);
                    SwapDoubleIfNeeded(ref BoundaryRectangleRecords[index].LongitudeHorizontalInterval);
                    SwapUInt32IfNeeded(ref BoundaryRectangleRecords[index].NumberOfFramesNS);
                    SwapUInt32IfNeeded(ref BoundaryRectangleRecords[index].NumberOfFramesEW);
                    index++;
                }
                while (index != last);
            }

            // The product type comes from the first five bytes of the first boundary rectangle. An
            // exact match with the first encoded string gives 0, and a trimmed match with the
            // second gives 1.
            if (Elrevia.Delphi.Units.System.CompareStrings(Elrevia.Delphi.Units.System.BytesRangeToString(BoundaryRectangleRecords[0].ProductDataType, 0, 5), TextHelpers.DecodeBase64Unicode("QwBBAEQAUgBHAA==")) == 0)
                ProductTypeCode = 0;
            else if (Elrevia.Delphi.Units.System.CompareStrings(Elrevia.Vcl.Units.SysUtils.Trim(Elrevia.Delphi.Units.System.BytesRangeToString(BoundaryRectangleRecords[0].ProductDataType, 0, 5)), TextHelpers.DecodeBase64Unicode("QwBJAEIA")) == 0)
                ProductTypeCode = 0x01;
            stream.Seek((long) locations[2].Location, TSeekOrigin.soBeginning);
            frameLocation.Read(stream);
            SwapUInt32IfNeeded(ref frameLocation.TableOffset);
            SwapUInt32IfNeeded(ref frameLocation.NumberOfFrameFileRecords);
            SwapUInt16IfNeeded(ref frameLocation.NumberOfpathNameRecords);
            SwapUInt16IfNeeded(ref frameLocation.FrameFileRecordLength);
            // The frame-index and pathname arrays are sized from the frame location record; only
            // new frame-index elements are initialized.
            oldLength = FrameFileIndexRecords != null ? FrameFileIndexRecords.Length : 0;
            FrameFileIndexRecords = ResizeArray(FrameFileIndexRecords, (int) frameLocation.NumberOfFrameFileRecords);
            for (int k = oldLength; k < FrameFileIndexRecords.Length; k++)
                FrameFileIndexRecords[k].__Initialize__();
            PathnameRecords = ResizeArray(PathnameRecords, frameLocation.NumberOfpathNameRecords);
            // Frame-index records are read from the start of the fourth component, and the
            // pathname records follow them directly in the same stream.
            stream.Seek((long) locations[3].Location, TSeekOrigin.soBeginning);
            frameIndex = 0;
            // Same count-minus-one loop bound as for the rectangles, here in uint.
            lastFrame = frameLocation.NumberOfFrameFileRecords - 1;
            if (lastFrame >= frameIndex)
            {
                lastFrame++;
                do
                {
                    FrameFileIndexRecords[frameIndex].Read(stream);
                    SwapUInt16IfNeeded(ref FrameFileIndexRecords[frameIndex].BoundaryRectangleNumber);
                    SwapUInt16IfNeeded(ref FrameFileIndexRecords[frameIndex].FrameLocationRowNumber);
                    SwapUInt16IfNeeded(ref FrameFileIndexRecords[frameIndex].FrameLocationColumnNumber);
                    SwapUInt32IfNeeded(ref FrameFileIndexRecords[frameIndex].PathnameRecordOffset);
                    frameIndex++;
                }
                while (frameIndex != lastFrame);
            }

            index = 0;
            lastPathname = (ushort) (frameLocation.NumberOfpathNameRecords - 1);
            if (lastPathname >= index)
            {
                lastPathname++;
                do
                {
                    // Offset is taken relative to the fourth component's start before the record
                    // is read, which is the form in which frame-index records store
                    // PathnameRecordOffset. A record starting 120 bytes into that component gets
                    // Offset 120.
                    PathnameRecords[index].Offset = (uint) (stream.Position - (long) locations[3].Location);
                    // Each pathname record is a two-byte length followed by that many bytes of
                    // text. Path is resized to the length before the text is read into it.
                    stream.ReadBuffer(ref PathnameRecords[index].Length, 2);
                    SwapUInt16IfNeeded(ref PathnameRecords[index].Length);
                    PathnameRecords[index].Path = ResizeArray(PathnameRecords[index].Path, PathnameRecords[index].Length);
                    stream.ReadBuffer(PathnameRecords[index].Path, ((int) PathnameRecords[index].Length));
                    index++;
                }
                while (index != lastPathname);
            }

            stream.Free();
            // IsLoaded is set only after every component has been read without an exception.
            IsLoaded = true;
        }

        /// <summary>
        /// Asks ReadFrameHandler for frames until it reports finished, and groups them into runs. A
        /// run continues while the series id and scale stay the same and each new frame starts at
        /// the previous frame's east longitude and south latitude. A run with at least one existing
        /// file becomes a sublayer through CompleteSublayer, which also appends the run's frames to
        /// BDSimpleFramesList. A run with no existing file has its frames freed.
        /// </summary>
        internal void LoadFramesFromEvent()
        {
            // Existing lists are cleared and reused, so DoReload can call this again; a new list
            // is created only when none exists.
            if (BDSubLayersList != null)
                BDSubLayersList.Clear();
            else
                BDSubLayersList = new Elrevia.Vcl.TObjectList();

            if (BDSimpleFramesList != null)
                BDSimpleFramesList.Clear();
            else
                BDSimpleFramesList = new Elrevia.Vcl.TObjectList();

            // state carries the run being built: its lazily created sublayer, its frames, and the
            // map that AddUniqueMap returned.
            CadrgMaps.CadrgMapState state = default(CadrgMaps.CadrgMapState);
            state.Sublayers = new Elrevia.Vcl.TList();
            TGIS_FileCADRG_SimpleFrame frame;
            int seriesId;
            int scale;
            bool exists;
            int index;
            int previousSeriesId;
            int previousScale;
            string path;
            // One scratch map object is refilled for each existing frame and passed to
            // AddUniqueMap. It is freed in the finally block together with the run's TList.
            TGIS_FileCADRG_Map map = new TGIS_FileCADRG_Map();
            bool finished = false;
            TGIS_FileCADRG_SimpleFrame current = new TGIS_FileCADRG_SimpleFrame();
            try
            {
                // The first frame is fetched before the loop; if the callback reports finished at
                // once, no sublayer is created.
                ReadFrameHandler(this, ref current, ref finished);
                if (!finished)
                {
                    // frame starts as current only so the adjacency test has an object to read.
                    // That test runs only once the run already holds frames.
                    frame = current;
                    do
                    {
                        seriesId = MapSeriesCadrg.GetSeriesCodeId(current.SeriesCode);
                        previousSeriesId = seriesId;
                        scale = current.Scale;
                        previousScale = scale;
                        // Each outer pass starts a new run with current as its first frame. A
                        // frame that ended the previous run by series, scale or position is not
                        // lost, because it is still in current.
                        state.CurrentSublayer = null;
                        state.Sublayers.Clear();
                        while (seriesId == previousSeriesId && scale == previousScale)
                        {
                            path = current.Path;
                            exists = System.IO.File.Exists(path);
                            // The sublayer is created at the run's first existing file. Missing
                            // files still join the run but are marked unavailable.
                            if (exists)
                            {
                                if (state.CurrentSublayer == null)
                                {
                                    state.CurrentSublayer = new TGIS_FileCADRG_Sublayer();
                                    BDSubLayersList.Add(state.CurrentSublayer);
                                }

                                map.Scale = current.Scale;
                                map.ProductName = current.ProductName;
                                // ProductNameId is 1 when the product name equals an encoded
                                // string, and 0 otherwise.
                                if (Elrevia.Delphi.Units.System.CompareStrings(map.ProductName, TextHelpers.DecodeBase64Unicode("QwBJAEIA")) == 0)
                                    map.ProductNameId = 1;
                                else
                                    map.ProductNameId = 0x00;
                                map.SeriesCode = current.SeriesCode;
                                map.SeriesCodeId = MapSeriesCadrg.GetSeriesCodeId(map.SeriesCode);
                                map.Enabled = true;
                                state.Map = MapSeriesCadrg.AddUniqueMap(map);
                            }

                            // Adjacency test, using exact double comparison: once the run has
                            // frames, current must start at the previous frame's NE longitude and
                            // SW latitude, or the run ends and current begins the next run. For
                            // example, a previous frame with NE longitude 10.5 and SW latitude 0
                            // accepts only a next frame whose SW corner is (0, 10.5).
                            if (state.Sublayers.Count > 0 && (frame.NEUpperRightLongitude != current.SWLowerLeftLongitude || frame.SWLowerLeftLatitude != current.SWLowerLeftLatitude))
                                break;
                            // A new SimpleFrame copies the path, corners and availability from
                            // current, because current is passed back to the callback and may be
                            // overwritten.
                            frame = new TGIS_FileCADRG_SimpleFrame();
                            frame.Path = path;
                            frame.SWLowerLeftLatitude = current.SWLowerLeftLatitude;
                            frame.SWLowerLeftLongitude = current.SWLowerLeftLongitude;
                            frame.NEUpperRightLatitude = current.NEUpperRightLatitude;
                            frame.NEUpperRightLongitude = current.NEUpperRightLongitude;
                            frame.Available = exists;
                            state.Sublayers.Add(frame);

                            // When the callback reports finished, the frame it returned is not
                            // added to any run.
                            ReadFrameHandler(this, ref current, ref finished);
                            if (finished)
                                break;
                            // The run's ids move into the previous variables and the new frame's
                            // ids are fetched, for comparison in the loop condition.
                            previousSeriesId = seriesId;
                            seriesId = MapSeriesCadrg.GetSeriesCodeId(current.SeriesCode);
                            previousScale = scale;
                            scale = current.Scale;
                        }

                        // A run without any existing file has no sublayer, so its frames are freed
                        // from last to first instead of being kept.
                        if (state.CurrentSublayer != null)
                            CompleteSublayer(this, ref state);
                        else
                        {
                            index = state.Sublayers.Count - 1;
                            if (index >= 0)
                            {
                                do
                                {
                                    (state.Sublayers[index] as TGIS_FileCADRG_SimpleFrame).Free();
                                    index--;
                                }
                                while (index != -1);
                            }
                        }
                    }
                    while (!finished);
                }
            }
            finally
            {
                // The scratch map and the TList are freed even if the callback throws. The frames
                // the TList referenced were either appended to BDSimpleFramesList or freed above.
                object mapObject = map;
                units.GisDefs.FreeObject(ref mapObject);
                map = mapObject as TGIS_FileCADRG_Map;
                object listObject = state.Sublayers;
                units.GisDefs.FreeObject(ref listObject);
                state.Sublayers = listObject as Elrevia.Vcl.TList;
            }
        }

        /// <summary>
        /// Loads frame-index record b from its frame file into the selected cache slot: coverage,
        /// four compression lookup blocks, subframe mask, compressed subframe data and palette. The
        /// slot is tagged with b and marked invalid first. If the path leaves BaseDirectory or the
        /// file is missing, the method returns with the slot still tagged. SelectFrame then treats
        /// b as cached, and GetFrameRowRGB outputs transparency for its pixels.
        /// </summary>
        internal void LoadFrameFromFile(uint b)
        {
            byte[] signature;
            TGIS_FileCADRG_HeaderRec header = default(TGIS_FileCADRG_HeaderRec);
            TGIS_FileCADRG_CompressionHeaderRec compressionHeader = default(TGIS_FileCADRG_CompressionHeaderRec);
            uint lookupOffsetTableOffset = 0;
            ushort lookupOffsetRecordLength = 0;
            TGIS_FileCADRG_ImageDescriptionHeaderRec imageDescription = default(TGIS_FileCADRG_ImageDescriptionHeaderRec);
            TGIS_FileCADRG_ImageDisplayParametersHeaderRec displayParameters = default(TGIS_FileCADRG_ImageDisplayParametersHeaderRec);
            TGIS_FileCADRG_ColorHeaderRec colorHeader = default(TGIS_FileCADRG_ColorHeaderRec);
            TGIS_FileCADRG_ColorMapHeaderRec colorMapHeader = default(TGIS_FileCADRG_ColorMapHeaderRec);
            TGIS_FileCADRG_ColorOffsetRec[] colorOffsets = null;
            ushort inner;
            ushort index;
            TFileStream f;
            ushort colorLimit;
            string frameFileName;
            string pathname;
            byte[] buffer = new byte[1024];
            header.__Initialize__();
            int position;
            long offset;
            TGIS_FileCADRG_ComponentLocationRec[] locations = new TGIS_FileCADRG_ComponentLocationRec[10];
            TGIS_FileCADRG_CompressionLookupRecord[] lookups = new TGIS_FileCADRG_CompressionLookupRecord[4];
            uint[,] masks = new uint[6, 6];
            colorHeader.__Initialize__();

            Frames[Frame].IsFrameValid = false;
            Frames[Frame].FrameFileIndexID = b;
            // The frame file name is the first 12 bytes of the record's name field. Its directory
            // comes from the pathname record whose offset matches.
            frameFileName = Elrevia.Delphi.Units.System.BytesRangeToString(FrameFileIndexRecords[(int) b].FrameFileName, 0, 12);
            pathname = GetPathname(FrameFileIndexRecords[(int) b].PathnameRecordOffset);
            // The file path joins BaseDirectory, an encoded separator string, the pathname and the
            // file name, in that order.
            string fileName = BaseDirectory + TextHelpers.DecodeBase64Unicode("XAA=") + pathname + frameFileName;
            // A pathname read from the table of contents may contain relative segments. The
            // combined path must resolve under BaseDirectory, or the frame is skipped without an
            // exception.
            if (!IsInsideDirectory(BaseDirectory, fileName))
                return;
            if (!System.IO.File.Exists(fileName))
                return;
            f = new TFileStream(BaseDirectory + TextHelpers.DecodeBase64Unicode("XAA=") + pathname + frameFileName, OpenReadMode);
            // From here on, any exception is replaced by an EGIS_Exception naming the frame file;
            // the early returns above throw nothing.
            try
            {
                offset = 0;
                int tableOffset;
                ushort recordLimit;
                long remaining;
                long count;
                signature = new byte[7];
                f.ReadBuffer(signature, 7);
                if (Elrevia.Delphi.Units.System.CompareStrings(Elrevia.Delphi.Units.System.BytesToString(signature), TextHelpers.DecodeBase64Unicode("CgBDAEEARAAyADUANgAuAE0AQQBQAA==")) == 0)
                {
                    f.Seek(360L, TSeekOrigin.soBeginning);
                    remaining = f.Size - f.Position;
                    count = System.Math.Min(remaining, 1024L);
                    f.ReadBuffer(buffer, ((int) count));
                    position = units.GisFileCADRG.SearchBuffer(buffer, 1024, 0, 0, TextHelpers.DecodeBase64Unicode("UgBQAEYASABEAFIAMAAwADAANAA4AA=="), Elrevia.Vcl.TStringSearchOptions.soDown);
                    offset = 360 + position + 11;
                }

                f.Seek(offset, TSeekOrigin.soBeginning);
                header.Read(f);
                // Each frame file runs DetectEndian again. Because it only ever sets
                // NeedsByteSwap, a flag set by an earlier file stays set.
                DetectEndian(header.Endian);
                SwapUInt16IfNeeded(ref header.HeaderSectionLength);
                SwapUInt32IfNeeded(ref header.LocationPhysical);
                f.Seek((long) header.LocationPhysical, TSeekOrigin.soBeginning);
                // Ten component IDs. Below, entry 9 holds the coverage record, 0 the compression
                // section, 2 the lookup offset table, 1 the image description, 5 the mask table, 4
                // the display parameters, 3 the compressed data, 6 the colour header and 7 the
                // colour map.
                locations[0].ID = 131;
                locations[1].ID = 136;
                locations[2].ID = 132;
                locations[3].ID = 140;
                locations[4].ID = 137;
                locations[5].ID = 138;
                locations[6].ID = 134;
                locations[7].ID = 135;
                locations[8].ID = 139;
                locations[9].ID = 130;
                ReadComponentLocations(f, ref locations, 10);
                // The five product-type bytes are read from fixed offset 481 into the first
                // boundary rectangle record, replacing the value from the table of contents. That
                // array must therefore have at least one element.
                f.Seek(481L, TSeekOrigin.soBeginning);
                f.Read(ref BoundaryRectangleRecords[0].ProductDataType, 5);
                if (Elrevia.Delphi.Units.System.CompareStrings(Elrevia.Delphi.Units.System.BytesRangeToString(BoundaryRectangleRecords[0].ProductDataType, 0, 5), TextHelpers.DecodeBase64Unicode("QwBBAEQAUgBHAA==")) == 0)
                    ProductTypeCode = 0;
                else if (Elrevia.Delphi.Units.System.CompareStrings(Elrevia.Vcl.Units.SysUtils.Trim(Elrevia.Delphi.Units.System.BytesRangeToString(BoundaryRectangleRecords[0].ProductDataType, 0, 5)), TextHelpers.DecodeBase64Unicode("QwBJAEIA")) == 0)
                    ProductTypeCode = 0x01;
                f.Seek((long) locations[9].Location, TSeekOrigin.soBeginning);
                // Coverage corners, resolutions and intervals are byte-corrected field by field
                // after the record is read.
                Frames[Frame].Coverage.Read(f);
                SwapDoubleIfNeeded(ref Frames[Frame].Coverage.NWUpperLeftLatitude);
                SwapDoubleIfNeeded(ref Frames[Frame].Coverage.NWUpperLeftLongitude);
                SwapDoubleIfNeeded(ref Frames[Frame].Coverage.SWLowerLeftLatitude);
                SwapDoubleIfNeeded(ref Frames[Frame].Coverage.SWLowerLeftLongitude);
                SwapDoubleIfNeeded(ref Frames[Frame].Coverage.NEUpperRightLatitude);
                SwapDoubleIfNeeded(ref Frames[Frame].Coverage.NEUpperRightLongitude);
                SwapDoubleIfNeeded(ref Frames[Frame].Coverage.SELowerRightLatitude);
                SwapDoubleIfNeeded(ref Frames[Frame].Coverage.SELowerRightLongitude);
                SwapDoubleIfNeeded(ref Frames[Frame].Coverage.NSVerticalResolution);
                SwapDoubleIfNeeded(ref Frames[Frame].Coverage.EWHorizontalResolution);
                SwapDoubleIfNeeded(ref Frames[Frame].Coverage.LatitudeVerticalInterval);
                SwapDoubleIfNeeded(ref Frames[Frame].Coverage.LongitudeHorizontalInterval);
                f.Seek((long) locations[0].Location, TSeekOrigin.soBeginning);
                compressionHeader.Read(f);
                SwapUInt16IfNeeded(ref compressionHeader.CompressionAlgorithmId);
                SwapUInt16IfNeeded(ref compressionHeader.NumberOfCompressionLookupOffsetRecords);
                SwapUInt16IfNeeded(ref compressionHeader.NumberOfCompressionParameterOffsetRecords);
                // Without a lookup-offset component, the lookup offset table is taken to start six
                // bytes into the compression section.
                if (locations[2].Location == 0x00)
                    f.Seek((long) (locations[0].Location + 0x06), TSeekOrigin.soBeginning);
                else
                    f.Seek((long) locations[2].Location, TSeekOrigin.soBeginning);
                f.ReadBuffer(ref lookupOffsetTableOffset, 4);
                SwapUInt32IfNeeded(ref lookupOffsetTableOffset);
                f.ReadBuffer(ref lookupOffsetRecordLength, 2);
                SwapUInt16IfNeeded(ref lookupOffsetRecordLength);
                // Four lookup records are read in sequence after the table offset and the record
                // length.
                index = 0;
                do
                {
                    lookups[index].Read(f);
                    SwapUInt16IfNeeded(ref lookups[index].LookupTableId);
                    SwapUInt32IfNeeded(ref lookups[index].NumberOfLookupRecords);
                    SwapUInt16IfNeeded(ref lookups[index].NumberOfValues);
                    SwapUInt16IfNeeded(ref lookups[index].LookupValueBitLength);
                    SwapUInt32IfNeeded(ref lookups[index].LookupTableOffset);
                    index++;
                }
                while (index != 4);
                // CompressionTable receives four 16384-byte blocks back to back. Each is read from
                // the lookup-offset location plus that record's LookupTableOffset. A block holds 4
                // bytes for each of 4096 twelve-bit codes, and block k supplies pixel row k of
                // every 4×4 tile. The colour index for tile row r, pixel p of code c is therefore
                // at r·16384 + c·4 + p.
                tableOffset = 0x00;
                index = 0;
                do
                {
                    f.Seek((long) (locations[2].Location + lookups[index].LookupTableOffset), TSeekOrigin.soBeginning);
                    f.Read(ref Frames[Frame].CompressionTable, tableOffset, 16384);
                    tableOffset += 16384;
                    index++;
                }
                while (index != 4);
                f.Seek((long) locations[1].Location, TSeekOrigin.soBeginning);
                imageDescription.Read(f);
                SwapUInt16IfNeeded(ref imageDescription.NumberOfSpectralGroups);
                SwapUInt16IfNeeded(ref imageDescription.NumberOfSubframeTables);
                SwapUInt16IfNeeded(ref imageDescription.NumberOfSpectralBandTables);
                SwapUInt16IfNeeded(ref imageDescription.NumberOfSpectralBandLinesPerImageRow);
                SwapUInt16IfNeeded(ref imageDescription.NumberOfSubframesEastWestDirection);
                SwapUInt16IfNeeded(ref imageDescription.NumberOfSubframesNorthSouthDirection);
                SwapUInt32IfNeeded(ref imageDescription.NumberOfOutputColumnsPerSubframe);
                SwapUInt32IfNeeded(ref imageDescription.NumberOfOutputRowsPerSubframe);
                SwapUInt32IfNeeded(ref imageDescription.SubframeMaskTableOffset);
                SwapUInt32IfNeeded(ref imageDescription.TransparencyMaskTableOffset);
                // A mask table offset of 0xFFFFFFFF means there is no mask table, so all 36
                // subframes count as present.
                if (imageDescription.SubframeMaskTableOffset == 0xFFFFFFFF)
                    Frames[Frame].AllSubframesPresent = true;
                else
                    Frames[Frame].AllSubframesPresent = false;
                // All 36 mask flags are cleared first, because the slot may still hold flags from
                // a frame cached earlier.
                index = 0;
                do
                {
                    inner = 0;
                    do
                    {
                        Frames[Frame].SubFrameMasked[index, inner] = false;
                        inner++;
                    }
                    while (inner != 6);
                    index++;
                }
                while (index != 6);
                if (!Frames[Frame].AllSubframesPresent)
                {
                    // The mask table starts SubframeMaskTableOffset bytes into the mask component.
                    // It holds 36 four-byte entries in row-major order, and 0xFFFFFFFF marks a
                    // subframe absent from the file.
                    f.Seek((long) locations[5].Location, TSeekOrigin.soBeginning);
                    f.Seek((long) imageDescription.SubframeMaskTableOffset, TSeekOrigin.soCurrent);
                    index = 0;
                    do
                    {
                        inner = 0;
                        do
                        {
                            f.ReadBuffer(ref masks[index, inner], 4);
                            SwapUInt32IfNeeded(ref masks[index, inner]);
                            if (masks[index, inner] == 0xFFFFFFFF)
                                Frames[Frame].SubFrameMasked[index, inner] = true;
                            inner++;
                        }
                        while (inner != 6);
                        index++;
                    }
                    while (index != 6);
                }

                f.Seek((long) locations[4].Location, TSeekOrigin.soBeginning);
                displayParameters.Read(f);
                SwapUInt32IfNeeded(ref displayParameters.NumberOfImageRows);
                SwapUInt32IfNeeded(ref displayParameters.NumberOfImageCodesPerRow);
                // When the compressed-data component was not found, reading continues from the end
                // of the display parameters record.
                if (locations[3].Location != 0x00)
                {
                    f.Seek((long) locations[3].Location, TSeekOrigin.soBeginning);
                }

                // Present subframes are stored back to back, 6144 bytes each: 64 code rows of 96
                // bytes, with 64 twelve-bit codes per row. Each goes into the slot at offset
                // (row·6 + column)·6144, so row 2, column 3 lands at 15·6144 = 92160. Masked
                // subframes take no file bytes, and their area in the slot is not written.
                index = 0;
                do
                {
                    inner = 0;
                    do
                    {
                        if (!Frames[Frame].SubFrameMasked[index, inner])
                        {
                            f.Read(ref Frames[Frame].SubFrameData, ((index * 6) + inner) * 6144, 6144);
                        }

                        inner++;
                    }
                    while (inner != 6);
                    index++;
                }
                while (index != 6);
                // The colour header's record count is used as read, without a byte swap, to size
                // the colour offset array.
                f.Seek((long) locations[6].Location, TSeekOrigin.soBeginning);
                colorHeader.Read(f);
                colorOffsets = ResizeArray(colorOffsets, colorHeader.NumberOfColorOffsetRecords);

                f.Seek((long) locations[7].Location, TSeekOrigin.soBeginning);
                colorMapHeader.Read(f);
                SwapUInt32IfNeeded(ref colorMapHeader.ColorMapOffsetTableOffset);
                SwapUInt16IfNeeded(ref colorMapHeader.ColorOffsetRecordLength);
                // Colour offset records are scanned in order. The first with 216 or 217 colour
                // records supplies the palette, and the loop then stops.
                recordLimit = (ushort) (colorHeader.NumberOfColorOffsetRecords - 1);
                index = 0;
                if (recordLimit >= index)
                {
                    recordLimit++;
                    do
                    {
                        colorOffsets[index].Read(f);
                        SwapUInt16IfNeeded(ref colorOffsets[index].ColorTableId);
                        SwapUInt32IfNeeded(ref colorOffsets[index].NumberOfColorRecords);
                        SwapUInt16IfNeeded(ref colorOffsets[index].HistogramRecordLength);
                        SwapUInt32IfNeeded(ref colorOffsets[index].ColorTableOffset);
                        SwapUInt32IfNeeded(ref colorOffsets[index].HistogramTableOffset);
                        if (colorOffsets[index].NumberOfColorRecords == 216 || colorOffsets[index].NumberOfColorRecords == 217)
                        {
                            Frames[Frame].NumberOfColors = (byte) colorOffsets[index].NumberOfColorRecords;
                            // The palette starts ColorTableOffset bytes after the start of the
                            // colour map component.
                            f.Seek((long) (locations[7].Location + colorOffsets[index].ColorTableOffset), TSeekOrigin.soBeginning);
                            colorLimit = (ushort) (colorOffsets[index].NumberOfColorRecords - 1);
                            inner = 0;
                            if (colorLimit >= inner)
                            {
                                colorLimit++;
                                do
                                {
                                    // With product type 1, each palette entry is one byte, copied
                                    // into the monochrome, red, green and blue fields. Otherwise
                                    // the entry's Read method consumes it from the stream.
                                    if (ProductTypeCode == 0x01)
                                    {
                                        f.ReadBuffer(ref Frames[Frame].ColorTable[inner].Monochrome, 1);
                                        Frames[Frame].ColorTable[inner].Red = Frames[Frame].ColorTable[inner].Monochrome;
                                        Frames[Frame].ColorTable[inner].Green = Frames[Frame].ColorTable[inner].Monochrome;
                                        Frames[Frame].ColorTable[inner].Blue = Frames[Frame].ColorTable[inner].Monochrome;
                                    }
                                    else
                                    {
                                        Frames[Frame].ColorTable[inner].Read(f);
                                        // A palette colour equal to the transparent triple has its
                                        // blue moved by one, so 0x16 becomes 0x15 with the
                                        // defaults. Only the transparency entry then yields the
                                        // exact triple; a transparent blue of 0 would move to 1.
                                        if (Frames[Frame].ColorTable[inner].Red == TransparentRedValue && Frames[Frame].ColorTable[inner].Green == TransparentGreenValue && Frames[Frame].ColorTable[inner].Blue == TransparentBlueValue)
                                        {
                                            if (TransparentBlueValue > 0x00)
                                                Frames[Frame].ColorTable[inner].Blue = (byte) (TransparentBlueValue - 1);
                                            else
                                                Frames[Frame].ColorTable[inner].Blue = (byte) (TransparentBlueValue + 1);
                                        }
                                    }

                                    inner++;
                                }
                                while (inner != colorLimit);
                            }

                            // With 217 colours, the last entry, index 216, is overwritten with the
                            // transparent triple. That is the index GetFrameRowRGB renders as
                            // transparent.
                            if (colorOffsets[index].NumberOfColorRecords == 217)
                            {
                                Frames[Frame].ColorTable[216].Red = TransparentRedValue;
                                Frames[Frame].ColorTable[216].Green = TransparentGreenValue;
                                Frames[Frame].ColorTable[216].Blue = TransparentBlueValue;
                            }

                            break;
                        }

                        index++;
                    }
                    while (index != recordLimit);
                }

                f.Dispose();
                // The slot becomes valid only after the whole frame file has been read.
                Frames[Frame].IsFrameValid = true;
            }
            catch (System.Exception exception)
            {
                // An object thrown that is not an Exception arrives wrapped in
                // RuntimeWrappedException and is unwrapped before being stored as the current
                // exception. The caller receives an EGIS_Exception with the file-read message and
                // the frame file name.
                object thrown = (exception is RuntimeWrappedException) ? ((RuntimeWrappedException) exception).WrappedException : exception;
                Elrevia.Delphi.Units.System.CurrentException = thrown;
                throw new EGIS_Exception(units.GisResource.GIS_RS_ERR_FILEREAD, fileName, 0);
            }
        }

        /// <summary>
        /// Loads entry b of BDSimpleFramesList into the selected cache slot, using the same file
        /// layout and steps as LoadFrameFromFile. It differs in three ways: it uses the stored path
        /// as is, without a directory check; it has no exception translation, so read errors
        /// propagate unchanged; and it reads the product type into a local buffer, where any
        /// unmatched value gives 1.
        /// </summary>
        internal void LoadFrameFromSimpleFrame(uint b)
        {
            byte[] signature;
            TGIS_FileCADRG_HeaderRec header = default(TGIS_FileCADRG_HeaderRec);
            TGIS_FileCADRG_CompressionHeaderRec compressionHeader = default(TGIS_FileCADRG_CompressionHeaderRec);
            uint lookupOffsetTableOffset = 0;
            ushort lookupOffsetRecordLength = 0;
            TGIS_FileCADRG_ImageDescriptionHeaderRec imageDescription = default(TGIS_FileCADRG_ImageDescriptionHeaderRec);
            TGIS_FileCADRG_ImageDisplayParametersHeaderRec displayParameters = default(TGIS_FileCADRG_ImageDisplayParametersHeaderRec);
            TGIS_FileCADRG_ColorHeaderRec colorHeader = default(TGIS_FileCADRG_ColorHeaderRec);
            TGIS_FileCADRG_ColorMapHeaderRec colorMapHeader = default(TGIS_FileCADRG_ColorMapHeaderRec);
            TGIS_FileCADRG_ColorOffsetRec[] colorOffsets = null;
            ushort inner;
            ushort index;
            TFileStream f;
            ushort colorLimit;
            byte[] buffer = new byte[1024];
            header.__Initialize__();
            int position;
            long offset;
            TGIS_FileCADRG_ComponentLocationRec[] locations = new TGIS_FileCADRG_ComponentLocationRec[10];
            TGIS_FileCADRG_CompressionLookupRecord[] lookups = new TGIS_FileCADRG_CompressionLookupRecord[4];
            uint[,] masks = new uint[6, 6];
            colorHeader.__Initialize__();
            string fileName;
            int tableOffset;
            byte[] productType = new byte[5];
            Frames[Frame].IsFrameValid = false;
            Frames[Frame].FrameFileIndexID = b;
            fileName = (BDSimpleFramesList[(int) b] as TGIS_FileCADRG_SimpleFrame).Path;
            // A missing file returns with the slot tagged with b and still invalid, as in
            // LoadFrameFromFile.
            if (!System.IO.File.Exists(fileName))
                return;
            f = new TFileStream(fileName, OpenReadMode);
            offset = 0;
            ushort recordLimit;
            long remaining;
            long count;
            signature = new byte[7];
            f.ReadBuffer(signature, 7);
            if (Elrevia.Delphi.Units.System.CompareStrings(Elrevia.Delphi.Units.System.BytesToString(signature), TextHelpers.DecodeBase64Unicode("CgBDAEEARAAyADUANgAuAE0AQQBQAA==")) == 0)
            {
                f.Seek(360L, TSeekOrigin.soBeginning);
                remaining = f.Size - f.Position;
                count = System.Math.Min(remaining, 1024L);
                f.ReadBuffer(buffer, ((int) count));
                position = units.GisFileCADRG.SearchBuffer(buffer, 1024, 0, 0, TextHelpers.DecodeBase64Unicode("UgBQAEYASABEAFIAMAAwADAANAA4AA=="), Elrevia.Vcl.TStringSearchOptions.soDown);
                offset = 360 + position + 11;
            }

            f.Seek(offset, TSeekOrigin.soBeginning);
            header.Read(f);
            DetectEndian(header.Endian);
            SwapUInt16IfNeeded(ref header.HeaderSectionLength);
            SwapUInt32IfNeeded(ref header.LocationPhysical);
            f.Seek((long) header.LocationPhysical, TSeekOrigin.soBeginning);
            locations[0].ID = 131;
            locations[1].ID = 136;
            locations[2].ID = 132;
            locations[3].ID = 140;
            locations[4].ID = 137;
            locations[5].ID = 138;
            locations[6].ID = 134;
            locations[7].ID = 135;
            locations[8].ID = 139;
            locations[9].ID = 130;
            ReadComponentLocations(f, ref locations, 10);
            f.Seek(481L, TSeekOrigin.soBeginning);
            f.Read(ref productType, 5);
            // Because the product type goes into a local buffer, this works when
            // BoundaryRectangleRecords is null, as it is after the callback constructor. Any value
            // other than the first string yields 1, so palette entries are then read as single
            // bytes.
            if (Elrevia.Delphi.Units.System.CompareStrings(Elrevia.Delphi.Units.System.BytesRangeToString(productType, 0, 5), TextHelpers.DecodeBase64Unicode("QwBBAEQAUgBHAA==")) == 0)
                ProductTypeCode = 0;
            else if (Elrevia.Delphi.Units.System.CompareStrings(Elrevia.Vcl.Units.SysUtils.Trim(Elrevia.Delphi.Units.System.BytesRangeToString(productType, 0, 5)), TextHelpers.DecodeBase64Unicode("QwBJAEIA")) == 0)
                ProductTypeCode = 0x01;
            else
                ProductTypeCode = 0x01;
            f.Seek((long) locations[9].Location, TSeekOrigin.soBeginning);
            Frames[Frame].Coverage.Read(f);
            SwapDoubleIfNeeded(ref Frames[Frame].Coverage.NWUpperLeftLatitude);
            SwapDoubleIfNeeded(ref Frames[Frame].Coverage.NWUpperLeftLongitude);
            SwapDoubleIfNeeded(ref Frames[Frame].Coverage.SWLowerLeftLatitude);
            SwapDoubleIfNeeded(ref Frames[Frame].Coverage.SWLowerLeftLongitude);
            SwapDoubleIfNeeded(ref Frames[Frame].Coverage.NEUpperRightLatitude);
            SwapDoubleIfNeeded(ref Frames[Frame].Coverage.NEUpperRightLongitude);
            SwapDoubleIfNeeded(ref Frames[Frame].Coverage.SELowerRightLatitude);
            SwapDoubleIfNeeded(ref Frames[Frame].Coverage.SELowerRightLongitude);
            SwapDoubleIfNeeded(ref Frames[Frame].Coverage.NSVerticalResolution);
            SwapDoubleIfNeeded(ref Frames[Frame].Coverage.EWHorizontalResolution);
            SwapDoubleIfNeeded(ref Frames[Frame].Coverage.LatitudeVerticalInterval);
            SwapDoubleIfNeeded(ref Frames[Frame].Coverage.LongitudeHorizontalInterval);
            f.Seek((long) locations[0].Location, TSeekOrigin.soBeginning);
            compressionHeader.Read(f);
            SwapUInt16IfNeeded(ref compressionHeader.CompressionAlgorithmId);
            SwapUInt16IfNeeded(ref compressionHeader.NumberOfCompressionLookupOffsetRecords);
            SwapUInt16IfNeeded(ref compressionHeader.NumberOfCompressionParameterOffsetRecords);
            if (locations[2].Location == 0x00)
                f.Seek((long) (locations[0].Location + 0x06), TSeekOrigin.soBeginning);
            else
                f.Seek((long) locations[2].Location, TSeekOrigin.soBeginning);
            f.ReadBuffer(ref lookupOffsetTableOffset, 4);
            SwapUInt32IfNeeded(ref lookupOffsetTableOffset);
            f.ReadBuffer(ref lookupOffsetRecordLength, 2);
            SwapUInt16IfNeeded(ref lookupOffsetRecordLength);
            index = 0;
            do
            {
                lookups[index].Read(f);
                SwapUInt16IfNeeded(ref lookups[index].LookupTableId);
                SwapUInt32IfNeeded(ref lookups[index].NumberOfLookupRecords);
                SwapUInt16IfNeeded(ref lookups[index].NumberOfValues);
                SwapUInt16IfNeeded(ref lookups[index].LookupValueBitLength);
                SwapUInt32IfNeeded(ref lookups[index].LookupTableOffset);
                index++;
            }
            while (index != 4);
            tableOffset = 0x00;
            index = 0;
            do
            {
                f.Seek((long) (locations[2].Location + lookups[index].LookupTableOffset), TSeekOrigin.soBeginning);
                f.Read(ref Frames[Frame].CompressionTable, tableOffset, 16384);
                tableOffset += 16384;
                index++;
            }
            while (index != 4);
            f.Seek((long) locations[1].Location, TSeekOrigin.soBeginning);
            imageDescription.Read(f);
            SwapUInt16IfNeeded(ref imageDescription.NumberOfSpectralGroups);
            SwapUInt16IfNeeded(ref imageDescription.NumberOfSubframeTables);
            SwapUInt16IfNeeded(ref imageDescription.NumberOfSpectralBandTables);
            SwapUInt16IfNeeded(ref imageDescription.NumberOfSpectralBandLinesPerImageRow);
            SwapUInt16IfNeeded(ref imageDescription.NumberOfSubframesEastWestDirection);
            SwapUInt16IfNeeded(ref imageDescription.NumberOfSubframesNorthSouthDirection);
            SwapUInt32IfNeeded(ref imageDescription.NumberOfOutputColumnsPerSubframe);
            SwapUInt32IfNeeded(ref imageDescription.NumberOfOutputRowsPerSubframe);
            SwapUInt32IfNeeded(ref imageDescription.SubframeMaskTableOffset);
            SwapUInt32IfNeeded(ref imageDescription.TransparencyMaskTableOffset);
            if (imageDescription.SubframeMaskTableOffset == 0xFFFFFFFF)
                Frames[Frame].AllSubframesPresent = true;
            else
                Frames[Frame].AllSubframesPresent = false;
            index = 0;
            do
            {
                inner = 0;
                do
                {
                    Frames[Frame].SubFrameMasked[index, inner] = false;
                    inner++;
                }
                while (inner != 6);
                index++;
            }
            while (index != 6);
            if (!Frames[Frame].AllSubframesPresent)
            {
                f.Seek((long) locations[5].Location, TSeekOrigin.soBeginning);
                f.Seek((long) imageDescription.SubframeMaskTableOffset, TSeekOrigin.soCurrent);
                index = 0;
                do
                {
                    inner = 0;
                    do
                    {
                        f.ReadBuffer(ref masks[index, inner], 4);
                        SwapUInt32IfNeeded(ref masks[index, inner]);
                        if (masks[index, inner] == 0xFFFFFFFF)
                            Frames[Frame].SubFrameMasked[index, inner] = true;
                        inner++;
                    }
                    while (inner != 6);
                    index++;
                }
                while (index != 6);
            }

            f.Seek((long) locations[4].Location, TSeekOrigin.soBeginning);
            displayParameters.Read(f);
            SwapUInt32IfNeeded(ref displayParameters.NumberOfImageRows);
            SwapUInt32IfNeeded(ref displayParameters.NumberOfImageCodesPerRow);
            if (locations[3].Location != 0x00)
            {
                f.Seek((long) locations[3].Location, TSeekOrigin.soBeginning);
            }

            index = 0;
            do
            {
                inner = 0;
                do
                {
                    if (!Frames[Frame].SubFrameMasked[index, inner])
                    {
                        f.Read(ref Frames[Frame].SubFrameData, ((index * 6) + inner) * 6144, 6144);
                    }

                    inner++;
                }
                while (inner != 6);
                index++;
            }
            while (index != 6);
            f.Seek((long) locations[6].Location, TSeekOrigin.soBeginning);
            colorHeader.Read(f);
            colorOffsets = ResizeArray(colorOffsets, colorHeader.NumberOfColorOffsetRecords);

            f.Seek((long) locations[7].Location, TSeekOrigin.soBeginning);
            colorMapHeader.Read(f);
            SwapUInt32IfNeeded(ref colorMapHeader.ColorMapOffsetTableOffset);
            SwapUInt16IfNeeded(ref colorMapHeader.ColorOffsetRecordLength);
            recordLimit = (ushort) (colorHeader.NumberOfColorOffsetRecords - 1);
            index = 0;
            if (recordLimit >= index)
            {
                recordLimit++;
                do
                {
                    colorOffsets[index].Read(f);
                    SwapUInt16IfNeeded(ref colorOffsets[index].ColorTableId);
                    SwapUInt32IfNeeded(ref colorOffsets[index].NumberOfColorRecords);
                    SwapUInt16IfNeeded(ref colorOffsets[index].HistogramRecordLength);
                    SwapUInt32IfNeeded(ref colorOffsets[index].ColorTableOffset);
                    SwapUInt32IfNeeded(ref colorOffsets[index].HistogramTableOffset);
                    if (colorOffsets[index].NumberOfColorRecords == 216 || colorOffsets[index].NumberOfColorRecords == 217)
                    {
                        Frames[Frame].NumberOfColors = (byte) colorOffsets[index].NumberOfColorRecords;
                        f.Seek((long) (locations[7].Location + colorOffsets[index].ColorTableOffset), TSeekOrigin.soBeginning);
                        colorLimit = (ushort) (colorOffsets[index].NumberOfColorRecords - 1);
                        inner = 0;
                        if (colorLimit >= inner)
                        {
                            colorLimit++;
                            do
                            {
                                if (ProductTypeCode == 0x01)
                                {
                                    f.ReadBuffer(ref Frames[Frame].ColorTable[inner].Monochrome, 1);
                                    Frames[Frame].ColorTable[inner].Red = Frames[Frame].ColorTable[inner].Monochrome;
                                    Frames[Frame].ColorTable[inner].Green = Frames[Frame].ColorTable[inner].Monochrome;
                                    Frames[Frame].ColorTable[inner].Blue = Frames[Frame].ColorTable[inner].Monochrome;
                                }
                                else
                                {
                                    Frames[Frame].ColorTable[inner].Read(f);
                                    if (Frames[Frame].ColorTable[inner].Red == TransparentRedValue && Frames[Frame].ColorTable[inner].Green == TransparentGreenValue && Frames[Frame].ColorTable[inner].Blue == TransparentBlueValue)
                                    {
                                        if (TransparentBlueValue > 0x00)
                                            Frames[Frame].ColorTable[inner].Blue = (byte) (TransparentBlueValue - 1);
                                        else
                                            Frames[Frame].ColorTable[inner].Blue = (byte) (TransparentBlueValue + 1);
                                    }
                                }

                                inner++;
                            }
                            while (inner != colorLimit);
                        }

                        if (colorOffsets[index].NumberOfColorRecords == 217)
                        {
                            Frames[Frame].ColorTable[216].Red = TransparentRedValue;
                            Frames[Frame].ColorTable[216].Green = TransparentGreenValue;
                            Frames[Frame].ColorTable[216].Blue = TransparentBlueValue;
                        }

                        break;
                    }

                    index++;
                }
                while (index != recordLimit);
            }

            f.Dispose();
            // As in LoadFrameFromFile, the slot becomes valid only after the palette is read.
            Frames[Frame].IsFrameValid = true;
        }

        /// <summary>
        /// Makes Frame point at a cache slot that holds frame b, loading it if needed. A slot
        /// already tagged with b is reused; otherwise the first empty slot is used; otherwise the
        /// slot with the earliest load time. For example, with all 11 slots full and slot 4 loaded
        /// first, slot 4 is reloaded with b.
        /// </summary>
        internal void SelectFrame(uint b)
        {
            int a;
            Elrevia.Delphi.TDateTime oldest;
            a = 0;
            do
            {
                if (b == Frames[a].FrameFileIndexID)
                {
                    // A cache hit returns before the timestamp update, so eviction follows load
                    // time rather than last use.
                    if (Frames[Frame].FrameFileIndexID != Frames[a].FrameFileIndexID)
                        Frame = a;
                    return;
                }

                a++;
            }
            while (a != 11);

            Frame = -1;
            a = 0;
            do
            {
                if (Frames[a].FrameFileIndexID == 0xFFFFFFFF)
                {
                    Frame = a;
                    break;
                }

                a++;
            }
            while (a != 11);
            if (Frame == -1)
            {
                // Only a strictly earlier time replaces the candidate, so among equal timestamps
                // the lowest slot index wins.
                oldest = FrameTimestamps[0];
                Frame = 0;
                a = 1;
                do
                {
                    if (units.GisFileCADRG.CompareDateTimes(FrameTimestamps[a], oldest) == Elrevia.Vcl.TValueRelationship.MinValue)
                    {
                        oldest = FrameTimestamps[a];
                        Frame = a;
                    }

                    a++;
                }
                while (a != 11);
            }

            // Callback-built decoders load from BDSimpleFramesList, and path-based ones from the
            // frame-index records.
            if (BDSubLayersList == null)
                LoadFrameFromFile(b);
            else
                LoadFrameFromSimpleFrame(b);
            // The load time is recorded only after the loader returns.
            FrameTimestamps[Frame] = Elrevia.Delphi.TDateTime.TheTime();
        }

        /// <summary>
        /// Returns the text of the first pathname record whose Offset equals b, or an empty string
        /// if none matches.
        /// </summary>
        internal string GetPathname(uint b)
        {
            ushort last;
            ushort index;
            string result = "";
            // Same count-minus-one ushort bound as in ReadFileStructure: for 2 records, indices 0
            // and 1 are checked.
            last = ((ushort) ((PathnameRecords != null ? PathnameRecords.Length : 0x00) - 1));
            index = 0;
            if (last >= index)
            {
                last++;
                do
                {
                    if (b == PathnameRecords[index].Offset)
                    {
                        result = Elrevia.Delphi.Units.System.BytesToString(PathnameRecords[index].Path);
                        break;
                    }

                    index++;
                }
                while (index != last);
            }

            return result;
        }

        /// <summary>
        /// probe is 0x0100, so its computed high byte is 1 and the second test decides. An endian
        /// byte of 0 sets NeedsByteSwap; any other value leaves the flag unchanged. The flag is not
        /// cleared here.
        /// </summary>
        internal void DetectEndian(byte b)
        {
            ushort probe = 0x0001 * 256;
            if (((byte) (((uint) probe) >> 8)) == 0x00 && b != 0x00)
                NeedsByteSwap = true;
            else if (((byte) (((uint) probe) >> 8)) == 0x01 && b == 0x00)
                NeedsByteSwap = true;
        }

        /// <summary>
        /// Exchanges the two bytes when swapping is on, so 0x1234 becomes 0x3412.
        /// </summary>
        internal void SwapUInt16IfNeeded(ref ushort b)
        {
            if (NeedsByteSwap)
                b = ((ushort) ((((ushort) (((uint) b) >> 8))) | (((ushort) (((byte) b) << 8)))));
        }

        /// <summary>
        /// Reverses the four bytes of b when swapping is on, exchanging positions 0 with 3 and 1
        /// with 2, so 0x11223344 becomes 0x44332211. GetBytes and ToUInt32 use the same host order,
        /// so the result does not depend on that order.
        /// </summary>
        internal void SwapUInt32IfNeeded(ref uint b)
        {
            int index;
            byte swap;
            byte[] bytes = new byte[4];
            if (NeedsByteSwap)
            {
                byte[] source = System.BitConverter.GetBytes(b);
                if (source != null)
                {
                    int length = source.Length;
                    if (length > 4)
                        length = 4;
                    System.Array.Copy(source, bytes, length);
                }

                index = 0x00;
                do
                {
                    swap = bytes[index];
                    bytes[index] = bytes[3 - index];
                    bytes[3 - index] = swap;
                    index++;
                }
                while (index != 2);
                b = System.BitConverter.ToUInt32(bytes, 0);
            }
        }

        /// <summary>
        /// Reverses the eight bytes of the double's representation when swapping is on. The loop
        /// exchanges positions 0 and 7, 1 and 6, 2 and 5, then 3 and 4.
        /// </summary>
        internal void SwapDoubleIfNeeded(ref double b)
        {
            int index;
            byte swap;
            byte[] bytes = new byte[8];
            if (NeedsByteSwap)
            {
                byte[] source = System.BitConverter.GetBytes(b);
                if (source != null)
                {
                    int length = source.Length;
                    if (length > 8)
                        length = 8;
                    System.Array.Copy(source, bytes, length);
                }

                index = 0x00;
                do
                {
                    swap = bytes[index];
                    bytes[index] = bytes[7 - index];
                    bytes[7 - index] = swap;
                    index++;
                }
                while (index != 4);
                b = System.BitConverter.ToDouble(bytes, 0);
            }
        }

        /// <summary>
        /// Parses a component location section from the stream's current position. Entries of c are
        /// zeroed first; then each location record's ID is matched against c, and its length and
        /// offset are stored in the matching entry. At most e entries, and never more than c's
        /// length, are zeroed or searched. IDs absent from c are ignored, unlisted entries stay 0,
        /// and a repeated ID keeps the last record's values.
        /// </summary>
        internal void ReadComponentLocations(TFileStream b, ref TGIS_FileCADRG_ComponentLocationRec[] c, ushort e)
        {
            ushort componentId = 0;
            ushort sectionLength = 0;
            uint tableOffset = 0;
            ushort recordCount = 0;
            ushort recordLength = 0;
            uint aggregateLength = 0;
            uint componentLength = 0;
            uint componentLocation = 0;
            ushort remainingRecords;
            ushort index = 0;
            ushort remaining = e;
            // Zeroing first means a component with no location record reads back as location 0.
            while (remaining > 0 && index <= (c != null ? c.Length : 0) - 1)
            {
                c[index].Location = 0;
                c[index].Length = 0;
                index++;
                remaining--;
            }

            // Of the section header fields, only the record count is byte-corrected and used.
            // Every field is still read, so the stream moves past the 14-byte header to the first
            // record.
            b.ReadBuffer(ref sectionLength, 2);
            b.ReadBuffer(ref tableOffset, 4);
            b.ReadBuffer(ref recordCount, 2);
            SwapUInt16IfNeeded(ref recordCount);
            b.ReadBuffer(ref recordLength, 2);
            b.ReadBuffer(ref aggregateLength, 4);
            remainingRecords = recordCount;
            if (remainingRecords > 0)
            {
                do
                {
                    // Each location record is 10 bytes: a two-byte ID, a four-byte length and a
                    // four-byte offset.
                    b.ReadBuffer(ref componentId, 2);
                    SwapUInt16IfNeeded(ref componentId);
                    b.ReadBuffer(ref componentLength, 4);
                    SwapUInt32IfNeeded(ref componentLength);
                    b.ReadBuffer(ref componentLocation, 4);
                    SwapUInt32IfNeeded(ref componentLocation);
                    index = 0;
                    remaining = e;
                    while (remaining > 0 && index <= (c != null ? c.Length : 0) - 1)
                    {
                        if (c[index].ID == componentId)
                        {
                            c[index].Location = componentLocation;
                            c[index].Length = componentLength;
                            // Setting remaining to 1 makes the decrement below end the search
                            // after the first matching entry.
                            remaining = 1;
                        }

                        index++;
                        remaining--;
                    }

                    remainingRecords--;
                }
                while (remainingRecords > 0);
            }
        }

        /// <summary>
        /// Rebuilds the callback-based frame lists, and does nothing when no handler is set.
        /// Otherwise it empties the cache slots, clears the map series and runs LoadFramesFromEvent
        /// again, so frames are decoded afresh on the next request.
        /// </summary>
        public void DoReload()
        {
            if (ReadFrameHandler != null)
            {
                Frame = 0;
                IsLoaded = false;
                NeedsByteSwap = false;
                int i;
                Elrevia.Delphi.TDateTime value = Elrevia.Delphi.TDateTime.TheTime();
                i = 0;
                do
                {
                    FrameTimestamps[i] = value;
                    Frames[i].FrameFileIndexID = 0xFFFFFFFF;
                    i++;
                }
                while (i != 11);
                // Clearing Items removes all collected maps, so AddUniqueMap starts again from an
                // empty series.
                MapSeriesCadrg.Items.Clear();
                LoadFramesFromEvent();
            }
        }

        /// <summary>
        /// Frees the frame lists and the map series once; later calls find Disposed_ set and
        /// return.
        /// </summary>
        public virtual void Dispose()
        {
            if (!Disposed_)
            {
                if (BDSimpleFramesList != null)
                    BDSimpleFramesList.Free();
                if (BDSubLayersList != null)
                    BDSubLayersList.Free();
                MapSeriesCadrg.Free();
                Disposed_ = true;
            }
        }

        /// <summary>
        /// Decodes the whole of frame _frmFileIndex into _bitmap as 1536 rows of 1536 pixels, so
        /// the array needs at least 2,359,296 elements. Masked subframes, and pixels whose colour
        /// index is 217 or more, are not written and keep the caller's values.
        /// </summary>
        public void GetFrameBitmap([In] uint _frmFileIndex, ref TGIS_FileCADRG_RGBMRec[] _bitmap)
        {
            // SelectFrame loads the frame, or switches to its cached slot, before any pixel is
            // read.
            SelectFrame(_frmFileIndex);
            byte colorIndex;
            int pixel, pixelIndex, column;
            int subframeRow = 0x00;
            do
            {
                int subframeColumn = 0x00;
                do
                {
                    if (!Frames[Frame].SubFrameMasked[subframeRow, subframeColumn])
                    {
                        int tableRows, codeOffset, codeRow, codeColumn;
                        ushort code;
                        int rowOffset;
                        // The first value is the offset of this subframe's compressed data in the
                        // slot. The top-left pixel sits at column subframeColumn·256 and row
                        // subframeRow·256, and the row becomes an array offset by multiplying by
                        // 1536.
                        int subframeOffset = ((subframeRow * 6) + subframeColumn) * 6144;
                        column = subframeColumn << 8;
                        rowOffset = (subframeRow << 8) * 1536;
                        codeRow = 0x00;
                        do
                        {
                            codeColumn = 0x00;
                            do
                            {
                                // Two 12-bit codes share three bytes, with k = row·96 +
                                // column·3/2. An even code takes all of byte k plus the high
                                // nibble of byte k+1; an odd code takes the low nibble of byte k
                                // plus all of byte k+1. Code 4 of a row therefore uses bytes 6 and
                                // 7, and code 5 uses bytes 7 and 8.
                                codeOffset = (codeRow * 96) + ((codeColumn * 3) / 2);
                                if (codeColumn % 2 == 0)
                                {
                                    code = ((ushort) ((Frames[Frame].SubFrameData[subframeOffset + codeOffset] << 4) + (Frames[Frame].SubFrameData[subframeOffset + codeOffset + 0x01] >> 4)));
                                }
                                else
                                {
                                    code = ((ushort) (((Frames[Frame].SubFrameData[subframeOffset + codeOffset] & 0x0f) << 8) + Frames[Frame].SubFrameData[subframeOffset + codeOffset + 0x01]));
                                }

                                // Each code expands to a 4×4 tile. tableRows counts down from 4,
                                // so the tile row is 4 − tableRows, and adding 16384 moves to the
                                // lookup block for the next row.
                                int tableOffset = code << 2;
                                tableRows = 0x04;
                                do
                                {
                                    pixel = 0x00;
                                    do
                                    {
                                        colorIndex = Frames[Frame].CompressionTable[tableOffset + pixel];
                                        if (colorIndex < 217)
                                        {
                                            // Pixel position is the row within the frame times
                                            // 1536, plus the column. For subframe row 1, subframe
                                            // column 2, code row 3, code 5, tile row 0, pixel 1:
                                            // 393216 + 18432 + 512 + 20 + 1 = 412181, which is row
                                            // 268, column 533.
                                            pixelIndex = rowOffset + (((codeRow << 2) + 4 - tableRows) * 1536) + column + (codeColumn << 2) + pixel;
                                            _bitmap[pixelIndex].Red = Frames[Frame].ColorTable[colorIndex].Red;
                                            _bitmap[pixelIndex].Green = Frames[Frame].ColorTable[colorIndex].Green;
                                            _bitmap[pixelIndex].Blue = Frames[Frame].ColorTable[colorIndex].Blue;
                                            _bitmap[pixelIndex].Monochrome = Frames[Frame].ColorTable[colorIndex].Monochrome;
                                        }

                                        pixel++;
                                    }
                                    while (pixel != 4);
                                    tableOffset += 16384;
                                    tableRows--;
                                }
                                while (tableRows != 0x00);
                                codeColumn++;
                            }
                            while (codeColumn != 64);
                            codeRow++;
                        }
                        while (codeRow != 64);
                    }

                    subframeColumn++;
                }
                while (subframeColumn != 6);
                subframeRow++;
            }
            while (subframeRow != 6);
        }

        /// <summary>
        /// Writes part of image row _lineNumber of frame _frmFileIndex into _buffer from _offset,
        /// as blue, green, red byte triples starting at pixel column _start. _count is a byte
        /// budget, and the return value counts bytes written or skipped. A row above 1535, a start
        /// outside 0 to 1535, or a zero count returns 0 without loading the frame.
        /// </summary>
        public int GetFrameRowRGB([In] uint _frmFileIndex, [In] uint _lineNumber, [In] int _start, [In] int _count, [In] byte[] _buffer, [In] int _offset)
        {
            int position, pixel, codeIndex, skipIndex;
            byte colorIndex;
            int codeOffset;
            int written = 0x00;
            position = _offset;
            int column, subframeOffset, tableBase, subframeColumn, subframeRow, rowInBlock, codeRow;
            ushort code;
            int tableIndex, pixelColumn;
            // Offset of _start inside its subframe; it is used only by the first masked subframe
            // that is visited.
            int startInSubframe = _start % 256;
            if (_lineNumber <= 1535)
            {
                if (_start < 0 || _start > 1535)
                    return written;
                if (_count != 0)
                {
                    // The frame is selected only after the arguments pass these checks.
                    SelectFrame(_frmFileIndex);
                    subframeRow = ((int) (_lineNumber >> 8));
                    codeRow = ((int) ((_lineNumber >> 2) & 63));
                    rowInBlock = ((int) (_lineNumber & 3));
                    tableBase = ((rowInBlock << 12) << 2);
                    // Starts at the subframe that contains _start and moves east up to the frame's
                    // last subframe, column 5.
                    subframeColumn = (_start / 256);
                    if (subframeColumn <= 5)
                    {
                        do
                        {
                            subframeOffset = (((subframeRow * 6) + subframeColumn) * 6144);
                            column = subframeColumn << 8;
                            // In a present subframe, all 64 codes of the row are decoded, but
                            // pixels left of _start produce no output.
                            if (!Frames[Frame].SubFrameMasked[subframeRow, subframeColumn])
                            {
                                codeIndex = 0x00;
                                do
                                {
                                    codeOffset = (codeRow * 96) + ((codeIndex * 3) / 2);
                                    if (codeIndex % 2 == 0)
                                    {
                                        code = ((ushort) (((((uint) Frames[Frame].SubFrameData[subframeOffset + codeOffset]) << 4)) + (((uint) Frames[Frame].SubFrameData[codeOffset + subframeOffset + 0x01]) >> 4)));
                                    }
                                    else
                                    {
                                        code = ((ushort) (((((uint) (Frames[Frame].SubFrameData[subframeOffset + codeOffset] & 0x0f)) << 8)) + (((uint) Frames[Frame].SubFrameData[codeOffset + subframeOffset + 0x01]))));
                                    }

                                    // code is at most 4095, so code·4 is at most 16380 and fits
                                    // the ushort cast.
                                    tableIndex = tableBase + (((ushort) (((uint) code) << 2)));
                                    pixel = 0x00;
                                    do
                                    {
                                        colorIndex = Frames[Frame].CompressionTable[tableIndex];
                                        tableIndex++;
                                        // Colour indices of 217 or more produce no bytes and do
                                        // not advance position, so the output can be shorter than
                                        // the pixel span.
                                        if (colorIndex < 217)
                                        {
                                            pixelColumn = column + pixel;
                                            if (pixelColumn >= _start)
                                            {
                                                // Index 216, and every pixel of a slot whose load
                                                // did not complete, is written as the transparent
                                                // triple.
                                                if (colorIndex != 216 && Frames[Frame].IsFrameValid)
                                                {
                                                    _buffer[position] = Frames[Frame].ColorTable[colorIndex].Blue;
                                                    position++;
                                                    _buffer[position] = Frames[Frame].ColorTable[colorIndex].Green;
                                                    position++;
                                                    _buffer[position] = Frames[Frame].ColorTable[colorIndex].Red;
                                                    position++;
                                                }
                                                else
                                                {
                                                    _buffer[position] = TransparentBlueValue;
                                                    position++;
                                                    _buffer[position] = TransparentGreenValue;
                                                    position++;
                                                    _buffer[position] = TransparentRedValue;
                                                    position++;
                                                }

                                                written += 3;
                                                // The budget is checked after each whole pixel, so a
                                                // _count that is not a multiple of 3 rounds up. A
                                                // _count of 10, for example, returns 12 after four
                                                // pixels.
                                                if (written >= _count)
                                                    return written;
                                            }
                                        }

                                        pixel++;
                                    }
                                    while (pixel != 4);
                                    column += 4;
                                    codeIndex++;
                                }
                                while (codeIndex != 64);
                            }
                            else
                            {
                                // A masked subframe leaves its bytes in _buffer untouched but
                                // still advances position and written by three per pixel, for 256
                                // − startInSubframe pixels. With _start 300, the first subframe
                                // visited is column 1, startInSubframe is 44, and 212 pixels are
                                // skipped.
                                skipIndex = startInSubframe + 1;
                                if (skipIndex <= 256)
                                {
                                    do
                                    {
                                        position++;
                                        position++;
                                        position++;
                                        written += 3;
                                        if (written >= _count)
                                            return written;
                                        skipIndex++;
                                    }
                                    while (skipIndex != 257);
                                }

                                // Later masked subframes are skipped from their first pixel.
                                startInSubframe = 0x00;
                            }

                            subframeColumn++;
                        }
                        while (subframeColumn != 6);
                    }
                }
            }

            return written;
        }

        /// <summary>
        /// Product type code from the most recent table-of-contents or frame file read.
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        public byte ProductType
        {
            get
            {
                byte result = ProductTypeCode;
                return result;
            }
        }

        /// <summary>
        /// Red part of the transparent triple. GetFrameRowRGB writes these three values, in blue,
        /// green, red order, for transparent pixels.
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        public byte TransparentRed
        {
            get
            {
                byte result = TransparentRedValue;
                return result;
            }
        }

        [System.ComponentModel.Browsable(false)]
        public byte TransparentBlue
        {
            get
            {
                byte result = TransparentBlueValue;
                return result;
            }
        }

        [System.ComponentModel.Browsable(false)]
        public byte TransparentGreen
        {
            get
            {
                byte result = TransparentGreenValue;
                return result;
            }
        }

        /// <summary>
        /// Synchronized accessors lock on this instance while they read or replace the callback.
        /// </summary>
        [MethodImpl(MethodImplOptions.Synchronized)]
        public TGIS_FileCADRG_ReadFrameEvent get_OnReadFrame()
        {
            TGIS_FileCADRG_ReadFrameEvent result = ReadFrameHandler;
            return result;
        }

        [MethodImpl(MethodImplOptions.Synchronized)]
        public void set_OnReadFrame(TGIS_FileCADRG_ReadFrameEvent Value)
        {
            ReadFrameHandler = Value;
        }

        /// <summary>
        /// The event holds a single handler. Adding one replaces the current handler, and removing
        /// clears it only if the given handler is the current one. Setting it does not rebuild any
        /// list by itself; DoReload does that when a handler is present.
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        public event TGIS_FileCADRG_ReadFrameEvent OnReadFrame
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                set_OnReadFrame(value);
            }
            remove
            {
                if (get_OnReadFrame() == value)
                    set_OnReadFrame(null);
            }
        }

        public void Free()
        {
            TObjectHelper.Free(this);
        }

        [return: Elrevia.Delphi.TAliasType(typeof(ClassRef))]
        public ClassRef ClassType()
        {
            return TObjectHelper.ClassType(this);
        }

        /// <summary>
        /// The static class-reference members pass the given DecoderFactory to the matching
        /// TObjectHelper call.
        /// </summary>
        [Elrevia.Delphi.TMethodAttribute(0x04)]
        public static string ClassName(TGIS_FileCADRGDecoder.DecoderFactory Self)
        {
            return TObjectHelper.ClassName(Self);
        }

        [Elrevia.Delphi.TMethodAttribute(0x04)]
        public static bool ClassNameIs(TGIS_FileCADRGDecoder.DecoderFactory Self, [In] string Name)
        {
            return TObjectHelper.ClassNameIs(Self, Name);
        }

        [Elrevia.Delphi.TMethodAttribute(0x04)]
        [return: Elrevia.Delphi.TAliasType(typeof(ClassRef))]
        public static ClassRef ClassParent(TGIS_FileCADRGDecoder.DecoderFactory Self)
        {
            return TObjectHelper.ClassParent(Self);
        }

        [Elrevia.Delphi.TMethodAttribute(0x04)]
        public static System.Type ClassInfo(TGIS_FileCADRGDecoder.DecoderFactory Self)
        {
            return TObjectHelper.ClassInfo(Self);
        }

        [Elrevia.Delphi.TMethodAttribute(0x04)]
        public static bool InheritsFrom(TGIS_FileCADRGDecoder.DecoderFactory Self, ClassRef AClass)
        {
            return TObjectHelper.InheritsFrom(Self, AClass);
        }

        [Elrevia.Delphi.TMethodAttribute(0x04)]
        public static System.Reflection.MemberInfo MethodAddress(TGIS_FileCADRGDecoder.DecoderFactory Self, [In] string AName)
        {
            return TObjectHelper.MethodAddress(Self, AName);
        }

        [Elrevia.Delphi.TMethodAttribute(0x04)]
        public static string MethodName(TGIS_FileCADRGDecoder.DecoderFactory Self, System.Reflection.MemberInfo ACode)
        {
            return TObjectHelper.MethodName(Self, ACode);
        }

        public object FieldAddress([In] string AName)
        {
            return TObjectHelper.FieldAddress(this, AName);
        }

        public void Dispatch(ref object Message)
        {
            TObjectHelper.Dispatch(this, ref Message);
        }

        /// <summary>
        /// Finishes a run. The sublayer's south-west corner comes from the first frame, and its
        /// north-east corner grows as later frames extend it, counting frames north–south and
        /// east–west. Resolution is the first frame's extent divided by 1536 pixels. The run's
        /// frames are appended to BDSimpleFramesList, with FrameStartIndex and FrameStopIndex
        /// marking their range.
        /// </summary>
        private static void CompleteSublayer([In] TGIS_FileCADRGDecoder b, [In] ref CadrgMaps.CadrgMapState c)
        {
            TGIS_FileCADRG_SimpleFrame first = c.Sublayers[0] as TGIS_FileCADRG_SimpleFrame;
            TGIS_FileCADRG_SimpleFrame frame;
            c.CurrentSublayer.SWLowerLeftLatitude = first.SWLowerLeftLatitude;
            c.CurrentSublayer.SWLowerLeftLongitude = first.SWLowerLeftLongitude;
            c.CurrentSublayer.NEUpperRightLatitude = first.NEUpperRightLatitude;
            double lat = first.NEUpperRightLatitude;
            c.CurrentSublayer.NEUpperRightLongitude = first.NEUpperRightLongitude;
            double lon1 = first.NEUpperRightLongitude;
            c.CurrentSublayer.NumberOfFramesNS = 1;
            c.CurrentSublayer.NumberOfFramesEW = 1;
            // lat and lon1 track the north-east corner of the current row. A frame whose NE
            // latitude exceeds lat starts a new row, raises the NS count if it extends the
            // sublayer, and resets lon1. Otherwise, a frame lying further east raises the EW
            // count. Three frames in one row with NE longitudes 10.5, 11.0 and 11.5 give
            // NumberOfFramesEW 3.
            if (c.Sublayers.Count > 1)
            {
                for (int index = 1; index <= c.Sublayers.Count - 1; index++)
                {
                    frame = c.Sublayers[index] as TGIS_FileCADRG_SimpleFrame;
                    if (lat < frame.NEUpperRightLatitude)
                    {
                        if (c.CurrentSublayer.NEUpperRightLatitude < frame.NEUpperRightLatitude)
                        {
                            c.CurrentSublayer.NEUpperRightLatitude = frame.NEUpperRightLatitude;
                            c.CurrentSublayer.NumberOfFramesNS++;
                        }

                        lon1 = first.NEUpperRightLongitude;
                        lat = frame.NEUpperRightLatitude;
                    }
                    else if (lon1 < frame.NEUpperRightLongitude)
                    {
                        if (c.CurrentSublayer.NEUpperRightLongitude < frame.NEUpperRightLongitude)
                        {
                            c.CurrentSublayer.NEUpperRightLongitude = frame.NEUpperRightLongitude;
                            c.CurrentSublayer.NumberOfFramesEW++;
                        }
                    }
                }
            }

            double sx;
            sx = first.NEUpperRightLongitude - first.SWLowerLeftLongitude;
            double sy;
            sy = first.NEUpperRightLatitude - first.SWLowerLeftLatitude;
            // A first frame 0.5 degrees wide gives an east–west resolution of 0.5 / 1536, about
            // 0.000326 degrees per pixel; the interval fields take the same values.
            c.CurrentSublayer.NSVerticalResolution = sy / 1536d;
            c.CurrentSublayer.EWHorizontalResolution = sx / 1536d;
            c.CurrentSublayer.LatitudeVerticalInterval = c.CurrentSublayer.NSVerticalResolution;
            c.CurrentSublayer.LongitudeHorizontalInterval = c.CurrentSublayer.EWHorizontalResolution;
            // FrameStartIndex is read before the frames are added, so a list already holding 10
            // frames plus a run of 4 gives the range 10 to 13.
            c.CurrentSublayer.FrameStartIndex = b.BDSimpleFramesList.Count;
            c.CurrentSublayer.FrameStopIndex = c.CurrentSublayer.FrameStartIndex + c.Sublayers.Count - 1;
            c.CurrentSublayer.MapCADRG = c.Map;
            // The frames stay referenced by BDSimpleFramesList after the run's TList is cleared
            // for the next run.
            for (int index = 0; index <= c.Sublayers.Count - 1; index++)
                b.BDSimpleFramesList.Add(c.Sublayers[index]);
        }

        /// <summary>
        /// Class-reference object for the decoder. Each CreateDecoder overload runs the matching
        /// constructor and returns the new instance as object, and DefaultInstance is created when
        /// this class is first used.
        /// </summary>
        [CLSCompliant(false)]
        [ComVisible(false)]
        public class DecoderFactory : ClassRef
        {
            public static TGIS_FileCADRGDecoder.DecoderFactory DefaultInstance;

            public DecoderFactory() : base()
            {
                FInstanceTypeHandle = typeof(TGIS_FileCADRGDecoder).TypeHandle;
            }

            static DecoderFactory()
            {
                DefaultInstance = new TGIS_FileCADRGDecoder.DecoderFactory();
                // Also runs the decoder's static constructor, which in turn initializes
                // units.GisFileCADRG.
                RuntimeHelpers.RunClassConstructor(typeof(TGIS_FileCADRGDecoder).TypeHandle);
            }

            public virtual object CreateDecoder([In] string _path)
            {
                object result = new TGIS_FileCADRGDecoder(_path);
                return result;
            }

            public virtual object CreateDecoder([In] TGIS_FileCADRG_ReadFrameEvent _ef)
            {
                object result = new TGIS_FileCADRGDecoder(_ef);
                return result;
            }

            public virtual object CreateDecoder()
            {
                object result = new TGIS_FileCADRGDecoder();
                return result;
            }
        }
    }
}
