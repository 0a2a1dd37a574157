/*
 * Builds small dBase tables byte by byte in a temporary folder per test, then checks what
 * DbaseFile reads back: the header date, the field names and types, and the record values.
 * WriteTable lays out a 32-byte header, one 32-byte descriptor per field, a terminator byte and
 * then the records. Record pads each value to the widths in Fields, so the two must agree. The
 * tests also cover deleted and out-of-range records, zeroed date bytes under a comma-decimal
 * culture, and a file cut off inside the descriptors.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Text;
using System.Threading;
using RallaRia.RaldaLin.GIS.Spatial.GISBase;
using Xunit;

namespace RallaRia.Tests
{
    public class DbaseFileTests : IDisposable
    {
        /// <summary>
        /// The random name keeps runs apart, and xUnit makes a new instance for each test, so each
        /// test writes into its own folder.
        /// </summary>
        private readonly string _folder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());

        public DbaseFileTests()
        {
            Directory.CreateDirectory(_folder);
        }

        public void Dispose()
        {
            // The recursive delete removes the written .dbf along with the folder, and it runs
            // even when a test fails.
            Directory.Delete(_folder, true);
        }

        // Fields: name, type letter, width, decimals.
        private static readonly object[][] Fields =
        {
            new object[] { "NAME", 'C', 10, 0 },
            new object[] { "PLOTS", 'N', 4, 0 },
            new object[] { "AREA", 'N', 8, 2 },
            new object[] { "IRRIGATED", 'L', 1, 0 },
            new object[] { "SOWN", 'D', 8, 0 },
        };

        /// <summary>
        /// Writes a dBase III table with the given last update date (YY MM DD) and language driver;
        /// each record is its deletion flag followed by the fields at their fixed widths.
        /// </summary>
        private string WriteTable(object[][] fields, byte[] date, byte language, params string[] records)
        {
            Encoding latin = Encoding.GetEncoding(1252);
            // A 32-byte header, plus 32 bytes per field descriptor, plus the one-byte 0x0D
            // terminator: five fields give 32 + 160 + 1 = 193.
            short headerLength = (short)(32 + 32 * fields.Length + 1);
            // Starts at 1 for the deletion flag; with Fields the widths add 10 + 4 + 8 + 1 + 8,
            // giving 32.
            short recordLength = 1;
            foreach (object[] field in fields)
                recordLength += (short)(int)field[2];

            string path = Path.Combine(_folder, "fields.dbf");
            using (BinaryWriter writer = new BinaryWriter(File.Create(path)))
            {
                writer.Write((byte)0x03);
                // Three raw bytes in the order year, month, day; the tests' 124, 5, 17 is read
                // back as 17 May 2024, so the year counts from 1900.
                writer.Write(date);
                // The record count is a four-byte little-endian int, and the header and record
                // lengths that follow are two-byte shorts.
                writer.Write(records.Length);
                writer.Write(headerLength);
                writer.Write(recordLength);
                // These reserved bytes put the language driver at offset 29, and with the two
                // bytes after it the header fills exactly 32 bytes.
                writer.Write(new byte[17]);
                writer.Write(language);
                writer.Write(new byte[2]);
                foreach (object[] field in fields)
                {
                    // Names are zero-padded to 11 bytes; CopyTo throws if a name is longer than
                    // 11.
                    byte[] name = new byte[11];
                    Encoding.ASCII.GetBytes((string)field[0]).CopyTo(name, 0);
                    writer.Write(name);
                    writer.Write((byte)(char)field[1]);
                    // Writing int 0 gives four zero bytes, so each descriptor is 11 + 1 + 4 + 1 +
                    // 1 + 14 = 32 bytes.
                    writer.Write(0);
                    writer.Write((byte)(int)field[2]);
                    writer.Write((byte)(int)field[3]);
                    writer.Write(new byte[14]);
                }
                writer.Write((byte)0x0D);
                // Each record string is encoded as one byte per character in code page 1252, so
                // its length must equal recordLength for the later records to line up.
                foreach (string record in records)
                    writer.Write(latin.GetBytes(record));
            }
            return path;
        }

        /// <summary>
        /// One record: its deletion flag, then text left-aligned and numbers right-aligned.
        /// </summary>
        private static string Record(char flag, string name, string plots, string area, string irrigated, string sown)
        {
            // The logical value is one character and the date is eight digits or blanks; "São
            // Bento" has nine characters, padded to ten, one byte each in 1252.
            return flag + name.PadRight(10) + plots.PadLeft(4) + area.PadLeft(8) + irrigated + sown.PadRight(8);
        }

        [Fact]
        public void TableIsReadWithItsFields()
        {
            CultureInfo culture = Thread.CurrentThread.CurrentCulture;
            // Pins the culture and restores it in finally, so other tests on this thread keep
            // their own.
            Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture;
            try
            {
                // Code page 1252 is language driver 0x03.
                string path = WriteTable(Fields, new byte[] { 124, 5, 17 }, 0x03,
                    Record(' ', "São Bento", "12", "105.50", "T", "20240301"),
                    Record('*', "Old", "3", "1.00", "F", "20230101"),
                    Record(' ', "Vale", "7", ".25", "?", ""));

                DbaseFile table = new DbaseFile(path);
                try
                {
                    Assert.Equal(new DateTime(2024, 5, 17), table.FileLastUpdated);
                    DbaseFieldDescriptor[] columns = table.DbaseFieldColumns;
                    Assert.Equal(new[] { "NAME", "PLOTS", "AREA", "IRRIGATED", "SOWN" }, Array.ConvertAll(columns, c => c.FieldName));
                    // The expected mapping is C to string, N without decimals to int, N with
                    // decimals to double, L to bool and D to DateTime.
                    Assert.Equal(new[] { typeof(string), typeof(int), typeof(double), typeof(bool), typeof(DateTime) },
                                 Array.ConvertAll(columns, c => c.FieldType));

                    Dictionary<string, object> first = table.GetDataRow(0);
                    Assert.Equal("São Bento", first["NAME"]);
                    Assert.Equal(12, first["PLOTS"]);
                    Assert.Equal(105.5, first["AREA"]);
                    Assert.Equal(true, first["IRRIGATED"]);
                    Assert.Equal(new DateTime(2024, 3, 1), first["SOWN"]);

                    // A deleted record and an index past the last record both give no row.
                    Assert.Null(table.GetDataRow(1));
                    // Index 3 equals the record count, so it is one past the last record.
                    Assert.Null(table.GetDataRow(3));

                    // In the third record ".25" parses to 0.25, "?" in the logical column reads as
                    // false, and an all-blank date gives null.
                    Dictionary<string, object> third = table.GetDataRow(2);
                    Assert.Equal("Vale", third["NAME"]);
                    Assert.Equal(0.25, third["AREA"]);
                    Assert.Equal(false, third["IRRIGATED"]);
                    Assert.Null(third["SOWN"]);
                }
                finally
                {
                    table.Close();
                }
            }
            finally
            {
                Thread.CurrentThread.CurrentCulture = culture;
            }
        }

        [Fact]
        public void TableWithoutDateOrLanguageIsReadUnderACommaCulture()
        {
            CultureInfo culture = Thread.CurrentThread.CurrentCulture;
            // pt-BR uses a comma as its decimal separator, so the assertions below show that
            // numbers with a dot are parsed the same under either culture.
            Thread.CurrentThread.CurrentCulture = new CultureInfo("pt-BR");
            try
            {
                // The writer left the date bytes and the language driver at zero. MEMO is a
                // binary column holding a memo block number.
                string path = WriteTable(new[]
                    {
                        new object[] { "NAME", 'C', 10, 0 },
                        new object[] { "MEMO", 'B', 10, 0 },
                        new object[] { "AREA", 'N', 8, 2 },
                        new object[] { "RATE", 'F', 8, 3 },
                    }, new byte[3], 0x00,
                    " " + "Lote 1+2".PadRight(10) + "1".PadLeft(10) + "105.50".PadLeft(8) + "2.125".PadLeft(8));

                DbaseFile table = new DbaseFile(path);
                try
                {
                    // Zeroed date bytes give default(DateTime) rather than an exception.
                    Assert.Equal(default(DateTime), table.FileLastUpdated);
                    Dictionary<string, object> row = table.GetDataRow(0);
                    Assert.Equal("Lote 1+2", row["NAME"]);
                    // The B column comes back as its ten raw bytes, not as a parsed number.
                    Assert.Equal(Encoding.ASCII.GetBytes("1".PadLeft(10)), row["MEMO"]);
                    Assert.Equal(105.5, row["AREA"]);
                    // An F column comes back as a float, while an N column with decimals comes
                    // back as a double.
                    Assert.Equal(2.125f, row["RATE"]);
                }
                finally
                {
                    table.Close();
                }
            }
            finally
            {
                Thread.CurrentThread.CurrentCulture = culture;
            }
        }

        [Fact]
        public void TruncatedTableFailsToOpen()
        {
            string path = WriteTable(Fields, new byte[] { 124, 5, 17 }, 0x03, Record(' ', "São Bento", "12", "105.50", "T", "20240301"));
            // The file ends inside the third field descriptor.
            using (FileStream file = File.OpenWrite(path))
                file.SetLength(32 + 32 * 2 + 16);

            // The cut at 32 + 64 + 16 = 112 bytes leaves the header, two whole descriptors and
            // half of the third, so the constructor runs out of data while reading descriptors.
            Assert.Throws<EndOfStreamException>(() => new DbaseFile(path));
        }
    }
}
