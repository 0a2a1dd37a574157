namespace LorlaRel.NDK.Units {

    /// <summary>
    ///   Encapsulation for CADRG/CIB files.
    /// </summary>
    public sealed partial class GisFileCADRG {
        /// <summary>
        ///   String indicating where SDTS file can be
        ///   found. May be empty if files are located in current directory.
        /// </summary>
        public static string Path;

        /// <summary>
        ///   NITF file identifier.
        /// </summary>
        public const string CADRG_NTIF2X_IDENTIFIER = "NITF02.";

        /// <summary>
        ///   NITF file identifier.
        /// </summary>
        public const string CADRG_NTIF20_IDENTIFIER = "NITF02.00";

        /// <summary>
        ///   NITF file identifier.
        /// </summary>
        public const string CADRG_NTIF21_IDENTIFIER = "NITF02.10";

        /// <summary>
        ///   No NITF header offset of TOC file.
        /// </summary>
        public const byte CADRG_TOC_NOT_NTIF_OFFSET = 0;

        /// <summary>
        ///   Data product type: CADRG.
        /// </summary>
        public const byte CADRG_PRODUCT_DATA_TYPE_CADRG = 0;

        /// <summary>
        ///   Data product type: CIB.
        /// </summary>
        public const byte CADRG_PRODUCT_DATA_TYPE_CIB = 1;

        /// <summary>
        ///   Data file type to be returned.
        /// </summary>
        public const string CADRG_CADRG_TAG = "CADRG";

        /// <summary>
        ///   Data file type to be returned.
        /// </summary>
        public const string CADRG_CIB_TAG = "CIB";

        #region Component Location Constants

        /// <summary>
        ///   Header Section.
        /// </summary>
        public const byte CADRG_LOC_HEADER_SECTION = 128;

        /// <summary>
        ///   Location Section.
        /// </summary>
        public const byte CADRG_LOC_LOCATION_SECTION = 129;

        /// <summary>
        ///   Coverage Section.
        /// </summary>
        public const byte CADRG_LOC_COVERAGE_SECTION = 130;

        /// <summary>
        ///   Compression Section.
        /// </summary>
        public const byte CADRG_LOC_COMPRESSION_SECTION = 131;

        /// <summary>
        ///   Compression Section, Lookup Subsection.
        /// </summary>
        public const byte CADRG_LOC_COMPRESSION_LOOKUP_SUBSECTION = 132;

        /// <summary>
        ///   Compression Section, Parameter Subsection.
        /// </summary>
        public const byte CADRG_LOC_COMPRESSION_PARAMETER_SUBSECTION = 133;

        /// <summary>
        ///   Color/Gray Section Subheader.
        /// </summary>
        public const byte CADRG_LOC_COLORGRAY_SECTION_SUBHEADER = 134;

        /// <summary>
        ///   Color/Gray Section Color Map Subsection.
        /// </summary>
        public const byte CADRG_LOC_COLORMAP_SUBSECTION = 135;

        /// <summary>
        ///   Image Description Subheader.
        /// </summary>
        public const byte CADRG_LOC_IMAGE_DESCR_SUBHEADER = 136;

        /// <summary>
        ///   Image Display Parameters Subheader.
        /// </summary>
        public const byte CADRG_LOC_IMAGE_DISPLAY_PARAM_SUBHEADER = 137;

        /// <summary>
        ///   Masking Subheader Mask Subsection.
        /// </summary>
        public const byte CADRG_LOC_MASK_SUBSECTION = 138;

        /// <summary>
        ///   Masking Subheader Color/Gray Converter Subsection.
        /// </summary>
        public const byte CADRG_LOC_COLOR_CONVERTER_SUBSECTION = 139;

        /// <summary>
        ///   Spatial Data Subsection.
        /// </summary>
        public const byte CADRG_LOC_SPATIAL_DATA_SUBSECTION = 140;

        /// <summary>
        ///   Attribute Section Subheader.
        /// </summary>
        public const byte CADRG_LOC_ATTRIBUTE_SECTION_SUBHEADER = 141;

        /// <summary>
        ///   Attribute Section Attribute Subsection.
        /// </summary>
        public const byte CADRG_LOC_ATTRIBUTE_SUBSECTION = 142;

        /// <summary>
        ///   Attribute Section Explicit Areal Table.
        /// </summary>
        public const byte CADRG_LOC_EXPLICIT_AREAL_TABLE = 143;

        /// <summary>
        ///   Related Image Section Subheader.
        /// </summary>
        public const byte CADRG_LOC_RELATED_IMAGE_SECTION_SUBHEADER = 144;

        /// <summary>
        ///   Related Image Section Related Image Subsection.
        /// </summary>
        public const byte CADRG_LOC_RELATED_IMAGE_SUBSECTION = 145;

        /// <summary>
        ///   Replace/Reference Updates Subheader.
        /// </summary>
        public const byte CADRG_LOC_REPLACE_UPDATE_SECTION_SUBHEADER = 146;

        /// <summary>
        ///   Replace/Reference Updates Record Table.
        /// </summary>
        public const byte CADRG_LOC_REPLACE_UPDATE_TABLE = 147;

        /// <summary>
        ///   Bounday Data Section Subheader.
        /// </summary>
        public const byte CADRG_LOC_BOUNDARY_SECTION_SUBHEADER = 148;

        /// <summary>
        ///   Bounday Data Rectangle Record Table.
        /// </summary>
        public const byte CADRG_LOC_BOUNDARY_RECTANGLE_TABLE = 149;

        /// <summary>
        ///   Frame File Index Subheader.
        /// </summary>
        public const byte CADRG_LOC_FRAME_FILE_INDEX_SUBHEADER = 150;

        /// <summary>
        ///   Frame File Index Subsection.
        /// </summary>
        public const byte CADRG_LOC_FRAME_FILE_INDEX_SUBSECTION = 151;

        /// <summary>
        ///   Color Table Section Subheader.
        /// </summary>
        public const byte CADRG_LOC_COLOR_TABLE_SECTION_SUBHEADER = 152;

        /// <summary>
        ///   Color Table Index Record.
        /// </summary>
        public const byte CADRG_LOC_COLOR_TABLE_INDEX_RECORD = 153;

        /// <summary>
        ///   Product Data Type field length constant in the CADRG Header structure.
        /// </summary>
        public const ushort CADRG_LOC_PRODUCT_DATA_TYPE = 481;

        #endregion

        #region Constants

        /// <summary>
        ///   No NITF header offset of frame files.
        /// </summary>
        public const byte CADRG_FRAME_NOT_NTIF_OFFSET = 0;

        /// <summary>
        ///   Number of entries in the color/gray palette.
        /// </summary>
        public const byte CADRG_COLOR_TABLE_ENTRIES = 217;

        /// <summary>
        ///   Maximum possible number of elements in frame cache.
        /// </summary>
        public const byte CADRG_FRAME_CACHE_SIZE = 10;

        /// <summary>
        ///   Filename available constant.
        /// </summary>
        public const uint CADRG_CACHE_ENTRY_AVAILABLE = 0xffffffff;

        /// <summary>
        ///   Dimension (width & height) of RGBM-bitmap.
        /// </summary>
        public const ushort CADRG_RGBMBITMAP_DIMSIZE = 1536;

        /// <summary>
        ///   Size of RGBM-bitmap.
        /// </summary>
		public const uint CADRG_RGBMBITMAP_SIZE = 1536*1536;

        /// <summary>
        ///   Set of delimiter bytes used by the whole-word search.
        /// </summary>
        internal static readonly byte[] searchDelimiters;

        #endregion

        /// <summary>
        /// Reads a 256-bit set, so searchDelimiters needs at least 32 entries. Byte b is a
        /// delimiter when bit (b &amp; 7) of entry b &gt;&gt; 3 is set. Example: 0x2C (44) tests
        /// bit 4 of entry 5.
        /// </summary>
        private static bool IsDelimiter( byte _value ) {
            return ( searchDelimiters[_value >> 3] & ( 1 << ( _value & 7 ) ) ) != 0;
        }

        /// <summary>
        /// Moves _position to the start of the next word in the search direction and reports
        /// whether one was reached. Each step uses one unit of _state.Remaining, so the scan stays
        /// inside the candidate range the caller set up.
        /// </summary>
        internal static bool SkipMatchingBytes(
                                [System.Runtime.InteropServices.In]
                                ref SearchState _state,
                                ref int _position
                               ) {
            // Forward: skips the rest of the current word. Backward: skips the delimiters in front
            // of it.
            while ( ( _state.Remaining > 0 ) &&
                    ( ( _state.Direction == 1 ) ^
                      IsDelimiter( _state.Buffer[_position] )
                    )
                  ) {
                _position = ( _position ) + ( _state.Direction );
                _state.Remaining = ( _state.Remaining ) - ( 1 );

            }
            // Forward: skips the delimiters after the word and stops on the first byte of the next
            // word. Backward: skips the previous word and stops one byte before it.
            while (
                    ( _state.Remaining > 0 ) &&
                    ( ( _state.Direction == -1 ) ^
                      IsDelimiter( _state.Buffer[_position] )
                    )
            ) {
                _position = ( _position ) + ( _state.Direction );
                _state.Remaining = ( _state.Remaining ) - ( 1 );

            }
            // Taken before the backward correction below, so it reflects whether the scan ran out
            // of range.
            bool found = _state.Remaining > 0;
            // A backward scan stops one byte before the word, so step back onto its first byte and
            // return the unit that step used.
            if ( _state.Direction == -1 ) {
                _position = ( _position ) - ( _state.Direction );
                _state.Remaining = ( _state.Remaining ) + ( 1 );

            }

            return found;
        }

        /// <summary>
        /// Searches the first _length bytes of _buffer for _text. It returns the offset of the hit,
        /// or -1 when no candidate matches. It returns 0 when _length is not positive or the start
        /// checks fail. _options combines soDown, soMatchCase and soWholeWord; without soDown the
        /// search runs backward.
        /// </summary>
        internal static int SearchBuffer(
                                      byte[] _buffer,
                                      int _length,
                                      int _start,
                                      int _selLength,
                                      string _text,
                                      [
                                       System.Runtime.InteropServices.DefaultParameterValue(
                                        Elrevia.Vcl.TStringSearchOptions.
                                        soDown
                                       )
                                      ]
                                      Elrevia.Vcl.TStringSearchOptions _options
                                     ) {
            // Remaining counts the candidate start offsets left. Every step of result, here or
            // inside SkipMatchingBytes, uses one.
            SearchState state = new SearchState();
            state.Buffer = _buffer;

            int matched;
            byte idx;
            int result;
            // Translation table: buffer byte b is compared as charMap[b]. Indices 0..255 are
            // filled below, and entry 256 is set to 0.
            byte[] charMap = new byte[257];

            result = 0;
            if ( _length > 0 ) {
                // A forward search starts right after the selection. Remaining is the number of
                // offsets where the whole text still fits. Example: _length 10, _start 2,
                // _selLength 1 and a 3-char text give start 3 and Remaining 10 - 3 - 3 + 1 = 5, so
                // offsets 3..7.
                if ( ( (int) ( _options ) & (int) ( Elrevia.Vcl.TStringSearchOptions.soDown ) ) !=
                     0
                   ) {
                    state.Direction = 1;
                    _start = ( _start ) + ( _selLength );
                    state.Remaining = ( _length ) - ( _start ) -
                            ( _text == null ? 0 : _text.Length ) + 1
                            ;
                    // A negative Remaining means the text no longer fits after the selection.
                    if ( ( state.Remaining < 0 ) ||
                         ( _start + state.Remaining > _length )
                       ) {
                        return result;
                    }
                }
                else {
                    // A backward search starts the text's length before _start and tries every
                    // offset down to 0. Example: _start 10 and a 3-char text give start 7 and
                    // Remaining 8, so offsets 7..0.
                    state.Direction = -1;
                    _start = ( _start ) - ( _text == null ? 0 : _text.Length );
                    state.Remaining = ( _start ) + ( 1 );
                }
                if ( ( _start < 0 ) ||
                     ( _start > _length )
                   ) {
                    return result;
                }
                result = _start;
                idx = 0x0;
                // idx is a byte, so the loop ends when it wraps from 255 back to 0, after all 256
                // entries are filled.
                do {
                    charMap[(int) ( idx )] = idx;
                    idx += 0x1;
                } while ( idx != 0 );
                charMap[0x100] = 0;
                // Case-insensitive: each buffer byte maps through Char.ToUpper of its char value,
                // cast back to a byte. The text is upper-cased once here, so both sides compare in
                // upper case.
                if ( ( (int) ( _options ) & (int) ( Elrevia.Vcl.TStringSearchOptions.soMatchCase ) ) ==
                     0
                   ) {
                    idx = 0x0;
                    do {
                        charMap[(int) ( idx )] = (byte) System.Char.ToUpper(
                                                                    (char) ( charMap[idx] )
                                                                   );
                        idx += 0x1;
                    } while ( idx != 0 );
                    // idx runs 1-based from 1 to the text length. count is bumped so the loop
                    // stops after the last character. Null or empty text skips this.
                    int first = 0x1;
                    byte count = (byte) ( _text == null ? 0 : _text.Length );
                    idx = (byte) ( first );
                    if ( (uint) ( count ) >= (uint) ( idx ) ) {
                        char[] upperText = _text.ToCharArray();
                        count++;
                        do {
                            upperText[idx - 0x1] =
                            System.Char.ToUpper( _text[idx - 0x1] );
                            idx += 0x1;
                        } while ( idx != count );
                        _text = new string( upperText );
                    }
                }
                if ( ( state.Remaining > 0 ) && ( ( _text == null ? 0 : _text.Length ) > 0 ) ) {
                    do {
                        // In whole-word mode, every candidate after the first jumps to the next
                        // word start. The offset _start itself is tried where it is. If no further
                        // word start exists, the search ends with -1.
                        if ( ( ( (int) ( _options ) & (int) ( Elrevia.Vcl.TStringSearchOptions.soWholeWord ) ) != 0
                             ) &&
                             ( result != _start ) &&
                             !SkipMatchingBytes( ref state, ref result )
                           ) {
                            break;
                        }

                        matched = 0;
                        // Mapped buffer bytes are compared with the text's chars cast to bytes, so
                        // only the low 8 bits of each char count.
                        while ( charMap[state.Buffer[result + matched]
                                 ] == (byte) _text[matched + 1 - 0x1]
                              ) {
                            matched++;
                            if ( matched >=
                                 ( _text == null ? 0 : _text.Length )
                               ) {
                                // A whole-word hit also needs the byte right after the match to be
                                // a delimiter.
                                if ( ( ( (int) ( _options ) & (int) ( Elrevia.Vcl.TStringSearchOptions.soWholeWord ) ) ==
                                     0
                                   ) ||
                                     ( result + matched >= _length ) ||
                                     IsDelimiter( state.Buffer[result + matched] )
                                   ) {
                                    return result;
                                }
                                // A rejected whole-word hit moves on to the next candidate, as a
                                // mismatch does.
                                break;
                            }
                        }
                        result = ( result ) + ( state.Direction );
                        state.Remaining = ( state.Remaining ) - ( 1 );

                    } while ( state.Remaining > 0 );
                }
                // All candidates are used up without a match.
                result = -0x1;
            }

            return result;
        }

        public static void Reserved() {
        }

        private static class CadrgRecordHolder {
            private static TGIS_FileCADRG_ComponentLocationRec componentLocation;
            private static TGIS_FileCADRG_BoundaryLocationRec boundaryLocation;
            private static TGIS_FileCADRG_FrameLocationRec frameLocation;
            private static TGIS_FileCADRG_FrameFileIndexRec frameFileIndex;
            private static TGIS_FileCADRG_PathnameRec pathname;
            private static TGIS_FileCADRG_BoundaryRectangleRec boundaryRectangle;
            private static TGIS_FileCADRG_Map map;
            private static TGIS_FileCADRG_MapSeries mapSeries;
            private static TGIS_FileCADRG_SimpleFrame simpleFrame;
            private static TGIS_FileCADRG_ReadFrameEvent readFrameEvent;
            private static TGIS_FileCADRG_Sublayer sublayer;
            private static TGIS_FileCADRG_HeaderRec header;
            private static TGIS_FileCADRG_CoverageRec coverage;
            private static TGIS_FileCADRG_CompressionHeaderRec compressionHeader;
            private static TGIS_FileCADRG_ImageDescriptionHeaderRec imageDescriptionHeader;
            private static TGIS_FileCADRG_ImageDisplayParametersHeaderRec imageDisplayParametersHeader;
            private static TGIS_FileCADRG_CompressionLookupRecord compressionLookup;
            private static TGIS_FileCADRG_ColorHeaderRec colorHeader;
            private static TGIS_FileCADRG_ColorMapHeaderRec colorMapHeader;
            private static TGIS_FileCADRG_ColorOffsetRec colorOffset;
            private static TGIS_FileCADRG_ColorConverterHeaderRec colorConverterHeader;
            private static TGIS_FileCADRG_RGBMRec rgbm;
            private static TGIS_FileCADRG_RGBMRec[] rgbmArray;
            private static TGIS_FileCADRG_Frame frame;
            private static TGIS_FileCADRGDecoder decoder;
        }

    }
}
