/*
 * Holds the native graphics handles and DIB description behind a shared bitmap image, and releases
 * them. The static constructor makes Units.Graphics initialize first, and the instance constructor
 * prepares FDIB. FreeHandle releases the DIB, main, mask and palette handles and zeroes each one.
 * Dispose calls FreeHandle once, frees FSaveStream and then runs the base disposal. The nested kp
 * factory produces new instances.
 */
namespace Elrevia.Vcl
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using Elrevia.Delphi;
    using Elrevia.Vcl.Units;

    [TUnitName("Elrevia.Vcl.Graphics")]
    public partial class TBitmapImage : TSharedImage
    {
        /// <summary>
        /// FHandle and FDIBHandle may hold the same value, and FreeHandle compares them so that
        /// value is released only once.
        /// </summary>
        internal IntPtr FHandle;
        internal IntPtr FMaskHandle;
        internal IntPtr FPalette;
        internal IntPtr FDIBHandle;
        internal tagDIBSECTION FDIB;
        internal TMemoryStream FSaveStream;
        internal bool FStateFlag = false;
        internal System.Drawing.Imaging.ImageFormat FImageFormat;

        static TBitmapImage()
        {
            RuntimeHelpers.RunClassConstructor(typeof(Units.Graphics).TypeHandle);
        }

        public TBitmapImage()
        {
            FDIB.__Initialize__();
        }

        protected internal override void FreeHandle()
        {
            // The DIB handle is released here only when it differs from FHandle; when both are
            // equal it is released once below, through FHandle.
            if ((FDIBHandle != IntPtr.Zero) && (FDIBHandle != FHandle))
            {
                Units.Graphics.VFdAbqAVu(FDIBHandle);
                WindowsUnitCalls.dq.xF2nCrSGtF(FDIBHandle);
                FDIBHandle = IntPtr.Zero;
            }
            if (FHandle != IntPtr.Zero)
            {
                Units.Graphics.VFdAbqAVu(FHandle);
                WindowsUnitCalls.dq.xF2nCrSGtF(FHandle);
                // When the two handles shared a value, FDIBHandle is cleared too, so no stale copy
                // remains after the release.
                if (FHandle == FDIBHandle)
                {
                    FDIBHandle = IntPtr.Zero;
                }
                FHandle = IntPtr.Zero;
            }
            if (FMaskHandle != IntPtr.Zero)
            {
                Units.Graphics.VFdAbqAVu(FMaskHandle);
                WindowsUnitCalls.dq.xF2nCrSGtF(FMaskHandle);
                FMaskHandle = IntPtr.Zero;
            }
            // The palette goes only through xF2nCrSGtF, without the VFdAbqAVu step used for the
            // bitmap handles.
            if (FPalette != IntPtr.Zero)
            {
                WindowsUnitCalls.dq.xF2nCrSGtF(FPalette);
                FPalette = IntPtr.Zero;
            }
        }

        public override void Dispose()
        {
            // Disposed_ keeps the release from running twice, and it is set only after
            // base.Dispose returns.
            if (!base.Disposed_)
            {
                this.FreeHandle();
                // FreeAndNil takes an object by reference, so the stream goes through a local and
                // the result is written back to FSaveStream.
                object obj2 = FSaveStream;
                SysUtils.FreeAndNil(ref obj2);
                FSaveStream = obj2 as TMemoryStream;
                base.Dispose();
                base.Disposed_ = true;
            }
        }

        [CLSCompliant(false), ComVisible(false)]
        public class kp : TSharedImage.SharedImageFactory
        {
            public static kp bnv = new kp();

            public kp()
            {
                this.FInstanceTypeHandle = typeof(TBitmapImage).TypeHandle;
                this.FClassParent = TSharedImage.SharedImageFactory.Instance;
            }

            static kp()
            {
                RuntimeHelpers.RunClassConstructor(typeof(TBitmapImage).TypeHandle);
            }

            public virtual object akz()
            {
                object obj2 = new TBitmapImage();
                return obj2;
            }
        }

        public override unsafe int GetHashCode()
        {
            // fixed pins FDIB so its dsBm member can be read through a pointer. Each bitmap field
            // is shifted by a different amount before the XOR, e.g. width 3 contributes 6 and
            // height 3 contributes 12.
            fixed(tagBITMAP* bitmap = &FDIB.dsBm)
            {
                int num = (
                        ((
                            (base.GetHashCode() ^ (bitmap->bmWidth << 1))
                            ^ (bitmap->bmHeight << 2))
                        ^ (bitmap->bmWidthBytes << 3))
                        ^ (bitmap->bmPlanes << 4))
                    ^ (bitmap->bmBitsPixel << 5);
                return num;
            }
        }
    }
}
