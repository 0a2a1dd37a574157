/*
 * Opens a compound file by path into the root MainStorage handle, then walks nested storages and
 * streams beneath it. OpenStorage and OpenStream each take a parent handle and a name.
 * LoadMetadata and ReadStrings chain OpenStorage calls and append the handles to the shared
 * Streams list, which ReadStream then reads by position, so the order of these calls matters.
 * Decompress inflates a TStream into a memory copy, and Dispose frees MainStorage, AltStorage and
 * Streams once.
 */
namespace Storage
{
    /// <summary>
    /// OLE compound file.
    /// </summary>
    internal partial class StorageReader : global::System.IDisposable
    {
        /// <summary>
        /// Path given to the most recent Open call.
        /// </summary>
        internal string FileName;

        /// <summary>
        /// Root storage handle; created by the constructor because Open writes its Storage member
        /// through an out argument.
        /// </summary>
        internal global::LayerDgnModels.LayerDgnHandle MainStorage;

        /// <summary>
        /// Third-level storage opened by LoadMetadata; freed by Dispose.
        /// </summary>
        internal global::LayerDgnModels.LayerDgnHandle AltStorage;

        /// <summary>
        /// Set by ReadStrings to the handle it has just appended to Streams; Dispose does not free
        /// it on its own.
        /// </summary>
        internal global::LayerDgnModels.LayerDgnHandle ActiveStorage;

        /// <summary>
        /// Ordered list of opened storage handles; LoadMetadata reads back the entry it has just
        /// added, and ReadStream reads position 2, so entries must stay in insertion order.
        /// </summary>
        internal global::Elrevia.Vcl.TObjectList Streams;

        /// <summary>
        /// Guard that lets Dispose run its frees only once.
        /// </summary>
        protected internal bool IsDisposed;

        /// <summary>
        /// AltStorage and ActiveStorage stay null until LoadMetadata or ReadStrings assigns them.
        /// </summary>
        public StorageReader()
        {
            MainStorage = new global::LayerDgnModels.LayerDgnHandle();
            Streams = new global::Elrevia.Vcl.TObjectList();
        }

        static StorageReader()
        {
            // Forces the GisLayerDGN unit's static initialization before StorageReader is first
            // used.
            global::System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(global::LorlaRel.NDK.Units.GisLayerDGN).TypeHandle);
        }

        /// <inheritdoc/>
        public virtual void Dispose()
        {
            // Without this guard a second Dispose would pass the already released fields to
            // FreeObject again.
            if (!IsDisposed)
            {
                // FreeObject takes a ref object, so each field goes through an object local and is
                // cast back, leaving the field holding whatever FreeObject stored.
                object TempObj = MainStorage;
                global::LorlaRel.NDK.Units.GisDefs.FreeObject(ref TempObj);
                MainStorage = TempObj as global::LayerDgnModels.LayerDgnHandle;
                object TempObj0 = AltStorage;
                global::LorlaRel.NDK.Units.GisDefs.FreeObject(ref TempObj0);
                AltStorage = TempObj0 as global::LayerDgnModels.LayerDgnHandle;
                object TempObj1 = Streams;
                global::LorlaRel.NDK.Units.GisDefs.FreeObject(ref TempObj1);
                Streams = TempObj1 as global::Elrevia.Vcl.TObjectList;
                IsDisposed = true;
            }
        }

