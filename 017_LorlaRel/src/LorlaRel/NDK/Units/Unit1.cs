/*
 * Declares small per-format unit classes, and each one's static constructor calls an
 * InitializeUnit hook that is empty in every class shown here. Most of the logic sits in
 * GisLayerECW. It keeps static state shared by all its callers and declares entry points into the
 * NCSEcw native library. ReadViewBlock fetches the view's block counts, reads the view line by
 * line into a native scratch buffer, and packs each line into the layer's image buffer. It then
 * updates the layer's read state from those counts, and ecwLayerInstance must be assigned before
 * it runs.
 */
#pragma warning disable 1591

namespace LorlaRel.NDK.Units
{

    public sealed class GisLayerE00 
    {
        /// <summary>
        /// The runtime runs a static constructor once, before the type is first used, so
        /// InitializeUnit runs at that point.
        /// </summary>
        static GisLayerE00()
        {
            InitializeUnit();
        }

        public static void InitializeUnit()
        {
        }
    }
}

#pragma warning restore 1591

#pragma warning disable 1591

namespace LorlaRel.NDK.Units
{

    public sealed class GisLayerECW 
    {
        #region Static Fields

        /// <summary>
        /// These fields are static, so every caller of this class shares the same values.
        /// </summary>
        internal static int openViewCount = 0;
        internal static System.IntPtr fileViewHandle;
        internal static int readLineCount = 0;
        /// <summary>
        /// ReadViewBlock reads and writes state only through this field, so it must be non-null
        /// before that call, and only one layer can be referenced at a time.
        /// </summary>
        internal static TGIS_LayerECW ecwLayerInstance;
        internal static System.IntPtr bandBufferPtr;
        internal static System.IntPtr viewInfoPtr;
        internal static System.IntPtr blockBufferPtr;
        internal static System.IntPtr viewSizePtr;
        internal static System.IntPtr fileInfoPtr;
        internal static System.IntPtr callbackPtr;

        #endregion Static Fields

        static GisLayerECW()
        {
            InitializeUnit();
        }

