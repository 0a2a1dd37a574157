namespace LorlaRel.NDK
{
	public partial class TGIS_BufferedFileStream
	{
		public partial class BufferedFileStreamFactory
		{
			/// <summary>
			/// Makes the stream of the factory's class for a path and write flag; the file
			/// classes built on the buffered stream override it with their own constructor.
			/// </summary>
			public virtual object CreateEmpty([global::System.Runtime.InteropServices.In] string _path, [global::System.Runtime.InteropServices.In] bool _write)
			{
				object stream = new global::LorlaRel.NDK.TGIS_BufferedFileStream(_path, _write, null, null);
				return stream;
			}
		}
	}
}
