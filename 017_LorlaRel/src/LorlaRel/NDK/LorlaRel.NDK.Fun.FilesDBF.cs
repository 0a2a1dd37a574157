/*
 * Reads and writes DBF attribute tables for a vector layer: a 32-byte header, one 32-byte
 * descriptor per column ending with a 13 byte, then fixed-width records that each begin with a
 * one-byte marker. ReadHeader and ReadStructure fill the shared header object and add the columns
 * to the owner layer. GetField then finds a value from the record number and column offsets,
 * decodes it by column type and caches it for the current record. WriteStructure clamps the
 * layer's column widths and writes descriptors, and AddRecord appends records sized by those
 * widths. WriteHeader rewrites the first 32 bytes from memory, so it records final sizes and
 * counts only when called after them.
 */
using cs = Elrevia.Delphi.cs;
namespace LorlaRel.NDK
{
  using System ;

  #region TGIS_FileDBF

  /// <summary>
  ///   Internal class for DBF files serialization.
  /// </summary>
  public partial class TGIS_FileDBF
      : TGIS_BufferedFileStream
  {
      #region Public methods

      /// <summary>
      ///   Read header of DBF file.
      /// </summary>
      public void ReadHeader(
      )
      {
          // Columns are rebuilt from the file by ReadStructure, so any columns the layer already
          // holds are dropped first; with no owner layer the header is still read.
          if ( ownerLayer != null
              )
              ownerLayer.Fields.Clear() ;

          // No seek is done, so the stream must already be at offset 0; the header is read in file
          // order as 1+1+1+1+4+2+2+2+1+1+12+1+1+2 = 32 bytes, leaving the position where the first
          // column descriptor starts.
          var hdr = dhdrHeaderDBF as THeaderDBF ;
          ReadBuffer(
              ref hdr.todd_DBFType,
              1
          ) ;
          ReadBuffer(
              ref hdr.todd_UpdYear,
              1
          ) ;
          ReadBuffer(
              ref hdr.todd_UpdMonth,
              1
          ) ;
          ReadBuffer(
              ref hdr.todd_UpdDay,
              1
          ) ;
          // The record count, header size and record size read here drive GetField's range check
          // and offset arithmetic, so they must come from a real header before any value is
          // fetched.
          ReadBuffer(
              ref hdr.todd_NumRecsInFile,
              4
          ) ;
          ReadBuffer(
              ref hdr.todd_HdrBytesInFile,
              2
          ) ;
          ReadBuffer(
              ref hdr.todd_BytesPerRec,
              2
          ) ;
          ReadBuffer(
              ref hdr.todd_Reserved,
              2
          ) ;
          ReadBuffer(
              ref hdr.todd_TransFlag,
              1
          ) ;
          ReadBuffer(
              ref hdr.todd_EncryptFlag,
              1
          ) ;
          // Counter runs from 1 to 12 and stops on reaching 13, filling all 12 bytes of
          // todd_reserved13 through index i - 1.
          var i = 1 ;
          do
          {
            ReadBuffer(
                ref hdr.todd_reserved13[i - 1],
                1
            ) ;
            i ++ ;
          }
          while ( i. CompareTo(13 ) != 0 ) ;
          ReadBuffer(
              ref hdr.todd_NDXFileFlag,
              1
          ) ;
          ReadBuffer(
              ref hdr.todd_Language,
              1
          ) ;
          ReadBuffer(
              ref hdr.todd_Reserved32,
              2
          ) ;
      }

      /// <summary>
      ///   Write header of DBF file.
      /// </summary>
      public void WriteHeader(
      )
      {
          ( dhdrHeaderDBF as THeaderDBF ).todd_DBFType = 3 ;
          // The current local date is split into year, month and day; the year is stored as an
          // offset from 1900, which fits the byte only while that offset stays below 256.
          ushort y = 0 ;
          ushort m = 0 ;
          ushort d = 0 ;
          Elrevia.Vcl.Units.SysUtils.DecodeDate(
              Elrevia.Delphi.TDateTime.Now(),
              ref y,
              ref m,
              ref d
          ) ;
          ( dhdrHeaderDBF as THeaderDBF ).todd_UpdYear =
              (byte)( y - 1900 ) ;
          ( dhdrHeaderDBF as THeaderDBF ).todd_UpdMonth =
              (byte)m ;
          ( dhdrHeaderDBF as THeaderDBF ).todd_UpdDay =
              (byte)d ;
          // Seeking to 0 makes the header overwrite the first 32 bytes wherever the stream was;
          // afterwards the position is 32, so a WriteStructure that follows starts its descriptors
          // right after the header.
          Seek(
              0L,
              Elrevia.Vcl.TSeekOrigin.soBeginning
          ) ;
          // NumRecsInFile, HdrBytesInFile and BytesPerRec are written as they stand in memory:
          // WriteStructure sets the two sizes and AddRecord raises the count, so the header on
          // disk matches the data only when this runs after them.
          var hdr = dhdrHeaderDBF as THeaderDBF ;
          WriteBuffer(
              hdr.todd_DBFType,
              1
          ) ;
          WriteBuffer(
              hdr.todd_UpdYear,
              1
          ) ;
          WriteBuffer(
              hdr.todd_UpdMonth,
              1
          ) ;
          WriteBuffer(
              hdr.todd_UpdDay,
              1
          ) ;
          WriteBuffer(
              hdr.todd_NumRecsInFile,
              4
          ) ;
          WriteBuffer(
              hdr.todd_HdrBytesInFile,
              2
          ) ;
          WriteBuffer(
              hdr.todd_BytesPerRec,
              2
          ) ;
          WriteBuffer(
              hdr.todd_Reserved,
              2
          ) ;
          WriteBuffer(
              hdr.todd_TransFlag,
              1
          ) ;
          WriteBuffer(
              hdr.todd_EncryptFlag,
              1
          ) ;
          // Same 12-byte reserved run as in ReadHeader, keeping the written layout identical to
          // the one that is read.
          var ai = 1 ;
          do
          {
            WriteBuffer(
                hdr.todd_reserved13[ai - 1],
                1
            ) ;
            ai ++ ;
          }
          while ( ai. CompareTo(13 ) != 0 ) ;
          WriteBuffer(
              hdr.todd_NDXFileFlag,
              1
          ) ;
          WriteBuffer(
              hdr.todd_Language,
              1
          ) ;
          WriteBuffer(
              hdr.todd_Reserved32,
              2
          ) ;
      }

      /// <summary>
      ///   Read structure of DBF file.
      /// </summary>
      public void ReadStructure(
      )
      {
          // Init must run before FillsField, because a default FieldDBF has no name or reserved
          // arrays to read into.
          var buf = new FieldDBF() ;
          buf.Init() ;
          var i = 0 ;
          // fd keeps the type of the current descriptor; its starting value is always replaced by
          // the switch before use.
          var fd = TGIS_FieldType.gisFieldTypeString ;
          var n = 0 ;
          var h = 0 ;
          // p tracks the stream position after each descriptor, and the loop condition compares it
          // with the header size.
          var p = (int)base.Position ;

          // Column 0 starts at offset 0 of a record's value area; GetField extends this array
          // lazily for later columns, so it is reset here each time the structure is read again.
          Array.Resize( ref cachedOffsets, 1 ) ;
          cachedOffsets[0] = 0 ;
          do
          {
            // Each pass reads one 32-byte descriptor from the current position, which must be just
            // past the header.
            FillsField( ref buf, this ) ;
            var s = Elrevia.Vcl.Units.SysUtils.Trim(
                Elrevia.Delphi.Units.System.bej(
                    buf.fld_Name,
                    0,
                    11
                )
            ) ;
            // Name bytes are zero-padded in the file, so everything from the first NUL onward is
            // cut off.
            var k = s.IndexOf('\0');
            if ( k != -1 )
              s = s. Remove(k,s. Length - k ) ;

            // Width and decimals come straight from single descriptor bytes, so both lie between 0
            // and 255.
            n = buf.fld_Length ;
            h = buf.fld_Decimal ;
            // An empty name ends the scan even before the header size is reached, so a blank-named
            // descriptor acts as a terminator and its type is never checked.
            if ( s. Length == 0 )
              break ;

            // Only the type codes C, D, L, N and F are accepted; any other code aborts the read
            // with GIS_RS_ERR_WRONGFIELD, and the columns added before it stay in the layer.
            switch ( buf.fld_Type )
            {
              case (byte)'C' :
                  {
                    fd = TGIS_FieldType.gisFieldTypeString ;
                    break ;
                  }

              case (byte)'D' :
                  {
                    fd = TGIS_FieldType.gisFieldTypeDate ;
                    break ;
                  }

              case (byte)'L' :
                  {
                    fd = TGIS_FieldType.gisFieldTypeBoolean ;
                    break ;
                  }

              case (byte)'N' :
                  {
                    fd = TGIS_FieldType.gisFieldTypeNumber ;
                    break ;
                  }

              case (byte)'F' :
                  {
                    fd = TGIS_FieldType.gisFieldTypeFloat ;
                    break ;
                  }

              default :
                  {
                    throw new EGIS_Exception(
                        LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_WRONGFIELD,
                        "",
                        0
                    ) ;
                  }
            }

            // Without an owner layer the descriptors are still read, so the stream advances, but
            // no column is kept.
            if ( ownerLayer != null )
            {
              try
              {
                ownerLayer. AddFieldInternal(
                    s,
                    fd,
                    n,
                    h,
                    true,
                    0
                ) ;
              }
              catch
              {
                // When adding under the original name throws, the name is rebuilt from part of the
                // original name and a counter from 1 to 255 and retried; the first accepted name
                // wins, and if all 255 attempts throw the column is not added.
                i = 1 ;
                do
                {
                  try
                  {
                    var r = Elrevia.Vcl.Units.SysUtils.Format(
                        cs.akt(""),
                        new object[] { Elrevia.Delphi.Units.System.bdn(
                            s,
                            1,
                            9
                        ), i }
                    ) ;
                    ownerLayer. AddFieldInternal(
                        r,
                        fd,
                        n,
                        h,
                        true,
                        0
                    ) ;
                    break ;
                  }
                  catch
                  {
                  }

                  i ++ ;
                }
                while ( i != 256 ) ;
              }
            }

            // Worked case: a header size of 97 is 32 header bytes, two descriptors and the 13
            // terminator; p is 64 after the first descriptor (64 <= 65, go on) and 96 after the
            // second (96 > 65, stop).
            p = (int)base.Position ;
          }
          while ( p <= ( dhdrHeaderDBF as THeaderDBF ).todd_HdrBytesInFile - 32 );
          // Looks up the column by the same cs.akt argument that WriteStructure uses for the
          // one-byte placeholder column it writes when a layer has none, and marks it deleted so
          // it stays hidden; with no owner layer j is -1 and nothing happens.
          var j = ownerLayer == null ? -1 : ownerLayer. FindFieldInternal(
              cs.akt("")
          ) ;
          if ( j >= 0 )
            ownerLayer. FieldInfo(j). Deleted = true ;
      }

      /// <summary>
      ///   Write structure of DBF file.
      /// </summary>
      public void WriteStructure(
      )
      {
          // One descriptor is reused for every column; all 11 name bytes are rewritten each time,
          // so no earlier name carries over into the next.
          var fil3 = new FieldDBF() ;
          fil3.Init() ;
          ( dhdrHeaderDBF as THeaderDBF ).todd_BytesPerRec = 1 ;
          // BytesPerRec has just been reset to 1 to count the leading marker byte that AddRecord
          // writes before each record's values; each column written adds its length.
          TGIS_FieldInfo fi = null ;

          int i ;
          int j ;
          string s ;
          if ( ownerLayer != null
              )
          {
            var ai = 0;
            var am = ownerLayer.Fields.Count - 1 ;
            i = ai ;
            if ( am >= i )
            {
              am ++ ;
              do
              {
                // A column whose ExportName compares as 0 against an empty string is marked
                // deleted before anything is written, so it gets no descriptor and AddRecord skips
                // it as well.
                if ( Elrevia.Delphi.Units.System.bdb( ownerLayer. FieldInfo(i ).ExportName,
                    "" ) == 0 )
                  ownerLayer. FieldInfo(i ).Deleted = true ;

                i ++ ;
              }
              while ( i != am ) ;
            }

            var aj = 0;
            var ao = ownerLayer.Fields.Count - 1 ;
            i = aj ;
            if ( ao >= i )
            {
              ao ++ ;
              do
              {
                if ( !ownerLayer. FieldInfo(i ).Deleted )
                {
                  var fn = ownerLayer. FieldInfo(i ).ExportName ;
                  string maybe_str ;
                  // The export name is upper-cased; when it compares as 0 against null, an empty
                  // string is used instead.
                  if ( Elrevia.Delphi.Units.System.bdb(fn,
                      null
                  ) != 0 )
                    maybe_str = fn. ToUpper();
                  else
                    maybe_str = "" ;

                  s = maybe_str ;
                  // Copies 11 bytes: characters past the 11th are dropped, shorter names are
                  // padded with zero bytes, and each character is cast straight to a byte.
                  j = 1 ;
                  do
                  {
                    if ( j > ( s == null ? 0 : s.Length ) )
                      fil3.fld_Name [j - 1] = 0 ;
                    else
                      fil3.fld_Name [j - 1] = (byte)s [j - 1] ;

                    j ++ ;
                  }
                  while ( j != 12 ) ;

                  fi = ownerLayer. FieldInfo(i );
                  // Each case may change the layer's NewWidth and NewDecimal in place; AddRecord
                  // later sizes its output from these same values, so this must run before records
                  // are appended.
                  switch ( fi.FieldType )
                  {
                    case TGIS_FieldType.gisFieldTypeString :
                        {
                          // Text columns are capped at 254 characters, which keeps the width
                          // within the one-byte length field.
                          if ( fi.NewWidth > 254 )
                            fi.NewWidth = 254 ;

                          fil3.fld_Type = 67 ;
                          fil3.fld_Length = (byte)fi.NewWidth ;
                          fil3.fld_Decimal = 0 ;
                          break ;
                        }

                    case TGIS_FieldType.gisFieldTypeDate :
                        {
                          // Date columns are set to 8 characters and logical columns to 1,
                          // whatever width the layer asked for.
                          fi.NewWidth = 8 ;
                          fil3.fld_Type = 68 ;
                          fil3.fld_Length = 8 ;
                          fil3.fld_Decimal = 0 ;
                          break ;
                        }

                    case TGIS_FieldType.gisFieldTypeBoolean :
                        {
                          fi.NewWidth = 1 ;
                          fil3.fld_Type = 76 ;
                          fil3.fld_Length = 1 ;
                          fil3.fld_Decimal = 0 ;
                          break ;
                        }

                    case TGIS_FieldType.gisFieldTypeNumber :
                        {
                          // Numbers are capped at 20 characters, and the decimals are cut so that
                          // width minus decimals is at least 2: width 10 with 9 decimals becomes 8
                          // decimals, and width 1 gives 1 - 2 = -1, which the next check raises to
                          // 0.
                          if ( fi.NewWidth > 20 )
                            fi.NewWidth = 20 ;

                          if ( fi.NewWidth - fi.NewDecimal < 2 )
                            fi.NewDecimal = fi.NewWidth - 2 ;

                          if ( fi.NewDecimal < 0 )
                            fi.NewDecimal = 0 ;

                          fil3.fld_Type = 78 ;
                          fil3.fld_Length = (byte)ownerLayer.FieldInfo(i ).NewWidth ;
                          fil3.fld_Decimal =
                              (byte)ownerLayer.FieldInfo(i ).NewDecimal ;
                          break ;
                        }

                    case TGIS_FieldType.gisFieldTypeFloat :
                        {
                          // Float columns are always written 20 wide with 5 decimals, overriding
                          // the layer's width; the layer's NewDecimal is left as it was.
                          fi.NewWidth = 20 ;
                          fil3.fld_Type = 70 ;
                          fil3.fld_Length = 20 ;
                          fil3.fld_Decimal = 5 ;
                          break ;
                        }

                    default :
                        {
                          // Any other column type stops the write with GIS_RS_ERR_WRONGFIELD after
                          // the earlier descriptors have already gone to the stream.
                          throw new EGIS_Exception(
                              LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_WRONGFIELD,
                              "",
                              0
                          ) ;
                        }
                  }

                  // After the descriptor is written, the record size grows by its length; a
                  // 10-wide text column and a 5-wide number give 1 + 10 + 5 = 16.
                  FillsData( ref fil3, this ) ;
                  ( dhdrHeaderDBF as THeaderDBF ).todd_BytesPerRec =
                      (short)( ( dhdrHeaderDBF as THeaderDBF ).todd_BytesPerRec +
                      fil3.fld_Length );
                }

                i ++ ;
              }
              while ( i != ao ) ;
            }
          }

          // When no column was written, because the layer has none or all are deleted, a
          // one-character text column named from cs.akt is added so every record holds at least
          // one value byte; this gives a record size of 2, matching the single space AddRecord
          // writes.
          if ( ( dhdrHeaderDBF as THeaderDBF ).todd_BytesPerRec <= 1 )
          {
            s = cs.akt("") ;
            j = 1 ;
            do
            {
              if ( j > ( s == null ? 0 : s.Length ) )
                fil3.fld_Name [j - 1] = 0 ;
              else
                fil3.fld_Name [j - 1] = (byte)s [j - 1] ;

              j ++ ;
            }
            while ( j != 12 ) ;

            fil3.fld_Type = 67 ;
            fil3.fld_Length = 1 ;
            fil3.fld_Decimal = 0 ;
            FillsData( ref fil3, this ) ;
            ( dhdrHeaderDBF as THeaderDBF ).todd_BytesPerRec =
                (short)( ( dhdrHeaderDBF as THeaderDBF ).todd_BytesPerRec +
                fil3.fld_Length );
          }

          // The 13 byte ends the descriptor list, and the header size is taken from the position
          // just after it: with descriptors starting at 32, three columns give 32 + 3 * 32 + 1 =
          // 129.
          byte term = 13 ;
          WriteBuffer(
              term
          ) ;
          ( dhdrHeaderDBF as THeaderDBF ).todd_HdrBytesInFile =
              (short)Position ;
      }

      /// <summary>
      ///   Read DBF row.
      /// </summary>
      /// <param name="_uid">
      ///   uid index id
      /// </param>
      /// <param name="_field">
      ///   field name or empty
      /// </param>
      /// <param name="_id">
      ///   field number
      /// </param>
      /// <returns>
      ///   Field value.
      /// </returns>
      public object GetField(
          int _uid ,
          string _field ,
          int _id
      )
      {
          // An empty value is returned when the record number is out of range, when the column
          // index is outside the cache, and for columns whose Saved flag is false.
          object result = Elrevia.Vcl.Units.Variants.Unassigned();

          // Record numbers are 1-based, running from 1 to the header's record count.
          if ( _uid >= 1 && _uid <= (dhdrHeaderDBF as THeaderDBF).todd_NumRecsInFile )
          {
            // The encoder is rebuilt only when the layer's code page differs from the one it was
            // made for, or when none exists yet. If that code page cannot be obtained, the system
            // code page is used. codePage still records the layer's value, so the rebuild is not
            // repeated on every call.
            if ( codePage != ownerLayer.CodePage || EncoderDBF == null )
            {
              if ( EncoderDBF != null )
              {
                object obj = EncoderDBF ;
                LorlaRel.NDK.Units.GisDefs.FreeObject( ref obj ) ;
                EncoderDBF = obj as global::System.Text.Encoding ;
              }

              try
              {
                EncoderDBF = global::System.Text.Encoding.GetEncoding(
                    ownerLayer.CodePage
                ) ;
              }
              catch
              {
                EncoderDBF = global::System.Text.Encoding.GetEncoding(
                    LorlaRel.NDK.Units.GisDefs.GisSystemCodePage()
                ) ;
              }

              codePage = ownerLayer.CodePage ;
            }

            // Values are cached for one record at a time: moving to another record empties every
            // slot, so repeated reads from one record come from the cache, while alternating
            // between records reads the file each time.
            if ( _uid != chachedUid )
            {
              var nn = 0;
              var jj = cachedVarField.Count - 1 ;
              var ii = nn ;
              if ( jj >= ii )
              {
                jj ++ ;
                do
                {
                  cachedVarField [ii ] = Elrevia.Vcl.Units.Variants.Unassigned() ;
                  ii ++ ;
                }
                while ( ii != jj ) ;
              }

              chachedUid = _uid ;
            }

            int idxField ;
            // A name that compares as non-zero against an empty string is looked up in the layer;
            // otherwise _id is used directly as the column index.
            if ( Elrevia.Delphi.Units.System.bdb( _field,
                "" ) != 0 )
              idxField = ownerLayer. FindFieldInternal(_field ) ;
            else
              idxField = _id ;

            try
            {
              // Index -1 from a failed name lookup, or any index past the cache, skips reading and
              // returns the empty result.
              if ( idxField >= 0 && idxField < cachedVarField.Count )
              {
                result = cachedVarField [idxField ];
                if ( !Elrevia.Vcl.Units.Variants.VarIsEmpty( result ) )
                  return result ;

                var fi = ownerLayer. FieldInfo(idxField );
                // Only columns marked Saved are read from the file; for the others the empty slot
                // value is returned and stored.
                if ( fi.Saved )
                {
                  // Record start = (uid - 1) * BytesPerRec + HdrBytesInFile; with a header of 97,
                  // a record size of 16 and uid 3 this is 32 + 97 = 129.
                  var nn = ( _uid - 1 ) * (int)( dhdrHeaderDBF as THeaderDBF ).todd_BytesPerRec +
                      (int)( dhdrHeaderDBF as THeaderDBF ).todd_HdrBytesInFile;
                  var last = ( cachedOffsets == null ? 0 : cachedOffsets.Length ) - 1 ;
                  // Offsets are extended only up to the requested column, each being the previous
                  // offset plus that column's Binary size, or its Width when Binary is 0; widths
                  // 10, 5 and 8 give offsets 0, 10, 15 and 23.
                  if ( last < idxField )
                  {
                    Array.Resize( ref cachedOffsets, idxField + 1 ) ;
                    var of = last ;
                    do
                    {
                      var fo = ownerLayer. FieldInfo( of ) ;
                      var size = fo.Binary ;
                      if ( size == 0 )
                        size = fo.Width ;

                      cachedOffsets[of + 1] = cachedOffsets[of] + size ;
                      of ++ ;
                    }
                    while ( of != idxField ) ;
                  }

                  // The extra 1 skips the record's leading marker byte; continuing the example,
                  // column 1 after a 10-wide column 0 is read from 129 + 10 + 1 = 140.
                  nn += cachedOffsets[idxField ];
                  Seek(
                      nn + 1,
                      Elrevia.Vcl.TSeekOrigin.soBeginning
                  ) ;
                  // The first 257 bytes of FieldBuf are zeroed before each read, so bytes past the
                  // column width are zero; FieldBuf must hold at least 257 bytes.
                  int ii = 1;
                  do
                  {
                    FieldBuf [ii - 1] = 0 ;
                    ii ++ ;
                  }
                  while ( ii != 258 ) ;
                  // Exactly Width bytes are read, binary columns included; BitConverter below then
                  // takes 4 or 8 bytes from the start of the buffer.
                  ReadBuffer(
                      FieldBuf,
                      fi.Width
                  ) ;
                  switch ( fi.FieldType )
                  {
                    case TGIS_FieldType.gisFieldTypeString :
                        {
                          // With a code page other than the system one, the Width bytes are
                          // decoded by EncoderDBF; otherwise bej converts the whole buffer.
                          // TrimRight removes trailing padding in both cases.
                          if ( codePage !=
                              LorlaRel.NDK.Units.GisDefs.GisSystemCodePage()
                          )
                          {
                            result =
                                Elrevia.Vcl.Units.SysUtils.TrimRight(
                                EncoderDBF.GetString(
                                FieldBuf,
                                0,
                                fi.Width
                            )
    );
                          }
                          else
                          {
                            result = Elrevia.Vcl.Units.SysUtils.TrimRight(
                                Elrevia.Delphi.Units.System.bej(
                                    FieldBuf,
                                    0,
                                    257
                                )
                            ) ;
                          }

                          break ;
                        }

                    case TGIS_FieldType.gisFieldTypeNumber :
                        {
                          try
                          {
                            // With no decimals, text becomes an integer: widths over 9 use a
                            // 64-bit parse, because ten digits can exceed the 32-bit maximum of
                            // 2147483647, while nine digits reach at most 999999999.
                            if ( fi.Decimal == 0 )
                            {
                              if ( fi.Binary == 0 )
                              {
                                var ws = Elrevia.Vcl.Units.SysUtils.Trim(
                                        Elrevia.Delphi.Units.System.bej(
                                                FieldBuf,
                                                0,
                                                257
                                            )
                                    );
                                // A blank value, or one starting with '*', is read as Null.
                                if ( Elrevia.Delphi.Units.System.bdb(ws,
                                    "" ) == 0 )
                                  result = Elrevia.Vcl.Units.Variants.Null();
                                else if ( ws[0] == '*' )
                                  result = Elrevia.Vcl.Units.Variants.Null();
                                else
                                {
                                  if ( fi.Width > 9 )
                                  {
                                    result =
                                        Elrevia.Vcl.Units.SysUtils.StrToInt64(
                                            ws
                                        ) ;
                                  }
                                  else
                                  {
                                    result =
                                        Elrevia.Vcl.Units.SysUtils.StrToInt(
                                            ws
                                        ) ;
                                  }
                                }
                              }
                              else
                              {
                                // Binary integer columns take the first 4 buffer bytes through
                                // BitConverter, in the machine's byte order.
                                result =
                                    global::System.BitConverter.ToInt32(
                                    FieldBuf,
                                    0
                                );
                              }
                            }
                            else
                            {
                              // With decimals, text is parsed by DotStrToFloat, and binary values
                              // are read as an 8-byte double.
                              if ( fi.Binary == 0 )
                              {
                                var ws = Elrevia.Vcl.Units.SysUtils.Trim(
                                        Elrevia.Delphi.Units.System.bej(
                                                FieldBuf,
                                                0,
                                                257
                                            )
                                    );
                                if ( Elrevia.Delphi.Units.System.bdb(ws,
                                    "" ) == 0 )
                                  result = Elrevia.Vcl.Units.Variants.Null();
                                else if ( ws[0] == '*' )
                                  result = Elrevia.Vcl.Units.Variants.Null();
                                else
                                {
                                  result =
                                      LorlaRel.NDK.Units.GisDefs.DotStrToFloat(
                                      ws
                                  );
                                }
                              }
                              else
                              {
                                result =
                                    global::System.BitConverter.ToDouble(
                                    FieldBuf,
                                    0
                                );
                              }
                            }
                          }
                          catch
                          {
                            // A parse failure yields a zero value rather than Null, so an
                            // unreadable number reads back as 0.
                            result = (sbyte)0 ;
                          }

                          break ;
                        }

                    case TGIS_FieldType.gisFieldTypeFloat :
                        {
                          // Float columns follow the same text and binary rules as decimal
                          // numbers, but without a local catch, so a parse failure here reaches
                          // the outer handler and is reported as GIS_RS_ERR_FIELDNOEXIST.
                          if ( fi.Binary == 0 )
                          {
                            var ws = Elrevia.Vcl.Units.SysUtils.Trim(
                                    Elrevia.Delphi.Units.System.bej(
                                        FieldBuf,
                                        0,
                                        257
                                    )
                                );
                            if ( Elrevia.Delphi.Units.System.bdb(ws,
                                "" ) == 0 )
                              result = Elrevia.Vcl.Units.Variants.Null();
                            else if ( ws[0] == '*' )
                              result = Elrevia.Vcl.Units.Variants.Null();
                            else
                            {
                              result =
                                  LorlaRel.NDK.Units.GisDefs.DotStrToFloat(
                                  ws
                              );
                            }
                          }
                          else
                          {
                            result =
                                global::System.BitConverter.ToDouble(
                                FieldBuf,
                                0
                            );
                          }

                          break ;
                        }

                    case TGIS_FieldType.gisFieldTypeBoolean :
                        {
                          // Only the first byte decides: T, Y, 1, t or y is true; 0, F, f, N or n
                          // is false; anything else is Null, including the space that AddRecord
                          // writes for a null.
                          var sU = FieldBuf[0];
                          switch ( sU )
                          {
                            case (byte)'T' :
                            case (byte)'Y' :
                            case (byte)'1' :
                            case (byte)'t' :
                            case (byte)'y' :
                                {
                                  result = true ;
                                  break ;
                                }

                            case (byte)'0' :
                            case (byte)'F' :
                            case (byte)'f' :
                            case (byte)'N' :
                            case (byte)'n' :
                                {
                                  result = false ;
                                  break ;
                                }

                            default :
                                {
                                  result = Elrevia.Vcl.Units.Variants.Null();
                                  break ;
                                }
                          }

                          break ;
                        }

                    case TGIS_FieldType.gisFieldTypeDate :
                        {
                          try
                          {
                            if ( fi.Binary == 0 )
                            {
                              var ws = Elrevia.Vcl.Units.SysUtils.Trim(
                                      Elrevia.Delphi.Units.System.bej(
                                              FieldBuf,
                                              0,
                                              257
                                          )
                                  );
                              if ( Elrevia.Delphi.Units.System.bdb(ws,
                                  "" ) == 0 )
                                result = Elrevia.Vcl.Units.Variants.Null();
                              else if ( ws[0] == '*' )
                                result = Elrevia.Vcl.Units.Variants.Null();
                              else
                              {
                                // The bdn slices taken at 1 with length 4, at 5 with length 2 and
                                // at 7 with length 2 are passed to EncodeDate as year, month and
                                // day.
                                result =
                                    Elrevia.Vcl.Units.SysUtils.EncodeDate(
                                    (ushort)Elrevia.Vcl.Units.SysUtils.StrToInt(
                                    Elrevia.Delphi.Units.System.bdn(
                                    ws,
                                    1,
                                    4
                                )
    ),
    (ushort)Elrevia.Vcl.Units.SysUtils.StrToInt(
    Elrevia.Delphi.Units.System.bdn(
    ws,
    5,
    2
)
    ),
    (ushort)Elrevia.Vcl.Units.SysUtils.StrToInt(
Elrevia.Delphi.Units.System.bdn(
    ws,
    7,
    2
)
    )
);
                              }
                            }
                            else
                            {
                              // Binary dates hold the year in the low 16 bits, the month in bits
                              // 16 to 23 and the day in the top byte; a stored 0 is Null, and a
                              // combination EncodeDate rejects falls to the catch and also becomes
                              // Null.
                              result = (sbyte)0 ;
                              var iVal = global::System.BitConverter.ToInt32(
                                  FieldBuf,
                                  0
                              );
                              if ( iVal != 0 )
                                result = Elrevia.Vcl.Units.SysUtils.EncodeDate(
                                    (ushort)( iVal & 65535 ),
                                    (ushort)( ( (uint)iVal >> 16 ) & 255 ),
                                    (ushort)( (uint)iVal >> 24 )
                                );
                              else
                                result = Elrevia.Vcl.Units.Variants.Null();
                            }
                          }
                          catch
                          {
                            result = Elrevia.Vcl.Units.Variants.Null();
                          }

                          break ;
                        }

                    default :
                        {
                          // Other column types raise GIS_RS_ERR_UNTESTED, but the outer catch
                          // replaces it with GIS_RS_ERR_FIELDNOEXIST.
                          throw new EGIS_Exception(
                              LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_UNTESTED,
                              "",
                              0
                          ) ;
                        }
                  }
                }

                // A decoded or Null value is served from the cache on the next request for this
                // record; an empty result is stored too, but it counts as unread next time.
                cachedVarField [idxField ] = result ;
              }
            }
            catch
            {
              // Every exception from lookup, reading or decoding is reported as
              // GIS_RS_ERR_FIELDNOEXIST with the requested name.
              throw new EGIS_Exception(
                  LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_FIELDNOEXIST,
                  _field,
                  0
              ) ;
            }
          }

          return result ;
      }

      /// <summary>
      ///   Add a new row to DBF file.
      /// </summary>
      /// <param name="_shape">
      ///   shape with attributes
      /// </param>
      public void AddRecord(
          TGIS_Shape _shape
      )
      {
          string s = null ;
          string s1 = null ;
          string s2 = null ;
          int i ;
          TGIS_FieldInfo fi ;
          int wN ;
          int w ;
          int k ;
          double dval ;
          long lval ;
          object ov ;
          bool empty ;
          // The first character of the current decimal separator is saved, so the finally block
          // can restore it even when writing throws.
          var sep = Elrevia.Vcl.Units.SysUtils.DecimalSeparator[0] ;

          try
          {
            // A fixed separator is set for the whole record, so the numbers formatted below do not
            // depend on the process setting.
            Elrevia.Vcl.Units.SysUtils.DecimalSeparator = cs.akt("LgA=") ;
            // Records are always appended at the end of the stream, so the header and structure
            // must already be written; the first byte is the marker that BytesPerRec counts as 1.
            Seek(
                0L,
                Elrevia.Vcl.TSeekOrigin.soEnd
            ) ;
            cachedBuf [0] = (byte)' ' ;
            WriteBuffer(
                cachedBuf,
                1
            ) ;
            // empty stays true when no column is written, which triggers the single placeholder
            // byte below.
            empty = true ;
            // Same encoder refresh as in GetField, so reads and writes use one encoder per code
            // page.
            if ( codePage != ownerLayer.CodePage || EncoderDBF == null )
            {
              if ( EncoderDBF != null )
              {
                object obj = EncoderDBF ;
                LorlaRel.NDK.Units.GisDefs.FreeObject( ref obj ) ;
                EncoderDBF = obj as global::System.Text.Encoding ;
              }

              try
              {
                EncoderDBF =
                    global::System.Text.Encoding.GetEncoding(
                    ownerLayer.CodePage
                );
              }
              catch
              {
                EncoderDBF = global::System.Text.Encoding.GetEncoding(
                       LorlaRel.NDK.Units.GisDefs.GisSystemCodePage()
                    );
              }

              codePage = ownerLayer.CodePage ;
            }

            var aj = 0;
            var al = ownerLayer.Fields.Count - 1;
            i = aj;
            if (al >= i)
            {
              al++;
              do
              {
                fi = ownerLayer.FieldInfo(i);
                if (!fi.Deleted)
                {
                  wN = fi.NewWidth;
                  // The value is fetched from the shape by NewName, and exactly NewWidth bytes are
                  // written for the column, matching the length WriteStructure stored.
                  ov = _shape.GetFieldEx(fi.NewName);
                  switch (fi.FieldType)
                  {
                    case TGIS_FieldType.gisFieldTypeString :
                        {
                          try
                          {
                            // Null, and any value that fails to convert, become an empty string.
                            if (Elrevia.Vcl.Units.Variants.VarIsNull(ov))
                              s = "";
                            else
                              s = Convert.ToString(ov);
                          }
                          catch
                          {
                            s = "" ;
                          }

                          var length = s == null ? 0 : s.Length ;
                          var maxLength = Math.Min(
                              length,
                              wN
                          );
                          // At most wN characters are encoded into the start of cachedBuf, so
                          // longer text is cut.
                          EncoderDBF.GetBytes(
                              s,
                              0,
                              maxLength,
                              cachedBuf,
                              0
                          );
                          // Padding starts after the text's character count: for wN 5 and "ab" the
                          // bytes at indexes 2, 3 and 4 become spaces; when the text is at least
                          // wN long, no padding runs.
                          var wl = wN;
                          w = length + 1;
                          if ( wl >= w )
                          {
                            wl = wl + 1;
                            do
                            {
                              cachedBuf [w - 1] = (byte)' ' ;
                              w ++ ;
                            }
                            while ( w != wl ) ;
                          }

                          break ;
                        }

                    case TGIS_FieldType.gisFieldTypeNumber :
                        {
                          try
                          {
                            // VarType 1 is Null and gives an empty field; 2, 3 and 16 to 20 are
                            // the integer variant types and are written as plain digits; anything
                            // else is formatted with NewDecimal decimals.
                            var vt = Elrevia.Vcl.Units.Variants.VarType(ov);
                            switch ( vt )
                            {
                              case 1 :
                                  {
                                    s = "" ;
                                    break ;
                                  }

                              case 2 :
                              case 3 :
                              case 16 :
                              case 17 :
                              case 18 :
                              case 19 :
                              case 20 :
                                  {
                                    long iv = Convert.ToInt64(ov);
                                    s = global::System.Convert.ToString(
                                        iv
                                    );
                                    break ;
                                  }

                              default :
                                  {
                                    s = Elrevia.Vcl.Units.SysUtils.Format(
                                        cs.akt("JQAuACoAZgA="),
                                        new object[] { fi.NewDecimal,
                                                      Convert.ToDouble(ov) }
                                    );
                                    break ;
                                  }
                            }

                            // A value too wide for the column is replaced by wN nines, with '-' in
                            // the first place for negative values and a '.' placed so NewDecimal
                            // digits follow it: wN 6 with 2 decimals gives "999.99", or "-99.99"
                            // when negative.
                            if ( ( s == null ? 0 : s.Length ) > wN )
                            {
                              if ( s == null
                                  )
                                s = string.Empty ;

                              if ( wN > s.Length )
                              {
                                s = s.PadRight(
                                    wN
                                );
                              }
                              else
                                s = s.Substring(0,wN ) ;

                              var j = 1;
                              var gN = s.Length;
                              if ( gN >= j )
                              {
                                gN = gN + 1;
                                do
                                {
                                  Elrevia.Delphi.Units.System.bds(
                                      ref s,
                                      j - 1,
                                      '9'
                                  ) ;
                                  j ++ ;
                                }
                                while ( j != gN ) ;
                              }

                              // Convert.ToInt64 on the original value decides the sign here; if it
                              // throws, the catch below replaces the whole text.
                              lval = Convert.ToInt64(ov) ;
                              if ( Math.Sign( lval ) < 0 )
                                Elrevia.Delphi.Units.System.bds(ref s,0,'-' ) ;

                              if ( fi.NewDecimal > 0 )
                              {
                                w = wN - fi.NewDecimal;
                                if ( w > 0 )
                                  Elrevia.Delphi.Units.System.bds(
                                      ref s,
                                      w - 1,
                                      '.'
                                  ) ;
                              }
                            }
                          }
                          catch
                          {
                            // Any conversion failure in this case writes a fixed text instead.
                            s = cs.akt("MAA=");
                          }

                          if ( Elrevia.Delphi.Units.System.bdb(s,
                              "" ) == 0 )
                            s = "" ;

                          // The text is right-aligned: characters are copied from its end
                          // backwards and the leading bytes left over become spaces, so wN 5 and
                          // "42" give three spaces followed by 42, while longer text keeps only
                          // its last wN characters.
                          k = s.Length;
                          w = wN;
                          if ( w >= 1 )
                          {
                            do
                            {
                              if ( k < 1 )
                                cachedBuf [w - 1] = (byte)' ' ;
                              else
                                cachedBuf [w - 1] = (byte)s [k - 1] ;

                              k -- ;
                              w -- ;
                            }
                            while ( w != 0 ) ;
                          }

                          break ;
                        }

                    case TGIS_FieldType.gisFieldTypeFloat :
                        {
                          // A null float is written as 20 spaces: s, which may still hold the
                          // previous column's text, is padded or cut to 20 and then every
                          // character is overwritten with a space.
                          if ( Elrevia.Vcl.Units.Variants.VarIsNull(ov) )
                          {
                            if ( s == null
                                )
                              s = string.Empty ;

                            if ( 20 > s.Length )
                            {
                              s = s.PadRight(
                                  20
                              );
                            }
                            else
                              s = s.Substring(0,20 ) ;

                            var j = 1;
                            var gN = s.Length;
                            w = j;
                            if ( gN >= w )
                            {
                              gN = gN + 1;
                              do
                              {
                                Elrevia.Delphi.Units.System.bds(
                                    ref s,
                                    w - 1,
                                    ' '
                                ) ;
                                w ++ ;
                              }
                              while ( w != gN ) ;
                            }
                          }
                          else
                          {
                            try
                            {
                              // A value that cannot be converted to double is written as 0.
                              dval = Convert.ToDouble(ov) ;
                            }
                            catch
                            {
                              dval = 0 ;
                            }

                            // s1 is a fixed text when the three-character bdn slice at s.Length -
                            // 2 compares above another fixed text, and otherwise the two-character
                            // slice at s.Length - 1; s2 joins the 16-character slice at 1 and the
                            // 2-character slice at s.Length - 4 with s1.
                            s = Elrevia.Vcl.Units.SysUtils.Format(
                                cs.akt("JQAuADEANABlAA=="),
                                new object[] { dval }
                            );
                            if ( Elrevia.Delphi.Units.System.bdb(
                                Elrevia.Delphi.Units.System.bdn(s,s.Length - 2,3),
                                cs.akt("MAA5ADkA") ) > 0 )
                              s1 = cs.akt("OQA5AA==") ;
                            else
                              s1 = Elrevia.Delphi.Units.System.bdn(s,s.Length - 1,2 ) ;
                            s2 = Elrevia.Delphi.Units.System.bdn(
                                    s,
                                    1,
                                    16
                                ) + Elrevia.Delphi.Units.System.bdn(
                                    s,
                                    s.Length - 4,
                                    2
                                ) + s1 ;
                            s = s2;
                          }

                          // The text is copied left-aligned into cachedBuf and followed by a zero
                          // byte; only the first wN bytes are written, so with 20 characters in a
                          // 20-wide column the zero byte does not reach the file.
                          var rs = s.Length;
                          w = 1;
                          if ( rs >= w )
                          {
                            rs = rs + 1;
                            do
                            {
                              cachedBuf [w - 1] = (byte)s [w - 1] ;
                              w ++ ;
                            }
                            while ( w != rs ) ;
                          }

                          cachedBuf[s.Length] = 0 ;
                          break ;
                        }

                    case TGIS_FieldType.gisFieldTypeBoolean :
                        {
                          try
                          {
                            // Null values and conversion failures write a space, which GetField
                            // reads back as Null; true and false write Y and N.
                            if ( Elrevia.Vcl.Units.Variants.VarIsNull(ov) )
                              cachedBuf [0] = (byte)' ' ;
                            else if ( Convert.ToBoolean(ov) )
                              cachedBuf [0] = (byte)'Y' ;
                            else
                              cachedBuf [0] = (byte)'N' ;
                          }
                          catch
                          {
                            cachedBuf [0] = (byte)' ' ;
                          }

                          break ;
                        }

                    case TGIS_FieldType.gisFieldTypeDate :
                        {
                          try
                          {
                            // Null dates and conversion failures are replaced by fixed texts;
                            // other values are formatted by DateTimeToString with an empty format
                            // string.
                            if ( Elrevia.Vcl.Units.Variants.VarIsNull(ov) )
                              s = cs.akt("IAAgACAAIAAgACAAIAAgAA==") ;
                            else
                            {
                              Elrevia.Delphi.TDateTime dt = Convert.ToDateTime(ov) ;
                              Elrevia.Vcl.Units.SysUtils.DateTimeToString(
                                  ref s2,
                                  "",
                                  dt
                              );
                              s = s2;
                            }
                          }
                          catch
                          {
                            s = cs.akt("MQA5ADAAMAAwADEAMAAxAA==") ;
                          }

                          // Right-aligned into wN bytes as for numbers, so text longer than wN
                          // keeps only its last wN characters.
                          k = s == null ? 0 : s.Length ;
                          w = wN ;
                          if ( w >= 1 )
                          {
                            do
                            {
                              if ( k < 1 )
                                cachedBuf [w - 1] = (byte)' ' ;
                              else
                                cachedBuf [w - 1] = (byte)s [k - 1] ;

                              k -- ;
                              w -- ;
                            }
                            while ( w != 0 ) ;
                          }

                          break ;
                        }
                  }

                  // Each column that is not deleted adds exactly wN bytes, so the record length
                  // matches the BytesPerRec from WriteStructure as long as the widths have not
                  // changed since.
                  WriteBuffer(
                      cachedBuf,
                      wN
                  ) ;
                  empty = false ;
                }

                i ++ ;
              }
              while ( i != al ) ;
            }

            // With no column written, one space fills the placeholder column that WriteStructure
            // adds, giving the 2-byte record it declared.
            if ( empty )
            {
              cachedBuf [0] = (byte)' ' ;
              WriteBuffer(
                  cachedBuf,
                  1
              ) ;
            }

            var buf = dhdrHeaderDBF as THeaderDBF ;
            // Only the count in memory grows; the header on disk keeps the old count until
            // WriteHeader runs.
            buf.todd_NumRecsInFile = buf.todd_NumRecsInFile + 1;
          }
          finally
          {
            // The separator is set back from the saved character, whether writing finished or
            // threw.
            Elrevia.Vcl.Units.SysUtils.DecimalSeparator = Elrevia.Delphi.Units.System.bdz( sep ) ;
          }
      }

      /// <summary>
      /// Reads one 32-byte column descriptor into b in file order: 11 name bytes, type, 4 reserved
      /// bytes, length, decimals, then 2 + 1 + 10 + 1 reserved bytes; b must have been initialised
      /// with Init.
      /// </summary>
      private static void FillsField(
          ref FieldDBF b ,
          TGIS_FileDBF fil
      )
      {
          // Counter runs from 1 to 11, matching the 11-byte fld_Name.
          var i = 1 ;
          do
          {
            fil.ReadBuffer(
                ref b.fld_Name [i - 1],
                1
            ) ;
            i ++ ;
          }
          while ( i. CompareTo(12 ) != 0 ) ;
          fil.ReadBuffer(
              ref b.fld_Type,
              1
          ) ;
          fil.ReadBuffer(
              ref b.fld_Reserved1,
              4
          ) ;
          fil.ReadBuffer(
              ref b.fld_Length,
              1
          ) ;
          fil.ReadBuffer(
              ref b.fld_Decimal,
              1
          ) ;
          fil.ReadBuffer(
              ref b.fld_Reserved2,
              2
          ) ;
          fil.ReadBuffer(
              ref b.fld_Reserved3,
              1
          ) ;
          // Counter runs from 0 to 9, filling the 10-byte fld_Reserved4.
          i = 0 ;
          do
          {
            fil.ReadBuffer(
                ref b.fld_Reserved4 [i],
                1
            ) ;
            i ++ ;
          }
          while ( i. CompareTo(10 ) != 0 ) ;
          fil.ReadBuffer(
              ref b.fld_Reserved5,
              1
          ) ;
      }

      /// <summary>
      /// Writes b in exactly the layout FillsField reads, so a descriptor written by WriteStructure
      /// reads back unchanged; the reserved members stay zero because WriteStructure never sets
      /// them.
      /// </summary>
      private static void FillsData(
          ref FieldDBF b ,
          TGIS_FileDBF fil
      )
      {
          var i = 1 ;
          do
          {
            fil.WriteBuffer(
                b.fld_Name [i - 1],
                1
            ) ;
            i ++ ;
          }
          while ( i. CompareTo(12 ) != 0 ) ;
          fil.WriteBuffer(
              b.fld_Type,
              1
          ) ;
          fil.WriteBuffer(
              b.fld_Reserved1,
              4
          ) ;
          fil.WriteBuffer(
              b.fld_Length,
              1
          ) ;
          fil.WriteBuffer(
              b.fld_Decimal,
              1
          ) ;
          fil.WriteBuffer(
              b.fld_Reserved2,
              2
          ) ;
          fil.WriteBuffer(
              b.fld_Reserved3,
              1
          ) ;
          i = 0 ;
          do
          {
            fil.WriteBuffer(
                b.fld_Reserved4 [i],
                1
            ) ;
            i ++ ;
          }
          while ( i. CompareTo(10 ) != 0 ) ;
          fil.WriteBuffer(
              b.fld_Reserved5,
              1
          ) ;
      }
      #endregion

      #region Private members

      /// <summary>
      ///   Structure of DBF file header.
      /// </summary>
      private class THeaderDBF
      {
        /// <summary>
        /// First header byte; WriteHeader always sets it to 3 before writing.
        /// </summary>
        public byte todd_DBFType;
        /// <summary>
        /// Year of last update, counted from 1900
        /// </summary>
        public byte todd_UpdYear;
        /// <summary>
        /// Month of last update
        /// </summary>
        public byte todd_UpdMonth;
        /// <summary>
        /// Day of last update
        /// </summary>
        public byte todd_UpdDay;
        /// <summary>
        /// Number of records in the file
        /// </summary>
        public int todd_NumRecsInFile;
        /// <summary>
        /// Number of bytes in header of the file
        /// </summary>
        public short todd_HdrBytesInFile;
        /// <summary>
        /// Number of bytes in a record of the file
        /// </summary>
        public short todd_BytesPerRec;
        /// <summary>
        /// Reserved
        /// </summary>
        public short todd_Reserved ;
        /// <summary>
        /// These flag bytes are only copied between file and memory; nothing in this class
        /// interprets them.
        /// </summary>
        public byte todd_TransFlag;
        public byte todd_EncryptFlag;
        /// <summary>
        /// Reserved
        /// </summary>
        public byte[] todd_reserved13 = new byte[12];
        public byte todd_NDXFileFlag;
        public byte todd_Language;
        /// <summary>
        /// Reserved
        /// </summary>
        public short todd_Reserved32 ;
      }

      /// <summary>
      ///   Structure of DBF field descriptor.
      /// </summary>
      private struct FieldDBF
      {
        /// <summary>
        /// Allocated with 11 bytes by Init; in the file the name is zero-padded, and a name of the
        /// full 11 characters has no terminating zero.
        /// </summary>
        public byte[] fld_Name;
        /// <summary>
        /// Field Type (Character, Numeric, Date, Float, Logical)
        /// </summary>
        public byte fld_Type;
        /// <summary>
        /// Four reserved bytes, written as zero by WriteStructure.
        /// </summary>
        public int fld_Reserved1;
        /// <summary>
        /// Field length in bytes
        /// </summary>
        public byte fld_Length;
        /// <summary>
        /// Decimal length
        /// </summary>
        public byte fld_Decimal;
        public short fld_Reserved2;
        public byte fld_Reserved3;
        /// <summary>
        /// Ten reserved bytes, allocated by Init.
        /// </summary>
        public byte[] fld_Reserved4;
        public byte fld_Reserved5;

        /// <summary>
        /// Must be called before the struct is passed to FillsField or FillsData, because a default
        /// struct holds null arrays; each call also gives fresh zeroed buffers.
        /// </summary>
        public void Init()
        {
          fld_Name = new byte[11];
          fld_Reserved4 = new byte[10];
        }
      }

      /// <summary>
      /// Layer owning the file
      /// </summary>
      private TGIS_LayerVector ownerLayer ;
      /// <summary>
      /// Is the file open for writing
      /// </summary>
      private bool isWritable;
      /// <summary>
      /// Holds the THeaderDBF that every method casts it to; Dispose frees it.
      /// </summary>
      private object dhdrHeaderDBF ;
      /// <summary>
      /// Code page EncoderDBF was built for; GetField and AddRecord compare it with the layer's
      /// code page to decide when to rebuild the encoder.
      /// </summary>
      private int codePage;
      /// <summary>
      /// Encoder used for internal purposes
      /// </summary>
      private global::System.Text.Encoding EncoderDBF ;

      /// <summary>
      /// Field buffer
      /// </summary>
      private byte[] FieldBuf;
      /// <summary>
      /// Record buffer
      /// </summary>
      private byte[] cachedBuf;
      /// <summary>
      /// Id last accessed
      /// </summary>
      private int chachedUid;
      /// <summary>
      /// One cached value per layer column for record chachedUid; an empty entry means the value
      /// has not been read yet.
      /// </summary>
      private TGIS_VariantList cachedVarField ;
      /// <summary>
      /// Offsets of field values in a record
      /// </summary>
      private int[] cachedOffsets;
      #endregion
    #region NonHeader
    /// <summary>
    /// Disposed_ makes later calls do nothing; the first call frees the header, releases the
    /// encoder and value cache, and empties the offset cache before the base stream is disposed.
    /// </summary>
    public override void Dispose()
    {
        if (!Disposed_) {
            Elrevia.Delphi.TObjectHelper.Free( dhdrHeaderDBF );
            byte b;
            // A writable file gets a single 26 byte appended at its end, after all records.
            if ( isWritable){
                Seek(0L, Elrevia.Vcl.TSeekOrigin.soEnd);
                b = (byte)26;
                WriteBuffer(b);
            }
            if ( EncoderDBF != null ) {
                object obj = EncoderDBF;
                LorlaRel.NDK.Units.GisDefs.FreeObject(ref obj );
                EncoderDBF = obj as global::System.Text.Encoding;
            }
             {
                object obj = cachedVarField;
                LorlaRel.NDK.Units.GisDefs.FreeObject(ref obj );
                cachedVarField = obj as TGIS_VariantList;
            }
            // The offset cache is replaced by an empty array rather than left null.
            cachedOffsets = new int[0];

            base.Dispose();
            Disposed_ = true;
        }
    }
    #endregion
  #region Translations
  #pragma warning disable 1591
  /// <summary>
  /// Factory for TGIS_FileDBF: the constructor stores TGIS_FileDBF's type handle and a parent
  /// factory, and akz builds a TGIS_FileDBF from a path, the owning layer, a write flag and read
  /// and write events.
  /// </summary>
  [global::System.Runtime.InteropServices.ComVisible(false)]
  [global::System.CLSCompliant(false)]
  public class zx:TGIS_BufferedFileStream.BufferedFileStreamFactory {
    #region constructor
    public zx():base() {
      FInstanceTypeHandle = typeof(TGIS_FileDBF).TypeHandle;
      FClassParent = TGIS_BufferedFileStream.BufferedFileStreamFactory.Instance13;
    }
    #endregion

    #region class fields
    /// <summary>
    /// Shared instance, created when zx is first initialised.
    /// </summary>
    public static zx drv = new zx();
    #endregion

    #region class constructor
    /// <summary>
    /// Forces TGIS_FileDBF's static constructor to run before zx is used.
    /// </summary>
    static zx() {
      global::System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TGIS_FileDBF).TypeHandle);
    }
    #endregion

    #region class methods
    /// <summary>
    /// Passes every argument straight to the TGIS_FileDBF constructor and returns the new stream as
    /// object; each call creates a new stream.
    /// </summary>
    public virtual object akz(string _path,TGIS_LayerVector _layer,bool _write,TGIS_ReadWriteEvent _onread,TGIS_ReadWriteEvent _onwrite) {
      var lqu = new TGIS_FileDBF(_path, _layer, _write, _onread, _onwrite);
      object lqu_ret = lqu;
      return lqu_ret;
    }
    #endregion
  }
  #pragma warning restore 1591
  #endregion

  }

  #endregion TGIS_FileDBF
}
