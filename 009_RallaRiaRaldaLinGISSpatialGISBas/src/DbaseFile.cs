using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Text;

namespace RallaRia.RaldaLin.GIS.Spatial.GISBase
{
    /// <summary>
    /// Class that constructs a .DBF ESRI shapefile attribute table
    /// with either .xBase or .Mufti character encoding
    /// </summary>
    public class DbaseFile
    {
        /// <summary>
        /// Reader for the .dbf file
        /// </summary>
        private BinaryReader _dbaseBinaryReader;
        
        /// <summary>
        /// Stream to read the .dbf file
        /// </summary>       
        private FileStream _dbaseFileStream;

        /// <summary>
        /// Dbase file last update date
        /// </summary>
        private DateTime _fileLastUpdateDate;

        /// <summary>
        /// number of records in the file
        /// </summary>
        private int _recordCount;

        /// <summary>
        /// Dbase file header length
        /// </summary>
        private short _headerLength;

        /// <summary>
        /// Dbase file record length
        /// </summary>
        private short _recordLength;

        /// <summary>
        /// file encoding
        /// </summary>
        private Encoding _fileEncoding;

        /// <summary>
        /// fields count
        /// </summary>
        private int _numberOfColumns;

        /// <summary>
        /// fields attribute columns 
        /// </summary>
        private DbaseFieldDescriptor[] _dbaseColumns;

        /// <summary>
        /// Constructs a Dbase file reader object to read
        /// the attribute table of the target shapefile input.
        /// </summary>
        /// <param name="fileName">
        /// the full .DBF dbase target file path
        /// </param>
        public DbaseFile(string fileName)
        {
            if (!File.Exists(fileName))
            {
                throw new FileNotFoundException(fileName);
            }
 
            // open the file 
            _dbaseFileStream = new FileStream(fileName, FileMode.Open, FileAccess.Read);
            // Every read goes through this reader and the header and rows are read in sequence
            // from it, so Close disposes the reader and with it the underlying stream.
            _dbaseBinaryReader = new BinaryReader(_dbaseFileStream);

            //get .dbf header
            ReadDbaseHeader();
        }

