using System;
using Elrevia.Delphi;

namespace Elrevia.Vcl
{
	// Reading and writing the metafile's bytes (an enhanced metafile as it is, a Windows metafile
	// behind its placeable header), taking a handle, and the clipboard's enhanced metafile.
	// Handles are made and read through GraphicsNative.Api (the Win32 calls, or their stand-in).
	public partial class TMetafile
	{
		// The placeable header of a Windows metafile: its key and its size in bytes.
		private const uint PlaceableKey = 0x9AC6CDD7;
		private const int PlaceableSize = 22;
		private const ushort CF_ENHMETAFILE = 14;
		private const int MM_ANISOTROPIC = 8;

		/// <summary>Reads an enhanced metafile: its header tells the count of its bytes and its frame.</summary>
		protected internal void ReadEMFStream(TStream Stream)
		{
			int size = System.Runtime.InteropServices.Marshal.SizeOf(typeof(tagENHMETAHEADER));
			byte[] head = new byte[size];
			Stream.ReadBuffer(ref head, size);
			tagENHMETAHEADER header = (tagENHMETAHEADER)Elrevia.Vcl.Units.WinUtils.BytesToStructure(head, typeof(tagENHMETAHEADER));
			if (header.iType != 1u || header.dSignature != 1179469088u || header.nBytes < (uint)size)
				Units.Graphics.InvalidGraphic("Invalid metafile");
			byte[] bits = new byte[header.nBytes];
			Array.Copy(head, bits, size);
			byte[] rest = new byte[bits.Length - size];
			Stream.ReadBuffer(ref rest, rest.Length);
			Array.Copy(rest, 0, bits, size, rest.Length);
			newImage();
			Image.MetafileHandle = GraphicsNative.Api.SetEnhMetaFileBits(bits);
			Image.MmWidth = header.rclFrame.Right - header.rclFrame.Left;
			Image.MmHeight = header.rclFrame.Bottom - header.rclFrame.Top;
			Image.Inch = 0;
			IsEnhanced = true;
		}

		/// <summary>
		///   Reads a Windows metafile of Length bytes: the placeable header (key, bounds in its
		///   units, units per inch, checksum of its first ten words), then the records.
		/// </summary>
		protected internal void ReadWMFStream(TStream Stream, int Length)
		{
			byte[] head = new byte[PlaceableSize];
			if (Length < PlaceableSize) Units.Graphics.InvalidGraphic("Invalid metafile");
			Stream.ReadBuffer(ref head, PlaceableSize);
			ushort check = 0;
			for (int i = 0; i < 10; i++) check ^= BitConverter.ToUInt16(head, i * 2);
			if (BitConverter.ToUInt32(head, 0) != PlaceableKey || check != BitConverter.ToUInt16(head, 20))
				Units.Graphics.InvalidGraphic("Invalid metafile");
			short left = BitConverter.ToInt16(head, 6), top = BitConverter.ToInt16(head, 8);
			short right = BitConverter.ToInt16(head, 10), bottom = BitConverter.ToInt16(head, 12);
			ushort inch = BitConverter.ToUInt16(head, 14);
			if (inch == 0) Units.Graphics.InvalidGraphic("Invalid metafile");
			byte[] bits = new byte[Length - PlaceableSize];
			Stream.ReadBuffer(ref bits, bits.Length);
			newImage();
			Image.Inch = inch;
			Image.MmWidth = (right - left) * 2540 / inch;
			Image.MmHeight = (bottom - top) * 2540 / inch;
			tagMETAFILEPICT pict = default(tagMETAFILEPICT);
			pict.mm = MM_ANISOTROPIC;
			pict.xExt = Image.MmWidth;
			pict.yExt = Image.MmHeight;
			Image.MetafileHandle = GraphicsNative.Api.SetWinMetaFileBits(bits, ref pict);
			IsEnhanced = false;
		}

		/// <summary>Writes the metafile as a Windows metafile: the placeable header, then the records.</summary>
		protected internal void WriteWMFStream(TStream Stream)
		{
			if (Image == null) return;
			ushort inch = Inch != 0 ? Inch : (ushort)96;
			byte[] head = new byte[PlaceableSize];
			BitConverter.GetBytes(PlaceableKey).CopyTo(head, 0);
			BitConverter.GetBytes((short)(MMWidth * inch / 2540)).CopyTo(head, 10);
			BitConverter.GetBytes((short)(MMHeight * inch / 2540)).CopyTo(head, 12);
			BitConverter.GetBytes(inch).CopyTo(head, 14);
			ushort check = 0;
			for (int i = 0; i < 10; i++) check ^= BitConverter.ToUInt16(head, i * 2);
			BitConverter.GetBytes(check).CopyTo(head, 20);
			uint size = GraphicsNative.Api.GetWinMetaFileBits(Image.MetafileHandle, 0u, null, MM_ANISOTROPIC);
			byte[] bits = new byte[size];
			if (size > 0) GraphicsNative.Api.GetWinMetaFileBits(Image.MetafileHandle, size, bits, MM_ANISOTROPIC);
			Stream.WriteBuffer(head, PlaceableSize);
			Stream.WriteBuffer(bits, bits.Length);
		}

		/// <summary>Takes an enhanced metafile handle; its header (when it has one) gives the size.</summary>
		internal void SetHandle([THandle] IntPtr Value)
		{
			tagENHMETAHEADER header = default(tagENHMETAHEADER);
			bool known = Value != IntPtr.Zero &&
				GraphicsNative.Api.s7xnusw29V(Value, (uint)System.Runtime.InteropServices.Marshal.SizeOf(typeof(tagENHMETAHEADER)), out header) != 0;
			int mmWidth = known ? header.rclFrame.Right - header.rclFrame.Left : MMWidth;
			int mmHeight = known ? header.rclFrame.Bottom - header.rclFrame.Top : MMHeight;
			newImage();
			Image.MetafileHandle = Value;
			Image.MmWidth = mmWidth;
			Image.MmHeight = mmHeight;
			Image.Inch = 0;
			Changed(this);
		}

		/// <summary>Takes a copy of the clipboard's enhanced metafile (CF_ENHMETAFILE only).</summary>
		public override void LoadFromClipboardFormat(ushort AFormat, [THandle] IntPtr AData, [THandle] IntPtr APalette)
		{
			if (AFormat != CF_ENHMETAFILE || AData == IntPtr.Zero)
				Units.Graphics.InvalidGraphic("Unknown clipboard format");
			Handle = GraphicsNative.Api.WYRbZk2I7e(AData, IntPtr.Zero);
			PaletteModified = Palette != IntPtr.Zero;
		}

		/// <summary>Lets go of the shared image and starts an own empty one.</summary>
		private void newImage()
		{
			if (Image != null) Image.Release();
			Image = new TMetafileImage();
			Image.Reference();
		}
	}
}