        /// <summary>
        /// The return value depends only on readState.isCancelled at the end: a native read failure
        /// stops the loop but still yields READ_OK unless cancellation was flagged.
        /// </summary>
        internal static TGIS_LayerECW_NCSEcwReadStatus ReadViewBlock(System.IntPtr fileView)
        {
            TGIS_LayerECW_NCSEcwReadStatus result;
            int i , lastLine;
            TGIS_LayerECW_NCSEcwReadStatus status;
            TGIS_LayerECW_NCSFileViewSetInfo nCSFileViewSetInfo;
            System.IntPtr buf , _fileViewInfo;

            // When the native side returns no set-info pointer, Abort is reached before any read
            // state is touched.
            ncsGetViewInfo(fileView,out _fileViewInfo);
            if (_fileViewInfo == System.IntPtr.Zero)
              Elrevia.Vcl.Units.SysUtils.Abort();
            // PtrToStructure builds a managed copy, so the block-count edits below never reach the
            // native structure.
            nCSFileViewSetInfo = (TGIS_LayerECW_NCSFileViewSetInfo)System.Runtime.InteropServices.Marshal.PtrToStructure(_fileViewInfo , typeof( TGIS_LayerECW_NCSFileViewSetInfo));

            TGIS_LayerECW _self = ecwLayerInstance;
            try
            {
              _self.readState.currentLine = 0;
              _self.readState.isIncomplete = true;
              _self.readState.startTime = Elrevia.Delphi.TDateTime.TheTime();
              // The native call writes one whole line into this buffer, so lineSize must cover at
              // least that many bytes.
              buf = System.Runtime.InteropServices.Marshal.AllocHGlobal(_self.readState.lineSize);
              try
              {
                _self.readState.lineBuffer = _self.readState.imageBuffer;
                // Lines are packed end to end in imageBuffer; for example, with lineSize 300 and
                // lineCount 4 the offsets are 0, 300, 600 and 900, and imageBuffer needs 1200
                // bytes or Marshal.Copy throws.
                _self.readState.bufferOffset = 0;
                i = _self.readState.currentLine;
                // With lineCount 0, lastLine is -1, so the loop body never runs and no line is
                // read.
                lastLine = _self.readState.lineCount - 1;
                while (i <= lastLine)
                {
                  // isReading is raised around each native read and lowered only after the line
                  // has been copied and counted.
                  if (!_self.readState.isReading)
                  {
                    _self.readState.isReading = true;
                    // The native int is cast to byte first, so only its low 8 bits decide the
                    // status.
                    status = (TGIS_LayerECW_NCSEcwReadStatus)(byte)ncsReadViewLineBGR(fileView,buf);
                    // On a non-OK status the lines already copied stay in imageBuffer and
                    // currentLine counts them; isReading is left raised until the outer finally
                    // clears it.
                    if (status != TGIS_LayerECW_NCSEcwReadStatus.NCSECW_READ_OK)
                      break;
                    System.Runtime.InteropServices.Marshal.Copy(buf , _self.readState.lineBuffer , _self.readState.bufferOffset , _self.readState.lineSize);
                    _self.readState.bufferOffset += _self.readState.lineSize;
                    _self.readState.currentLine++;
                    _self.readState.isReading = false;
                    i++;
                  }
                }
                // Without a callback the view is treated as a single block that is fully
                // available, which marks the read complete below.
                if ( !_self.useCallBack) {
                  nCSFileViewSetInfo.nBlocksInView = 1;
                  nCSFileViewSetInfo.nBlocksAvailable = nCSFileViewSetInfo.nBlocksInView;
                }
                // With zero available blocks the state is marked empty and currentLine goes back
                // to 0, even if some lines were copied.
                if ( nCSFileViewSetInfo.nBlocksAvailable == 0) {
                  _self.readState.isEmpty = true;
                  _self.readState.currentLine = 0;
                }
                else {
                  _self.readState.isEmpty = false;
                }
                _self.readState.blocksAvailable = nCSFileViewSetInfo.nBlocksAvailable;
                // isIncomplete is true while some blocks are missing; 3 of 5 gives true, while 5
                // of 5 gives false and also clears isRefreshing.
                _self.readState.isIncomplete = nCSFileViewSetInfo.nBlocksAvailable != nCSFileViewSetInfo.nBlocksInView;
                if (!_self.readState.isIncomplete) {
                  _self.readState.isRefreshing = false;
                }
              }
              finally
              {
                // The scratch buffer is freed whether the loop ends normally, breaks or throws.
                System.Runtime.InteropServices.Marshal.FreeHGlobal(buf);
              }
              // Leaves lineBuffer pointing at the start of imageBuffer for whatever reads the
              // image next.
              _self.readState.lineBuffer = _self.readState.imageBuffer;
              // isCancelled is consulted only here, after the loop, so it changes the result but
              // does not cut the read short.
              if (_self.readState.isCancelled) {
                result = TGIS_LayerECW_NCSEcwReadStatus.NCSECW_READ_CANCELLED;
                _self.readState.isRefreshing = false;
              }
              else {
                result = TGIS_LayerECW_NCSEcwReadStatus.NCSECW_READ_OK;
              }
            }
            finally
            {
              // isReading is cleared on every exit path, including the early break and any
              // exception.
              _self.readState.isReading = false;
            }

            return result;
        }

        #region extern ECW API

        /// <summary>
        ///   Open a fileView for the specified file
        /// </summary>
        /// <param name="_ecwFilePath">File specification for the ECW file. This should be an absolute path</param>
        /// <param name="_fileView">Pointer to a pointer to populate with a pointer to the initialized fileView structure</param>

        [System.Runtime.InteropServices.DllImport("NCSEcw.dll" , CallingConvention =System.Runtime.InteropServices.CallingConvention.Cdecl , CharSet = System.Runtime.InteropServices.CharSet.Ansi , EntryPoint = "NCScbmOpenFileView")]
        [System.Security.SuppressUnmanagedCodeSecurity] 
        public static extern int ncsOpenFileView(string _ecwFilePath , out System.IntPtr _fileView , [System.Runtime.InteropServices.MarshalAs( System.Runtime.InteropServices.UnmanagedType.FunctionPtr)] T_CallBack _callBack);

