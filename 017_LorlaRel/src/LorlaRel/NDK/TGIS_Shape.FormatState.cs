namespace LorlaRel.NDK
{
	/// <summary>
	/// Label text being built by TGIS_Shape's field formatting helpers: the text so far, the format
	/// being read and a pending buffer.
	/// </summary>
	internal struct FormatState
	{
		public string Text;
		public string Format;
		public string Buffer;
	}
}
