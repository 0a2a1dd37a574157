namespace Imaging.Tiff
{
	/// <summary>
	/// Position of the LZW code reader of the TIFF decoder: the byte offset of the last code read.
	/// </summary>
	[System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Auto)]
	internal struct LzwBitReader
	{
		public uint alj;
	}
}