        /// <summary>
        ///   Get information about a view's associated file.
        /// </summary>
        /// <param name="_fileViewInfo">Pointer to a pointer to populate with a pointer to the initialized NCSFileViewInfo structure</param>

        [System.Runtime.InteropServices.DllImport("NCSEcw.dll" , CallingConvention =System.Runtime.InteropServices.CallingConvention.Cdecl , CharSet = System.Runtime.InteropServices.CharSet.Ansi , EntryPoint = "NCScbmGetViewFileInfo")]
        [System.Security.SuppressUnmanagedCodeSecurity] 
        public static extern void ncsGetViewFileInfo(System.IntPtr _fileView , out System.IntPtr _fileViewInfo);

        /// <summary>
        ///   Get information about a view.
        /// </summary>
        /// <param name="_fileViewInfo">Pointer to a pointer to populate with a pointer to the initialized NCSFileViewSetInfo structure</param>

        [System.Runtime.InteropServices.DllImport("NCSEcw.dll" , CallingConvention =System.Runtime.InteropServices.CallingConvention.Cdecl , CharSet = System.Runtime.InteropServices.CharSet.Ansi , EntryPoint = "NCScbmGetViewInfo")]
        [System.Security.SuppressUnmanagedCodeSecurity] 
        public static extern void ncsGetViewInfo(System.IntPtr _fileView , out System.IntPtr _fileViewInfo);

        /// <summary>
        ///   Set information about a view.
        /// </summary>
        /// <param name="_fileView">Pointer to fileView populated by an earlier call to NCScbmOpenFileView()</param>
        /// <param name="_nBands">Number of bands to display</param>
        /// <param name="_pBandList">Array of bands indexes</param>
        /// <param name="_nTopX">Top of output image</param>
        /// <param name="_nLeftY">Left of output image</param>
        /// <param name="_nBottomX">Bottom of output image</param>
        /// <param name="_nRightY">Right of output image</param>
        /// <param name="_nSizeX">Output image X Size</param>
        /// <param name="_nSizeY">Output image Y Size</param>
        /// <returns> Error status</returns>

        [System.Runtime.InteropServices.DllImport("NCSEcw.dll" , CallingConvention =System.Runtime.InteropServices.CallingConvention.Cdecl , CharSet = System.Runtime.InteropServices.CharSet.Ansi , EntryPoint = "NCScbmSetFileView")]
        [System.Security.SuppressUnmanagedCodeSecurity] 
        public static extern int ncsSetFileView(System.IntPtr _fileView , System.UInt32 _nBands , [System.Runtime.InteropServices.MarshalAs( System.Runtime.InteropServices.UnmanagedType.LPArray)] System.UInt32[] _pBandList , System.UInt32 _nTopX , System.UInt32 _nLeftY , System.UInt32 _nBottomX , System.UInt32 _nRightY , System.UInt32 _nSizeX , System.UInt32 _nSizeY);

        /// <summary>
        /// Reads the next line of the view into the caller's buffer; ReadViewBlock calls it once
        /// per line and passes a buffer of lineSize bytes.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("NCSEcw.dll" , CallingConvention =System.Runtime.InteropServices.CallingConvention.Cdecl , CharSet = System.Runtime.InteropServices.CharSet.Ansi , EntryPoint = "NCScbmReadViewLineBGR")]
        [System.Security.SuppressUnmanagedCodeSecurity] 
        public static extern int ncsReadViewLineBGR(System.IntPtr _fileView , System.IntPtr _pRGBTriplets);

        /// <summary>
        ///   Close the fileView, optionally closing down the file associated with it.
        /// </summary>
        /// <param name="_fileView">Pointer to fileView populated by an earlier call to NCScbmOpenFileView()</param>
        /// <param name="_forceFree">Flag to force closing down of the fileView's associated file irrespective of its refcnt</param>
        /// <returns> Error status</returns>