        /// <summary>
        /// Open OLE file.
        /// </summary>
        /// <param name="Path">
        /// file path
        /// </param>
        public void Open([global::System.Runtime.InteropServices.InAttribute()] string Path)
        {
            // Stored before any check, so the exception raised on failure can name the file.
            FileName = Path;
            // If bdb of Path against an empty string returns 0, Open returns without opening
            // anything or raising an error.
            if (global::Elrevia.Delphi.Units.System.bdb(Path, "") != 0)
            {
                int tmpHResult;
                int Mode;
                string TempStr = Path;
                Mode = 32;
                try
                {
                    try
                    {
                        // Any nonzero result from IXY6haxuW ends the attempt through Abort before
                        // the open call is made.
                        tmpHResult = global::AdoBindings.AdoConnection.IXY6haxuW(TempStr);
                        if (tmpHResult != 0)
                        {
                            global::Elrevia.Vcl.Units.SysUtils.Abort();
                        }

                        // On success the opened storage goes straight into MainStorage.Storage.
                        tmpHResult = global::AdoBindings.AdoConnection.aDGAtJKa7(TempStr, null, Mode, global::System.IntPtr.Zero, 0, out MainStorage.Storage);
                        // This one result code is a quiet exit: baf is cleared and Open returns
                        // without an exception, leaving MainStorage.Storage as the call left it.
                        if (tmpHResult == -2147286960)
                        {
                            global::Elrevia.Delphi.Units.System.baf = null;
                            return;
                        }
                        else if (tmpHResult != 0)
                        {
                            global::Elrevia.Vcl.Units.SysUtils.Abort();
                        }
                    }
                    finally
                    {
                    }
                }
                catch (global::System.Exception Exc)
                {
                    // Unwraps RuntimeWrappedException so baf holds the object that was originally
                    // thrown, even when it is not a System.Exception.
                    object e = Exc is global::System.Runtime.CompilerServices.RuntimeWrappedException ? ((global::System.Runtime.CompilerServices.RuntimeWrappedException)Exc).WrappedException : Exc;
                    global::Elrevia.Delphi.Units.System.baf = e;
                    // Whatever the cause, the caller gets a single EGIS_Exception with the
                    // bad-format message and FileName; the original error is kept only in baf.
                    throw new global::LorlaRel.NDK.EGIS_Exception(global::LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_FILEBADFORMAT, FileName, 0);
                }
            }
        }

        /// <summary>
        /// Opens the child storage named Path under Parent and returns it in a new handle. With a
        /// null Parent, or when bdb of Path against an empty string is 0, the handle comes back
        /// with its Storage unopened rather than as null.
        /// </summary>
        public global::LayerDgnModels.LayerDgnHandle OpenStorage([global::System.Runtime.InteropServices.InAttribute()] string Path, [global::System.Runtime.InteropServices.InAttribute()] global::LayerDgnModels.LayerDgnHandle Parent)
        {
            int tmpHResult;
            int Mode;
            global::LayerDgnModels.LayerDgnHandle result = new global::LayerDgnModels.LayerDgnHandle();
            if ((Parent == null) || (global::Elrevia.Delphi.Units.System.bdb(Path, "") == 0))
            {
                return result;
            }

            Mode = 16;
            string TempStr = Path;
            try
            {
                tmpHResult = Parent.Storage.OpenStorage(TempStr, null, Mode, global::System.IntPtr.Zero, 0, out result.Storage);
                // ANDing with int.MinValue tests the sign bit, the COM failure bit, so only
                // negative HRESULTs reach OleError and positive success codes pass.
                if ((tmpHResult & int.MinValue) != 0)
                {
                    global::Elrevia.Vcl.Units.ComObj.OleError(tmpHResult);
                }
            }
            finally
            {
            }

            return result;
        }

        /// <summary>
        /// Opens the stream named Path inside Parent and wraps the returned IStream in a
        /// TGIS_OleStream. Unlike OpenStorage it returns null for a null Parent or when bdb of Path
        /// is 0, so callers must check for null.
        /// </summary>
        public global::Elrevia.Vcl.TStream OpenStream([global::System.Runtime.InteropServices.InAttribute()] string Path, [global::System.Runtime.InteropServices.InAttribute()] global::LayerDgnModels.LayerDgnHandle Parent)
        {
            int tmpHResult;
            global::Elrevia.Vcl.TStream result = default(global::Elrevia.Vcl.TStream);
            if ((Parent == null) || (global::Elrevia.Delphi.Units.System.bdb(Path, "") == 0))
            {
                return null;
            }

            int Mode;
            string TempStr = Path;
            Mode = 16;
            string TempStr0 = TempStr;
            try
            {
                global::Elrevia.Vcl.IStream tmpStm;
                tmpHResult = Parent.Storage.OpenStream(TempStr0, global::System.IntPtr.Zero, Mode, 0, out tmpStm);
                if ((tmpHResult & int.MinValue) != 0)
                {
                    global::Elrevia.Vcl.Units.ComObj.OleError(tmpHResult);
                }

                result = new global::LorlaRel.NDK.TGIS_OleStream(tmpStm);
            }
            finally
            {
            }

            return result;
        }

