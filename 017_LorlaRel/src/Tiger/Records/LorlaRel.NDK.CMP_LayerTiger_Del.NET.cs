/*
 * Reads one fixed-layout record into public fields, right after the inherited reader has done its
 * own reading. The field sequence depends on the inherited Version. Standard and Extended share
 * the full sequence, and Legacy reads a shorter one. A nested factory ties TigerRecord to the base
 * reader's class mechanism and creates new instances. ProcessShape does nothing for this record
 * type.
 */
using System ; 
using System.Runtime.InteropServices ; 
using Elrevia.Delphi ; 
using LorlaRel.NDK ; 
namespace Tiger.Records
{
	internal class TigerRecord
		: TigerReader.TigerFileReader
	{
		public char Kind ;
		public int RecordCount ;
		public string Code ;
		public string Label ;
		public string Description ;
		public string UnitName ;
		public string Scale ;
		public char Flag ;
		public string Datum ;
		public char Mode ;
		public string Projection ;
		public string Zone ;
		public string SheetCode ;
		public string Edition ;
		public string Series ;
		public string Revision ;
		public string Origin ;
		public string Source ;
		public string Owner ;
		public string Checksum ;
		public char Quality ;
		public string Hemisphere ;
		public string Notes ;
		public TigerRecord()
		{
		}
		protected internal override void ReadRecord([In] System.IO.StreamReader reader)
		{
			base.ReadRecord(reader);
			CoreTypes.ReadState2 state = base.Version;
			// There is no default branch, so any other Version assigns no field at all.
			switch (state)
			{
			case CoreTypes.ReadState2.Standard:
			case CoreTypes.ReadState2.Extended:
				// Each call takes the next value from the record, so reordering a line or changing
				// a width argument shifts every field read after it.
				this.Kind = this.ReadChar();
				this.RecordCount = this.ReadInt(4);
				this.Code = this.ReadText(2);
				this.Label = this.ReadText(3);
				this.Description = this.ReadText(4);
				this.UnitName = this.ReadText(5);
				this.Scale = this.ReadText(2);
				this.Flag = this.ReadChar();
				this.Datum = this.ReadText(2);
				this.Mode = this.ReadChar();
				this.Projection = this.ReadText(4);
				this.Zone = this.ReadText(5);
				this.Edition = this.ReadText(4);
				this.Series = this.ReadText(6);
				this.Revision = this.ReadText(5);
				this.Origin = this.ReadText(3);
				this.Owner = this.ReadText(3);
				this.Checksum = this.ReadText(5);
				this.Quality = this.ReadChar();
				// Hemisphere is stored as a one-character string, while Quality stays a char.
				this.Hemisphere = Elrevia.Delphi.Units.System.CharToString(this.ReadChar());
				this.Notes = this.ReadText(60);
				break;
			// Legacy follows the same sequence up to Origin and then reads Notes directly. Owner,
			// Checksum, Quality and Hemisphere are not read and keep whatever values they held
			// before.
			case CoreTypes.ReadState2.Legacy:
				this.Kind = this.ReadChar();
				this.RecordCount = this.ReadInt(4);
				this.Code = this.ReadText(2);
				this.Label = this.ReadText(3);
				this.Description = this.ReadText(4);
				this.UnitName = this.ReadText(5);
				this.Scale = this.ReadText(2);
				this.Flag = this.ReadChar();
				this.Datum = this.ReadText(2);
				this.Mode = this.ReadChar();
				this.Projection = this.ReadText(4);
				this.Zone = this.ReadText(5);
				this.Edition = this.ReadText(4);
				this.Series = this.ReadText(6);
				this.Revision = this.ReadText(5);
				this.Origin = this.ReadText(3);
				this.Notes = this.ReadText(60);
				break;
			}
		}
		protected internal override void ProcessShape([In] TGIS_Shape shape)
		{
		}
		[CLSCompliant(false)]
		[System.Runtime.InteropServices.ComVisible(false)]
		public class TigerRecordFactory
			: TigerReader.TigerFileReader.ReaderClass
		{
			/// <summary>
			/// The single shared factory, created by the static constructor.
			/// </summary>
			public static TigerRecord.TigerRecordFactory Instance ;
			public TigerRecordFactory()
			{
				// Links the factory to the TigerRecord type, with the base reader's prototype as
				// its parent class.
				this.FInstanceTypeHandle = typeof(TigerRecord).TypeHandle;
				this.FClassParent = TigerReader.TigerFileReader.ReaderClass.Prototype;
			}
			static TigerRecordFactory()
			{
				TigerRecord.TigerRecordFactory.Instance = new TigerRecord.TigerRecordFactory();
			}
			/// <summary>
			/// Returns a new TigerRecord, typed as object, with every field at its default until
			/// ReadRecord runs.
			/// </summary>
			public virtual object CreateInstance()
			{
				object result = new TigerRecord();
				return result;
			}
		}
	}
}