        [System.Runtime.InteropServices.DllImport("NCSEcw.dll" , CallingConvention =System.Runtime.InteropServices.CallingConvention.Cdecl , CharSet = System.Runtime.InteropServices.CharSet.Ansi , EntryPoint = "NCScbmCloseFileViewEx")]
        [System.Security.SuppressUnmanagedCodeSecurity] 
        public static extern int ncsCloseFileView(System.IntPtr _fileView , [System.Runtime.InteropServices.DefaultParameterValue(false)] bool _forceFree);
        #endregion extern ECW API

        /// <summary>
        /// Called once from the static constructor; it has no body, so loading the type sets only
        /// the static fields.
        /// </summary>
        public static void InitializeUnit()
        {
        }
    }
}

#pragma warning restore 1591

#pragma warning disable 1591

namespace LorlaRel.NDK.Units
{

    public sealed class GisLayerFLT 
    {
        static GisLayerFLT()
        {
            // As in the other unit classes, the hook runs once when the runtime first initializes
            // the type.
            InitializeUnit();
        }

        public static void InitializeUnit()
        {
        }
    }
}

#pragma warning restore 1591

#pragma warning disable 1591

namespace LorlaRel.NDK.Units
{

    public sealed class GisLayerGDF 
    {
        static GisLayerGDF()
        {
            // Runs the empty hook once, on first use of the type.
            InitializeUnit();
        }

        public static void InitializeUnit()
        {
        }
    }
}

#pragma warning restore 1591

#pragma warning disable 1591

namespace LorlaRel.NDK.Units
{

    public sealed class GisLayerGIF 
    {
        static GisLayerGIF()
        {
            // Runs the empty hook once, on first use of the type.
            InitializeUnit();
        }

        public static void InitializeUnit()
        {
        }
    }
}

#pragma warning restore 1591

#pragma warning disable 1591

namespace LorlaRel.NDK.Units
{

    public sealed class GisLayerGML 
    {
        #region Static Fields
        /// <summary>
        /// Assigned once in the static constructor and readonly afterwards, so every later reader
        /// sees the same text.
        /// </summary>
        internal static readonly string DefaultText;
        #endregion Static Fields
        static GisLayerGML()
        {
            // DefaultText is assigned before InitializeUnit runs, so it is already set inside the
            // hook.
            DefaultText = TextHelpers.DecodeBase64Unicode("IAA=");
            InitializeUnit();
        }

        /// <summary>
        /// Its signature fits System.Xml.Schema.ValidationEventHandler, and its body does nothing
        /// with the sender or the event.
        /// </summary>
        internal static void OnSchemaValidationEvent(object sender , System.Xml.Schema.ValidationEventArgs e)
        {
        }

        public static void InitializeUnit()
        {
        }
    }
}

#pragma warning restore 1591

#pragma warning disable 1591

namespace LorlaRel.NDK.Units
{

    public sealed class GisLayerGPX 
    {
        #region Static Fields
        internal static readonly string DefaultText;
        #endregion Static Fields
        static GisLayerGPX()
        {
            // Same order as the GML unit: the text is decoded first, then the hook runs.
            DefaultText = TextHelpers.DecodeBase64Unicode("IAA=");
            InitializeUnit();
        }

        public static void InitializeUnit()
        {
        }
    }
}

#pragma warning restore 1591

#pragma warning disable 1591

namespace LorlaRel.NDK.Units
{

    public sealed class GisLayerGRD 
    {
        static GisLayerGRD()
        {
            // Runs the empty hook once, on first use of the type.
            InitializeUnit();
        }

        public static void InitializeUnit()
        {
        }
    }
}

#pragma warning restore 1591

#pragma warning disable 1591

namespace LorlaRel.NDK.Units
{

    public sealed class GisLayerIMG 
    {
        static GisLayerIMG()
        {
            // Runs the empty hook once, on first use of the type.
            InitializeUnit();
        }

        public static void InitializeUnit()
        {
        }
    }
}

#pragma warning restore 1591

#pragma warning disable 1591

namespace LorlaRel.NDK.Units
{

    public sealed class GisLayerJPG 
    {
        static GisLayerJPG()
        {
            // Runs the empty hook once, on first use of the type.
            InitializeUnit();
        }

        public static void InitializeUnit()
        {
        }
    }
}

#pragma warning restore 1591