        /// <summary>
        /// Copies the decompressed content of Src into a new TMemoryStream and returns it. The
        /// decompressor is freed in the finally block even if copying fails, but this method does
        /// not free Src.
        /// </summary>
        public global::Elrevia.Vcl.TStream Decompress([global::System.Runtime.InteropServices.InAttribute()] global::Elrevia.Vcl.TStream Src)
        {
            global::Elrevia.Vcl.TStream result = new global::Elrevia.Vcl.TMemoryStream();
            global::LorlaRel.NDK.TZDecompressionStream Zip = new global::LorlaRel.NDK.TZDecompressionStream(Src);
            try
            {
                result.CopyFrom(Zip, 0);

            }
            finally
            {
                object TempObj = Zip;
                global::LorlaRel.NDK.Units.GisDefs.FreeObject(ref TempObj);
                Zip = TempObj as global::LorlaRel.NDK.TZDecompressionStream;
            }

            return result;
        }

        /// <summary>
        /// Opens storages three levels below MainStorage. The first two handles are appended to
        /// Streams, and each next level is opened under the handle just added, read back through
        /// the index Add returned. The third handle becomes AltStorage, and its strings are loaded
        /// into the result through LoadStrings. The call leaves two more entries in Streams.
        /// </summary>
        public global::Elrevia.Vcl.TStrings LoadMetadata()
        {
            int Index;
            global::Elrevia.Vcl.TStrings result = new global::Elrevia.Vcl.TStringList();
            Index = Streams.Add(OpenStorage(global::TextHelpers.DecodeBase64Unicode("RABnAG4ALQBNAGQA"), MainStorage));
            Index = Streams.Add(OpenStorage(global::TextHelpers.DecodeBase64Unicode("IwAwADAAMAAwADAAMAA="), Streams[Index] as global::LayerDgnModels.LayerDgnHandle));
            AltStorage = OpenStorage(global::TextHelpers.DecodeBase64Unicode(""), Streams[Index] as global::LayerDgnModels.LayerDgnHandle);
            if (AltStorage != null)
            {
                LoadStrings(result, AltStorage);
            }

            return result;
        }

        /// <summary>
        /// Opens a stream under Streams[2], the third handle appended. For example, a new reader
        /// that called LoadMetadata (indexes 0 and 1) and then ReadStrings (index 2) reads from the
        /// storage ReadStrings opened; with fewer than three entries there is no index 2.
        /// </summary>
        public global::Elrevia.Vcl.TStream ReadStream()
        {
            global::Elrevia.Vcl.TStream result = OpenStream(global::TextHelpers.DecodeBase64Unicode(""), Streams[2] as global::LayerDgnModels.LayerDgnHandle);
            return result;
        }

        /// <summary>
        /// Opens a storage under MainStorage, appends it to Streams, records it as ActiveStorage
        /// and loads its strings, then keeps only the first: three loaded lines leave a one-line
        /// list.
        /// </summary>
        public global::Elrevia.Vcl.TStrings ReadStrings()
        {
            global::Elrevia.Vcl.TStrings result = new global::Elrevia.Vcl.TStringList();
            int Index = Streams.Add(OpenStorage(global::TextHelpers.DecodeBase64Unicode(""), MainStorage));
            ActiveStorage = Streams[Index] as global::LayerDgnModels.LayerDgnHandle;
            LoadStrings(result, Streams[Index] as global::LayerDgnModels.LayerDgnHandle);
            // Index 0 is read unconditionally, so LoadStrings must have produced at least one
            // line.
            string tmpStr0 = result.get_Strings(0);
            result.Clear();
            result.Add(tmpStr0);
            return result;
        }

        /// <summary>
        /// Delegates to TObjectHelper.Free and has no storage cleanup of its own; that logic is in
        /// Dispose.
        /// </summary>
        public void Free()
        {
            global::Elrevia.Delphi.TObjectHelper.Free(this);
        }