        /// <summary>
        /// Reads a specific data row from the dbase file.
        /// </summary>
        /// <param name="i">
        /// index of the zero-based record to read
        /// </param>
        /// <returns>
        /// the dbase row dictionary by type that hold the attribute table columns names and their values
        /// </returns>
        [CLSCompliant(false)]
        public Dictionary<string, object> GetDataRow(uint i)
        {
            // check to make sure you do not go beyond the file
            if (i >= _recordCount)
            {
                // An index at or past the record count yields null rather than an exception, the
                // same result as a deleted record, so callers cannot tell the two apart.
                return null;
            }

            // move to position that we want to read
            if (_dbaseBinaryReader.BaseStream.Position != _headerLength + (i * _recordLength))
            {
                // Record i starts at header length plus i times record length; with a 161-byte
                // header and 50-byte records, record 2 begins at byte 261. The seek is skipped
                // when sequential reads already left the stream there.
                _dbaseBinaryReader.BaseStream.Seek(_headerLength + (i * _recordLength), SeekOrigin.Begin);
            }

            // if first character is a star, then this is a deleted record
            char deletedFlag = _dbaseBinaryReader.ReadChar();
            // The first byte of every record is the deletion flag: a space for a live record, '*'
            // for a deleted one. It is read even when the row is discarded.
            if (deletedFlag == '*')
            {
                return null;
            }

            // Each column gets a key up front with a null value, so a field that fails to parse
            // stays in the row as null instead of being absent.
            Dictionary<string, object> dataRow = new Dictionary<string, object>(_dbaseColumns.Length);

            // read data columns        
            for (int j = 0; j < _numberOfColumns; j++)
            {
                dataRow.Add(_dbaseColumns[j].FieldName, null);
                string dataColValue;
                byte[] b;
                string s;
                
                // Dispatch is on the type name string, so every type GetFieldType can return needs
                // a case here.
                switch (_dbaseColumns[j].FieldType.ToString())
                {
                    case "System.Byte[]":
                        dataRow[_dbaseColumns[j].FieldName] = _dbaseBinaryReader.ReadBytes(_dbaseColumns[j].Length);
                        break;
                    case "System.String":
                        b = _dbaseBinaryReader.ReadBytes(_dbaseColumns[j].Length);
                        // Only character columns use the code page taken from the header's
                        // language byte; numbers and dates are plain ASCII digits in the file.
                        dataColValue = _fileEncoding.GetString(b);
                        // Fields are padded to their fixed width with spaces and sometimes NULs,
                        // so both are stripped.
                        dataColValue = dataColValue.Replace("\0", "").Trim();
                        dataRow[_dbaseColumns[j].FieldName] = dataColValue;
                        break;
                    case "System.Double":
                        b = _dbaseBinaryReader.ReadBytes(_dbaseColumns[j].Length);
                        dataColValue = Encoding.UTF7.GetString(b).Replace("\0", "").Trim();
                        double doubleValue;
                        // Parsing uses the invariant culture, since the file stores numbers with
                        // a period as the decimal separator.
                        if (double.TryParse(dataColValue, NumberStyles.Float, CultureInfo.InvariantCulture.NumberFormat, out doubleValue))
                        {
                            dataRow[_dbaseColumns[j].FieldName] = doubleValue;
                        }

                        break;
                    case "System.Int16":                        
                        b = _dbaseBinaryReader.ReadBytes(_dbaseColumns[j].Length);
                        dataColValue = Encoding.UTF7.GetString(b).Replace("\0", "").Trim();
                        short shortValue;
                        // NumberStyles.Float lets "12.0" through only when the fraction is zero;
                        // values outside the short range fail and stay null.
                        if (short.TryParse(dataColValue, NumberStyles.Float, CultureInfo.CurrentCulture.NumberFormat, out shortValue))
                        {
                            dataRow[_dbaseColumns[j].FieldName] = shortValue;
                        }

                        break;
                    case "System.Int32":                        
                        b = _dbaseBinaryReader.ReadBytes(_dbaseColumns[j].Length);
                        dataColValue = Encoding.UTF7.GetString(b).Replace("\0", "").Trim();
                        Int32 intValue;
                        if (int.TryParse(dataColValue, NumberStyles.Float, CultureInfo.CurrentCulture.NumberFormat, out intValue))
                        {
                            dataRow[_dbaseColumns[j].FieldName] = intValue;
                        }

                        break;
                    case "System.Int64":                        
                        b = _dbaseBinaryReader.ReadBytes(_dbaseColumns[j].Length);
                        dataColValue = Encoding.UTF7.GetString(b).Replace("\0", "").Trim();
                        Int64 int64Value;
                        if (Int64.TryParse(dataColValue, NumberStyles.Float, CultureInfo.CurrentCulture.NumberFormat, out int64Value))
                        {
                            dataRow[_dbaseColumns[j].FieldName] = int64Value;
                        }

                        break;
                    case "System.Single":                        
                        b = _dbaseBinaryReader.ReadBytes(_dbaseColumns[j].Length);
                        // Unlike the other numeric cases, NULs are not stripped here, so
                        // NUL-padded float fields may fail to parse and stay null.
                        dataColValue = Encoding.UTF8.GetString(b);
                        Single singleValue;
                        if (Single.TryParse(dataColValue, NumberStyles.Float, CultureInfo.InvariantCulture.NumberFormat, out singleValue))
                        {
                            dataRow[_dbaseColumns[j].FieldName] = singleValue;
                        }

                        break;
                    case "System.Boolean":
                        // A logical field is one byte. Any byte other than T, t, Y or y, including
                        // '?' for unset, reads as false, never null.
                        char charValue = _dbaseBinaryReader.ReadChar();
                        bool booleanValue = (charValue == 'T' || charValue == 't' || charValue == 'Y' || charValue == 'y');
                        dataRow[_dbaseColumns[j].FieldName] = booleanValue;
                        break;
                    case "System.DateTime":
                        // Dates are always read as 8 bytes "yyyyMMdd" whatever the declared width.
                        // A blank date fails the exact parse and stays null.
                        b = _dbaseBinaryReader.ReadBytes(8);
                        s = Encoding.UTF7.GetString(b);

                        DateTime dtOut;
                        if (DateTime.TryParseExact(s, "yyyyMMdd", CultureInfo.CurrentCulture.DateTimeFormat, DateTimeStyles.None, out dtOut))
                        {
                            dataRow[_dbaseColumns[j].FieldName] = dtOut;
                        }

                        break;
                }
            }

            return dataRow;
        }

