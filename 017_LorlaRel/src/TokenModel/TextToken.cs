namespace TokenModel
{
	/// <summary>
	/// One keyword of a clear-text CGM file, as TGIS_SymbolCGM.ReadCommandCode reads it and
	/// SameToken compares it.
	/// </summary>
	[System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Auto)]
	internal struct TextToken
	{
		public string RuubiQy8j;
	}
}
