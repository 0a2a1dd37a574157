/*
 * Three unit classes, each with a static constructor that forces the class constructors of the
 * types it depends on to run in a fixed order, then calls its own initialization method.
 * GisLayerVPF also has two callbacks sharing a (b, c, e, out f) shape: one frees e, the other
 * copies values from a change argument into a matching TGIS_LayerVPF. GisLayerWMS declares a
 * P/Invoke entry for the WinInet InternetSetOption function. GisMappedFiles keeps process-wide
 * state in two static fields, a critical section and a MappedFileIndex. InitializeMappedFiles
 * creates both, and Finalization frees and clears them.
 */
using System;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Windows.Forms;
namespace LorlaRel.NDK.Units
{
    public sealed class GisLayerVPF
    {
        /// <summary>
        /// Runs the listed class constructors in this order before InitializeLayer, so the static
        /// state of each dependency is set up once any member of GisLayerVPF is first touched.
        /// RunClassConstructor returns at once for a type whose initializer has already run.
        /// </summary>
        static GisLayerVPF()
        {
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisLayerVPF).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Delphi.Units.System).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GdiInterop.GdiNative).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.SysUtils).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Classes).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Contnrs).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Variants).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisDefs).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisMappedFiles).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisLayerVector).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Math).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisResource).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisViewer).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisBaseObject).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisParams).TypeHandle);
            // InitializeLayer has an empty body, so the static constructor's only work is the
            // chain of dependency initializers above.
            InitializeLayer();
        }
        #region intf


        #endregion intf


        #region impl

        private static class LayerVpfHolder
        {
            private static TGIS_LayerVPF layer;
            static LayerVpfHolder()
            {
            }
        }


        /// <summary>
        /// Sets f to true first, so the out parameter is assigned before e is handed to
        /// TObjectHelper.Free.
        /// </summary>
        internal static void FreeObject([System.Runtime.InteropServices.In] object b, [System.Runtime.InteropServices.In] [Elrevia.Vcl.Variant] object c, [System.Runtime.InteropServices.In] object e, out bool f)
        {
            f = true;
            Elrevia.Delphi.TObjectHelper.Free(e);
        }

        /// <summary>
        /// f starts as true and stays true unless b's egy equals e's alk. On a match, e's vEO3L4f7s
        /// is stored in b's ZNVAtc3ta before e's El6J9TuCL is passed to b's ZR8LZi1Vp. The casts
        /// throw InvalidCastException if b is not a TGIS_LayerVPF or e is not an
        /// al.LayerChangeArgs.
        /// </summary>
        internal static void CopyLayerState([System.Runtime.InteropServices.In] object b, [System.Runtime.InteropServices.In] [Elrevia.Vcl.Variant] object c, [System.Runtime.InteropServices.In] object e, out bool f)
        {
            f = true;
            if (((TGIS_LayerVPF)b).egy == ((al.LayerChangeArgs)e).alk)
            {
                ((TGIS_LayerVPF)b).ZNVAtc3ta = ((al.LayerChangeArgs)e).vEO3L4f7s;
                ((TGIS_LayerVPF)b).ZR8LZi1Vp(((al.LayerChangeArgs)e).El6J9TuCL);
                // Only the matching path clears f, so a false result means b was updated from e.
                f = false;
            }
        }

        #endregion impl
        public static void InitializeLayer()
        {
        }
    }

}
//end GisLayerVPF


namespace LorlaRel.NDK.Units
{
    public sealed class GisLayerWMS
    {
        /// <summary>
        /// SetLastError=true lets Marshal.GetLastWin32Error return the WinInet error code after a
        /// false LongBool result. CharSet.Auto lets the runtime bind the Unicode or ANSI export for
        /// the platform. lpBuffer travels as raw bytes, and dwBufferLength must give its size.
        /// SuppressUnmanagedCodeSecurity skips the code access security stack walk on each call.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("wininet.dll", EntryPoint = "InternetSetOption", CharSet=CharSet.Auto, SetLastError=true), System.Security.SuppressUnmanagedCodeSecurity]
        public static extern Elrevia.Delphi.LongBool InternetSetOption(System.IntPtr hInet, uint dwOption, byte[] lpBuffer, uint dwBufferLength);
        /// <summary>
        /// Follows the same pattern as GisLayerVPF. The chain here also covers WinInetNative, the
        /// XML units and the PNG, JPG and GIF layer types, and it ends in the empty InitializeWms.
        /// </summary>
        static GisLayerWMS()
        {
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisLayerWMS).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Delphi.Units.System).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GdiInterop.GdiNative).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(InternetInterop.WinInetNative).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.SysUtils).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Classes).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Graphics).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Variants).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisDefs).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisLayerPixel).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Math).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.Sys.Xml.Units.MsxmlConstants).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisXML).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisResource).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisParams).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisMappedFiles).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisViewer).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisLayerPNG).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisLayerJPG).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisLayerGIF).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisBaseObject).TypeHandle);
            InitializeWms();
        }
        #region intf


        #endregion intf


        #region impl

        private static class LayerWmsHolder
        {
            private static TGIS_LayerWMS layer;
            static LayerWmsHolder()
            {
            }
        }




        #endregion impl
        public static void InitializeWms()
        {
        }
    }

}
//end GisLayerWMS


namespace LorlaRel.NDK.Units
{
    public sealed class GisMappedFiles
    {
        /// <summary>
        /// Both fields are null until InitializeMappedFiles runs, and Finalization sets them back
        /// to null.
        /// </summary>
        internal static Elrevia.Vcl.TCriticalSection CriticalSection;
        internal static MappedFileIndex MappedFileStore;
        static GisMappedFiles()
        {
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisMappedFiles).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Delphi.Units.System).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GdiInterop.GdiNative).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Classes).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.SysUtils).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Math).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisResource).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisDefs).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.SyncObjs).TypeHandle);
            // Passes Finalization to bfa as a _FinalizeHandler before InitializeMappedFiles
            // creates the objects that Finalization releases.
            Elrevia.Delphi.Units.System.bfa(new Elrevia.Delphi._FinalizeHandler(Finalization));
            InitializeMappedFiles();
        }
        #region intf

        /// <summary>
        /// Frees the mapped-file store before the critical section. Each field is null-checked and
        /// then set to null, so a repeated call, or a call before initialization, does nothing.
        /// </summary>
        public static void Finalization()
        {
            if (MappedFileStore != null)
            {
                MappedFileStore.Free();
                MappedFileStore = null;
            }
            if (CriticalSection != null)
            {
                CriticalSection.Free();
                CriticalSection = null;
            }
        }

        #endregion intf

        #region impl
        private static class MappedStreamHolder
        {
            private static TGIS_StreamAbstract stream;
            private static TGIS_MappedStream mappedStream;
            private static TGIS_BufferedFileStream bufferedStream;
            static MappedStreamHolder()
            {
            }
        }




        #endregion impl
        /// <summary>
        /// The static constructor calls this once, after registering Finalization. Each call puts a
        /// fresh TCriticalSection and MappedFileIndex into the shared static fields.
        /// </summary>
        public static void InitializeMappedFiles()
        {
            CriticalSection = new Elrevia.Vcl.TCriticalSection();
            MappedFileStore = new MappedFileIndex();
        }
    }

}
//end GisMappedFiles