        /// <summary>
        /// Close the file
        /// </summary>
        public void Close()
        {
            // Closing the reader also closes the FileStream it wraps. GetDataRow cannot be used
            // afterwards.
            _dbaseBinaryReader.Close();
        }

        /// <summary>
        /// Gets the dbase file last update date
        /// </summary>
        public DateTime FileLastUpdated
        {
            get
            {
                return _fileLastUpdateDate;
            }
        }

        /// <summary>
        /// Gets attribute columns of the file
        /// </summary>
        public DbaseFieldDescriptor[] DbaseFieldColumns
        {
            get
            {
                return _dbaseColumns;
            }
        }

        /// <summary>
        /// Read .dbf 32-Byte file Header
        /// </summary>
        private void ReadDbaseHeader()
        {
            /************************************
            
            DBF FILE HEADER 32-BYTE FORMAT
            -------------------------------
            
            byte  0 dBASE version number
                    03 hex for dBase III files, 30 for Visual FoxPro, 04 for dBASE IV.
            
            bytes 1-3 Date of last update, YY MM DD, stored as binary.
            bytes 4-7 Number of records in the file, stored as binary.
            
            bytes 8-9  Location of the first record, stored as binary.
            bytes 10-11 Number of bytes of each record, stored as binary.
            bytes 12-13 Reserved bytes, incomplete transaction. 
            byte 14 File encryption flag.
            bytes 15-27 Reserved for multi-user dBASE.
            byte 28 Table flag
                bit 0: file has CDX
                bit 1: Memo field present
                bit 2: file is a database (.dbc)
            byte 29 Language driver ID.
            bytes 30-31 Reserved.
            bytes 32-n Field Sub-Records, 32 bytes each (ends with 0dh)
            bytes n+1 Optional backlink data 263N
            
            Byte offset	Length in bytes	 Description
            0	                 1	 Always 0 for dBASE III; Bytes 0-2 contain the dBASE IV version number
                                         dBASE IV version id = 03h; 
                                         dBASE III (Dbase) version id = 07 max 
            1	                 1	 Current year minus 1900.
            2	                 1	 Month.
            3	                 1	 Day.
            4	                 4	 Number of records in the file (Low endian order).
            8	                 2	 Number of bytes (padding) in header (including indices, descriptor array and 0 ~ 0Dh. 
                                         Low endian order). (Location of the first record = Header length + 1)
            10	             2	 Number of bytes in record . (Low endian order).
                                         (Offset size of handler array = (Header length - 1) / 32)) - 1.
            12	             2	 Reserved; fill with 0.
            14=0Eh	         1	 Flag indicating incomplete dBASE IV transaction.
            15=0Fh	         1	 dBASE IV encryption flag.
            16=10h	        12	 Reserved for multi-user processing.
            28=1Ch	         1	 Production .mdx file (bit0=1), 
                                     Has associated memo field (bit 1 = 2), (.dbf)
                                     Is a database file. (.dbc) (bit2 = 4).
            29=1Dh	         1	 Language driver, Not 0, if .cdx present.
            30=1Eh	         2	 Reserved; fill with 0.

            * 32=1Fh	       32	 first field description ( repeated for every field in the table.

            << n+1	         1	 Header record terminator (0Dh).
            n+2	             4	 Available record count. (293N)

            << n+3            12	 Reserved for dBASE IV.
            n+4	             1	 Index tag flag.
            n+5	             1	 Code page mark.
            n+6	             2	 Reserved; fill with 0.
             * 
            * Number of field sub-records = 32 x identify databases field count 
            * 
            * byte offset	Length	 Description

                32	        11	 Field name in ASCII (zero-filled).
                43          1	 Field type in ASCII (C, D, F, L, M or N (uppercase only).
                44          4	 Field data address.
                48          2	 Field width; # binary length of field.
                49          1	 Field decimal count in binary.
                50         14	 Reserved for multi-user dBASE.
         
         ************************************/

            byte nSignitureByte = _dbaseBinaryReader.ReadByte();
            // Only version byte 0x03 is accepted; other variants are rejected before any further
            // header field is read.
            if (nSignitureByte != 0x03)
            {
                throw new System.NotSupportedException("Unsupported DBF File Type");
            }

            // Year, month and day are single bytes, with the year counted from 1900. Invalid
            // bytes, such as a zero month, leave the last update date at its default value.
            int nYear = _dbaseBinaryReader.ReadByte() + 1900;
            // These two bytes come from the stream directly, not through the reader. Both share
            // one position, so the order still holds.
            int nMonth = _dbaseFileStream.ReadByte();
            int nDay = _dbaseFileStream.ReadByte();
            if (nMonth >= 1 && nMonth <= 12 && nDay >= 1 && nDay <= DateTime.DaysInMonth(nYear, nMonth))
            {
                _fileLastUpdateDate = new DateTime(nYear, nMonth, nDay);
            }
            _recordCount = _dbaseBinaryReader.ReadInt32();

            _headerLength = _dbaseBinaryReader.ReadInt16();
            _recordLength = _dbaseBinaryReader.ReadInt16();
            // The header is 32 fixed bytes, 32 bytes per field descriptor and a 0x0D terminator:
            // (32 + 32n + 1 − 31) / 32 = n + 1/16, which truncates to n. For example, a 161-byte
            // header gives (161 − 31) / 32 = 4 columns.
            _numberOfColumns = (_headerLength - 31) / 32;
            
            if (_recordCount < 0)
            {
                throw new Exception("invalid file record count");
            }

            //read encoding from file
            _dbaseBinaryReader.BaseStream.Seek(29, SeekOrigin.Begin);
            // Byte 29 is the language driver ID, which picks the code page for character columns.
            byte dbaseLanguageID = _dbaseBinaryReader.ReadByte();
            _fileEncoding = GetEncoding(dbaseLanguageID);

            // Field descriptors start right after the 32-byte fixed header.
            _dbaseBinaryReader.BaseStream.Seek(32, SeekOrigin.Begin);

            _dbaseColumns = new DbaseFieldDescriptor[_numberOfColumns];
            for (int j = 0; j < _numberOfColumns; j++)
            {
                _dbaseColumns[j] = new DbaseFieldDescriptor();

                string tempString = Encoding.UTF7.GetString(_dbaseBinaryReader.ReadBytes(11));

                _dbaseColumns[j].FieldName = tempString.Replace("\0", "").Trim();

                /************************
             * 
             * field type. Type of field: 
                 character, 
                 date (YYYYMMDD); 
                 float (4 bytes), 
                 logical (1 byte), 
                 integer (4 bytes), 
                 memo (10 bytes in the DBF file). 
             * ***********************/
                _dbaseColumns[j].FieldType = GetFieldType(_dbaseBinaryReader.ReadChar());
                _dbaseColumns[j].Address = _dbaseBinaryReader.ReadInt32();
                int fieldLength = (int)_dbaseBinaryReader.ReadByte();

                // This tests the descriptor's Length before it is assigned, and the byte value is
                // already 0 to 255, so the adjustment does not run for a freshly read descriptor.
                if (_dbaseColumns[j].Length < 0)
                {
                    fieldLength = fieldLength + 256;
                }

                _dbaseColumns[j].Length = fieldLength;

                _dbaseColumns[j].Decimals = _dbaseBinaryReader.ReadByte();
                // Each descriptor is 32 bytes: 11 for the name, 1 for the type, 4 for the address,
                // 1 for the length, 1 for the decimals and 14 skipped here.
                _dbaseBinaryReader.BaseStream.Seek(14, System.IO.SeekOrigin.Current); //skip 14 bytes of reserved space
                
                //Numeric columns without decimals are read as integer types
                if (_dbaseColumns[j].FieldType == typeof(double) && _dbaseColumns[j].Decimals == 0)
                {
                    // Length here is a count of text digits, not bytes. A width of 2 or less maps
                    // to short, up to 4 to int, and anything wider to long. A 10-digit value
                    // larger than the int range still fits in long.
                    if (_dbaseColumns[j].Length <= 2) 
                    {   //Integer 2-byte values
                        _dbaseColumns[j].FieldType = typeof(short);
                    }
                    else if (_dbaseColumns[j].Length <= 4)
                    {   //Integer 4-byte values
                        _dbaseColumns[j].FieldType = typeof(int);
                    }
                    else
                    {
                        _dbaseColumns[j].FieldType = typeof(long);
                    }                    
                }
            }
        }       

