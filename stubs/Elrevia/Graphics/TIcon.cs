// The Graphics unit's TIcon: an icon read from and written to a stream, measured through
// System.Drawing.Icon. STAND-IN for its drawing: Draw paints nothing (the renderer is not rebuilt).
using System;
using System.Runtime.InteropServices;
using Elrevia.Delphi;

namespace Elrevia.Vcl
{
    [TUnitName("Elrevia.Vcl.Graphics")]
    public class TIcon : TGraphic
    {
        private byte[] data;
        private int width, height;

        /// <summary>
        /// Draws nothing in this stub, unlike the VCL's TIcon.Draw, which paints the icon onto the
        /// canvas in Rect.
        /// </summary>
        protected internal override void Draw(TCanvas ACanvas, [In] TRect Rect) { }
        protected internal override bool GetEmpty() { return data == null; }
        protected internal override int GetHeight() { return height; }
        protected internal override int GetWidth() { return width; }
        /// <summary>
        /// Always throws here; the VCL's TIcon throws only once the icon has a handle, and before
        /// that records the requested size.
        /// </summary>
        protected internal override void SetHeight(int AValue) { throw new EInvalidGraphicOperation("Cannot change the size of an icon"); }
        protected internal override void SetWidth(int AValue) { throw new EInvalidGraphicOperation("Cannot change the size of an icon"); }

        public override void LoadFromStream(TStream Stream)
        {
            byte[] bytes = new byte[Stream.Size - Stream.Position];
            Stream.Read(ref bytes, 0, bytes.Length);
            using (System.Drawing.Icon icon = new System.Drawing.Icon(new System.IO.MemoryStream(bytes)))
            { width = icon.Width; height = icon.Height; }
            data = bytes;
        }
        public override void SaveToStream(TStream Stream) { if (data != null) Stream.Write(data, 0, data.Length); }
        public override void LoadFromClipboardFormat(ushort AFormat, IntPtr AData, IntPtr APalette) { throw new EInvalidGraphic("Icons are not read from the clipboard"); }
        public override void SaveToClipboardFormat(ref ushort AFormat, ref IntPtr AData, ref IntPtr APalette) { throw new EInvalidGraphic("Icons are not written to the clipboard"); }

        [ComVisible(false)]
        [CLSCompliant(false)]
        public class IconClassFactory : TGraphic.TGraphicClass
        {
            public static new IconClassFactory Instance = new IconClassFactory();
            public IconClassFactory() { FInstanceTypeHandle = typeof(TIcon).TypeHandle; }
            public override object CreateInstance() { return new TIcon(); }
        }

        /// <summary>IconClassFactory under the name the symbol code uses.</summary>
        public class IconFactory : IconClassFactory { }
        public class nk : IconClassFactory { public static IconClassFactory bxn { get { return Instance; } } }
    }
}
