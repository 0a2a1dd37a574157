using Elrevia.Vcl;

namespace BlobStreams {
	/// <summary>
	/// Reads a blob field of the current record of an ADO recordset into a stream positioned at
	/// its start (TGIS_PixelStore.LoadCurrentCell reads a cell's image through it); an empty or
	/// null field gives an empty stream.
	/// </summary>
	internal class BlobReader : TMemoryStream {
		public BlobReader( _Recordset _recordset, string _field ) : base() {
			Field field = _recordset.Fields[OleVariantHelper.op_Implicit( _field )];
			int size = field.ActualSize;
			if ( size > 0 ) {
				byte[] data = field.GetChunk( size ) as byte[];
				if ( data != null )
					WriteBuffer( data, size );
			}
			Position = 0;
		}
	}
}