        /// <summary>
        /// Gets .dbf encoding
        /// </summary>
        /// <param name="dbaseLanguageID">the .dbf language ID read from the header section of the file</param>
        /// <returns>the correct O/S encoding set of values</returns>
        private Encoding GetEncoding(byte dbaseLanguageID)
        {
            switch (dbaseLanguageID)
            {
                // http://msdn.microsoft.com/en-us/library/ms227422%28v=vs.80%29.aspx
                // http://msdn.microsoft.com/en-us/goglobal/bb924151.aspx
                // http://support.microsoft.com/kb/129631
                case (byte)0x01: return Encoding.GetEncoding(437); 
                // Language IDs map to Windows code page numbers. Encoding.GetEncoding throws if a
                // code page is not available on the machine.
                case (byte)0x02: return Encoding.GetEncoding(850);
                case (byte)0x03: return Encoding.GetEncoding(1252);
                case (byte)0x04: return Encoding.GetEncoding(10000);

                case (byte)0x64: return Encoding.GetEncoding(852);
                case (byte)0x65: return Encoding.GetEncoding(865);
                case (byte)0x66: return Encoding.GetEncoding(866);
                case (byte)0x67: return Encoding.GetEncoding(861);
                case (byte)0x68: return Encoding.GetEncoding(895);
                case (byte)0x69: return Encoding.GetEncoding(620);
                case (byte)0x6A: return Encoding.GetEncoding(737);
                case (byte)0x6B: return Encoding.GetEncoding(857);

                case (byte)0x96: return Encoding.GetEncoding(10007);
                case (byte)0x97: return Encoding.GetEncoding(10029);
                case (byte)0x98: return Encoding.GetEncoding(10006);                
                                               
                case (byte)0xC8: return Encoding.GetEncoding(1250);
                case (byte)0xC9: return Encoding.GetEncoding(1251);
                case (byte)0xCA: return Encoding.GetEncoding(1254);
                case (byte)0xCB: return Encoding.GetEncoding(1253);                

                case (byte)0x7A: return Encoding.GetEncoding(936); //Chinese (PRC, Singapore)
                case (byte)0x7B: return Encoding.GetEncoding(932); //Japanese
                case (byte)0x7C: return Encoding.GetEncoding(874); //Thai
                case (byte)0x7D: return Encoding.GetEncoding(1255);
                case (byte)0x7E: return Encoding.GetEncoding(1256);
                case (byte)0x79: return Encoding.GetEncoding(949); //Korean
                case (byte)0x78: return Encoding.GetEncoding(950); //Traditional Chinese
                case (byte)0x00: return Encoding.GetEncoding(28591);

                // Files with no language ID or an unknown one fall back to Latin-1, which maps
                // each byte to the character of the same value.
                default: return Encoding.GetEncoding(28591);
            }
        }

        /// <summary>
        /// Gets the .dbf field type
        /// </summary>
        /// <param name="type">the char type</param>
        /// <returns>the data type that was read</returns>
        private Type GetFieldType(char type)
        {
            switch (type)
            {
                case 'L': return typeof(bool);
                case 'C': return typeof(string);
                case 'D': return typeof(DateTime);
                case 'N': return typeof(double);
                case 'F': return typeof(float);
                // Columns of this type are returned as raw bytes by GetDataRow.
                case 'B': return typeof(byte[]);
                default:
                    // Any other type letter, including M for memo, makes the constructor throw, so
                    // the table cannot be opened at all.
                    throw new NotSupportedException("invalid column");
            }
        }
    }
}