        [return: global::Elrevia.Delphi.TAliasTypeAttribute(typeof(global::Elrevia.Delphi.ClassRef))]
        public global::Elrevia.Delphi.ClassRef ClassType()
        {
            return global::Elrevia.Delphi.TObjectHelper.ClassType(this);
        }

        [global::Elrevia.Delphi.TMethodAttribute(4)]
        public static string ClassName(global::Storage.StorageReader.StorageReaderMeta b)
        {
            return global::Elrevia.Delphi.TObjectHelper.ClassName(b);
        }

        [global::Elrevia.Delphi.TMethodAttribute(4)]
        public static bool ClassNameIs(global::Storage.StorageReader.StorageReaderMeta b, [global::System.Runtime.InteropServices.InAttribute()] string c)
        {
            return global::Elrevia.Delphi.TObjectHelper.ClassNameIs(b, c);
        }

        [global::Elrevia.Delphi.TMethodAttribute(4)]
        [return: global::Elrevia.Delphi.TAliasTypeAttribute(typeof(global::Elrevia.Delphi.ClassRef))]
        public static global::Elrevia.Delphi.ClassRef ClassParent(global::Storage.StorageReader.StorageReaderMeta b)
        {
            return global::Elrevia.Delphi.TObjectHelper.ClassParent(b);
        }

        [global::Elrevia.Delphi.TMethodAttribute(4)]
        public static global::System.Type ClassInfo(global::Storage.StorageReader.StorageReaderMeta b)
        {
            return global::Elrevia.Delphi.TObjectHelper.ClassInfo(b);
        }

        [global::Elrevia.Delphi.TMethodAttribute(4)]
        public static bool InheritsFrom(global::Storage.StorageReader.StorageReaderMeta b, global::Elrevia.Delphi.ClassRef c)
        {
            return global::Elrevia.Delphi.TObjectHelper.InheritsFrom(b, c);
        }

        [global::Elrevia.Delphi.TMethodAttribute(4)]
        public static global::System.Reflection.MemberInfo MethodAddress(global::Storage.StorageReader.StorageReaderMeta b, [global::System.Runtime.InteropServices.InAttribute()] string c)
        {
            return global::Elrevia.Delphi.TObjectHelper.MethodAddress(b, c);
        }

        [global::Elrevia.Delphi.TMethodAttribute(4)]
        public static string MethodName(global::Storage.StorageReader.StorageReaderMeta b, global::System.Reflection.MemberInfo c)
        {
            return global::Elrevia.Delphi.TObjectHelper.MethodName(b, c);
        }

        /// <summary>
        /// Returns what TObjectHelper.FieldAddress finds for the field named b on this instance,
        /// the same call DelphiObject makes in FieldAddress.
        /// </summary>
        public object GetFieldAddress([global::System.Runtime.InteropServices.InAttribute()] string b)
        {
            return global::Elrevia.Delphi.TObjectHelper.FieldAddress(this, b);
        }

        public void Dispatch(ref object b)
        {
            global::Elrevia.Delphi.TObjectHelper.Dispatch(this, ref b);
        }

        /// <summary>
        /// Class reference holding StorageReader's type handle; its static constructor creates
        /// Instance and then forces StorageReader's static constructor, which in turn initializes
        /// GisLayerDGN.
        /// </summary>
        [global::System.Runtime.InteropServices.ComVisible(false)]
        [global::System.CLSCompliant(false)]
        public class StorageReaderMeta : global::Elrevia.Delphi.ClassRef
        {
            public static global::Storage.StorageReader.StorageReaderMeta Instance;

            public StorageReaderMeta()
            {
                FInstanceTypeHandle = typeof(global::Storage.StorageReader).TypeHandle;
            }

            static StorageReaderMeta()
            {
                Instance = new global::Storage.StorageReader.StorageReaderMeta();
                global::System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(global::Storage.StorageReader).TypeHandle);
            }

            /// <summary>
            /// Create instance of class.
            /// </summary>
            public virtual object CreateInstance()
            {
                // Builds a reader with the parameterless constructor, so MainStorage and Streams
                // exist but nothing is open until Open is called.
                object result = new global::Storage.StorageReader();
                return result;
            }
        }
    }
}
