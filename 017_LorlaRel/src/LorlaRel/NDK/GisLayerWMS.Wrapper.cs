/*
 * TGIS_LayerWMS is a pixel layer that gets its picture from a remote map server. setUp builds a
 * request URL with BuildUrl and parses the server's XML reply through a WmsCapabilitiesHandler.
 * Draw works out the pixel size and bounding box of the part of the viewer's visible extent that
 * overlaps the layer extent. It encodes the chosen layer names with EncodeLayers and picks the
 * first SRS token with PickSrs. It downloads the image with DownloadToStream, but only when the
 * URL differs from the last one that succeeded, and wraps the bytes in a JPG, PNG or GIF pixel
 * layer that then does the drawing. FImageStream and FImageLayer are replaced together on each new
 * download and freed in Dispose.
 */
using cs = Elrevia.Delphi.cs;
using System;

namespace LorlaRel.NDK
{
  [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisLayerWMS")]
  public partial class TGIS_LayerWMS : global::LorlaRel.NDK.TGIS_LayerPixel
  {
    /// <summary>
    /// Names of server layers; setUp clears this list before parsing, and Draw requests these
    /// layers when FUseLayers is empty.
    /// </summary>
    internal global::Elrevia.Vcl.TStringList FFoundLayers;
    /// <summary>
    /// Layer names chosen by the caller; when this list is not empty, Draw requests these instead
    /// of FFoundLayers.
    /// </summary>
    internal global::Elrevia.Vcl.TStringList FUseLayers;
    /// <summary>
    /// Picks both the format argument of the map request and which pixel layer class decodes the
    /// downloaded bytes.
    /// </summary>
    internal global::LorlaRel.NDK.TGIS_LayerWMSImage FImageFormat;
    /// <summary>
    /// Raw bytes of the last download; it also serves as the Stream of FImageLayer, so it must live
    /// as long as that layer.
    /// </summary>
    internal global::Elrevia.Vcl.TMemoryStream FImageStream;
    /// <summary>
    /// Pixel layer built over FImageStream; Draw, GetBitmapInternal and Alive delegate to it, and
    /// it is null until the first successful download.
    /// </summary>
    internal global::LorlaRel.NDK.TGIS_LayerPixel FImageLayer;
    /// <summary>
    /// Text appended to Path in the exception Draw throws when the response cannot be opened as an
    /// image.
    /// </summary>
    internal string FServerError;
    /// <summary>
    /// URL of the last request whose image opened without error; Draw skips the download when the
    /// new URL matches it.
    /// </summary>
    internal string FLastRequest;
    /// <summary>
    /// Text split by PickSrs, which keeps only its first token in FSrs.
    /// </summary>
    internal global::Elrevia.Vcl.TStringList FSrsList;
    /// <summary>
    /// SRS value that Draw concatenates into the map query template.
    /// </summary>
    internal string FSrs;
    /// <summary>
    /// First format argument of the map query; setUp gives it a default when parsing the reply
    /// leaves it empty.
    /// </summary>
    internal string FVersion;
    /// <summary>
    /// Marks the layer persistent, creates the three string lists and defaults to JPEG; the image
    /// stream and image layer stay null until Draw downloads something.
    /// </summary>
    public TGIS_LayerWMS()
    {
      FSubType |= global::LorlaRel.NDK.TGIS_LayerSubType.gisLayerSubTypePersistent;
      FFoundLayers = new global::Elrevia.Vcl.TStringList();
      FUseLayers = new global::Elrevia.Vcl.TStringList();
      FSrsList = new global::Elrevia.Vcl.TStringList();
      FImageFormat = global::LorlaRel.NDK.TGIS_LayerWMSImage.gisLayerWMSImageJPEG;
    }

    /// <summary>
    /// Forces the GisLayerWMS unit class constructor to run before the first instance is used.
    /// </summary>
    static TGIS_LayerWMS()
    {
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(global::LorlaRel.NDK.Units.GisLayerWMS).TypeHandle);
    }

    /// <summary>
    /// Runs the capabilities request before base.setUp. Parse failures are turned into a
    /// GIS_RS_ERR_SERVER_WRONGURL error and base failures into GIS_RS_ERR_SERVER_ERROR, so callers
    /// only ever see EGIS_Exception from these two steps.
    /// </summary>
    protected internal override void setUp()
    {
      FFoundLayers.Clear();
      LorlaRel.NDK.TGIS_XML xml;
      System.Exception error;
      try
      {
        // The handler gets this layer so that it can store what it reads from the reply in the
        // layer's fields.
        xml = new global::LorlaRel.NDK.TGIS_XML(new global::WmsCapabilities.WmsCapabilitiesHandler(this));
        try
        {
          string query = cs.akt("VgBFAFIAUwBJAE8ATgA9ACUAcwAmAFMARQBSAFYASQBDAEUAPQBXAE0AUwAmAHIAZQBxAHUAZQBzAHQAPQBHAGUAdABDAGEAcABhAGIAaQBsAGkAdABpAGUAcwA=");
          string url;
          object[] args = new object[1];
          args[0] = cs.akt("MQAuADEALgAwAA==");
          // The query template is formatted with one argument, then joined to Path by BuildUrl.
          url = BuildUrl(Elrevia.Vcl.Units.SysUtils.Format(query, args));
          // parseURL fetches and parses the document itself; DownloadToStream is not used here.
          xml.SAX.parseURL(url);
        }
        finally
        {
          // Freed in finally so the parser is released even when fetching or parsing throws.
          xml.Free();
        }
      }
      catch (System.Exception ex)
      {
        // Non-Exception throw objects arrive wrapped in RuntimeWrappedException; the inner object
        // is unwrapped before it is stored in System.baf.
        object wrapped = ex is System.Runtime.CompilerServices.RuntimeWrappedException
          ? ((System.Runtime.CompilerServices.RuntimeWrappedException)ex).WrappedException
          : ex;
        Elrevia.Delphi.Units.System.baf = wrapped;
        // The original error is replaced, and only the resource text and Path reach the caller.
        throw new global::LorlaRel.NDK.EGIS_Exception(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_SERVER_WRONGURL, Path, 0);
      }

      // If the reply did not fill FVersion, it falls back to the same literal passed as the query
      // argument above.
      if (Elrevia.Delphi.Units.System.bdb(FVersion, "") == 0)
        FVersion = cs.akt("MQAuADEALgAwAA==");
      try
      {
        base.setUp();
      }
      catch (System.Exception ex)
      {
        Elrevia.Delphi.Units.System.baf = ex;
        error = ex;
        // The message of the base failure is kept as the detail of the new exception.
        throw new global::LorlaRel.NDK.EGIS_Exception(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_SERVER_ERROR, error.Message, 0);
      }

      FFileInfo = cs.akt("TwBwAGUAbgBHAEkAUwCuACAAVwBlAGIAIABNAGEAcAAgAFMAZQByAHYAaQBjAGUAIAAoAFcATQBTACkAIAAxAC4AMQAuADAA");
      // Incremental painting is switched off because the whole image comes from a single download.
      IncrementalPaint = false;
    }


    internal string BuildUrl([System.Runtime.InteropServices.In] string query)
    {
      int length;
      string path = Path;
      length = path == null ? 0 : path.Length;
      while (path[length - 1] == '?')
      {
        length -= 1;
        path = path.Substring(0, length);
      }

      string url;
      if (Elrevia.Delphi.Units.System.Pos(cs.akt("PwA="), path) > 1)
        url = path + cs.akt("JgA=") + query;
      else
        url = path + cs.akt("PwA=") + query;
      return url;
    }

    /// <summary>
    /// Fills the caller-owned stream with the body of url and rewinds it to position 0 so it can be
    /// read at once; the caller also frees the stream.
    /// </summary>
    internal void DownloadToStream([System.Runtime.InteropServices.In] string url, [System.Runtime.InteropServices.In] global::Elrevia.Vcl.TMemoryStream stream)
    {
      global::Elrevia.Delphi.LongBool ok;
      uint timeout, bytesRead;
      global::System.IntPtr session, request;
      byte[] timeoutBytes = new byte[4];
      // One byte larger than the 4096 requested per read, so a full read never fills the array.
      byte[] buffer = new byte[4097];

      session = global::InternetInterop.WinInetNative.InternetOpen(cs.akt("VwBNAFMATABhAHkAZQByAC8AMQAuADAAIAAoAFQAYQB0AHUAawBHAEkAUwApAA=="), 0U, global::System.IntPtr.Zero, global::System.IntPtr.Zero, 0U);
      timeout = 30000U;
      // The 30000 timeout value is copied into a 4-byte buffer, which is the size passed to each
      // InternetSetOption call.
      byte[] bytes = System.BitConverter.GetBytes(timeout);
      if (bytes != null)
      {
        int count = bytes.Length;
        if (count > 4)
          count = 4;
        System.Array.Copy(bytes, timeoutBytes, count);
      }

      LorlaRel.NDK.Units.GisLayerWMS.InternetSetOption(session, 2U, timeoutBytes, 4U);
      LorlaRel.NDK.Units.GisLayerWMS.InternetSetOption(session, 7U, timeoutBytes, 4U);
      LorlaRel.NDK.Units.GisLayerWMS.InternetSetOption(session, 8U, timeoutBytes, 4U);
      LorlaRel.NDK.Units.GisLayerWMS.InternetSetOption(session, 5U, timeoutBytes, 4U);
      LorlaRel.NDK.Units.GisLayerWMS.InternetSetOption(session, 6U, timeoutBytes, 4U);
      // The flags are passed as one combined constant value.
      request = global::InternetInterop.WinInetNative.InternetOpenUrl(session, url, null, 0U, 3288334336U, global::System.IntPtr.Zero);
      try
      {
        // Each chunk is written before the loop test, so the last call (zero bytes or failure)
        // adds nothing more. Reading stops on the first failed read or on a zero-byte read.
        do
        {
          ok = global::InternetInterop.WinInetNative.InternetReadFile(request, buffer, 4096U, out bytesRead);
          stream.Write(buffer, (int)bytesRead);
        }
        while (!((ok).Value == 0) && bytesRead > 0U);
        stream.Position = 0L;
      }
      finally
      {
        global::InternetInterop.WinInetNative.InternetCloseHandle(request);
        global::InternetInterop.WinInetNative.InternetCloseHandle(session);
      }
    }

    /// <summary>
    /// Guarded by Disposed_, so a second call does nothing. The image layer is freed before
    /// FImageStream, the stream it reads from. Each field is passed to FreeObject by ref and then
    /// assigned back, so it holds whatever FreeObject leaves in the reference.
    /// </summary>
    public override void Dispose()
    {
      if (!Disposed_)
      {
        object imageLayer = FImageLayer;
        LorlaRel.NDK.Units.GisDefs.FreeObject(ref imageLayer);
        FImageLayer = imageLayer as global::LorlaRel.NDK.TGIS_LayerPixel;

        object imageStream = FImageStream;
        LorlaRel.NDK.Units.GisDefs.FreeObject(ref imageStream);
        FImageStream = imageStream as global::Elrevia.Vcl.TMemoryStream;

        object srsList = FSrsList;
        LorlaRel.NDK.Units.GisDefs.FreeObject(ref srsList);
        FSrsList = srsList as global::Elrevia.Vcl.TStringList;

        object foundLayers = FFoundLayers;
        LorlaRel.NDK.Units.GisDefs.FreeObject(ref foundLayers);
        FFoundLayers = foundLayers as global::Elrevia.Vcl.TStringList;

        object useLayers = FUseLayers;
        LorlaRel.NDK.Units.GisDefs.FreeObject(ref useLayers);
        FUseLayers = useLayers as global::Elrevia.Vcl.TStringList;

        base.Dispose();
        Disposed_ = true;
      }
    }

    /// <summary>
    /// Paints nothing while the viewer zoom is 0. An assigned FOnPaintLayer handler replaces Draw
    /// completely, and its event args are freed even if the handler throws.
    /// </summary>
    public override void Paint()
    {
      if (Viewer.Zoom != 0)
      {
        if (FOnPaintLayer != null)
        {
          global::LorlaRel.NDK.TGIS_PaintLayerEventArgs args = new global::LorlaRel.NDK.TGIS_PaintLayerEventArgs(this);
          try
          {
            FOnPaintLayer(Viewer, args);
          }
          finally
          {
            object argsObject = args;
            LorlaRel.NDK.Units.GisDefs.FreeObject(ref argsObject);
          }
        }
        else
          Draw();
      }
    }

    /// <summary>
    /// Returns true only when an image layer exists and the layer is Active. When the URL is empty,
    /// because the area is too small, or equals FLastRequest, no download happens and the image
    /// layer built earlier is drawn again.
    /// </summary>
    public override bool Draw()
    {
      MapRequest request = new MapRequest();
      int width, height;
      bool drawn = false;
      global::LorlaRel.NDK.TGIS_Extent common, visible;
      string layers;
      string format = null;
      char marker = '\0';

      // Caller-chosen layers take priority; otherwise every layer found by setUp is requested.
      if (FUseLayers.Count > 0)
        layers = EncodeLayers(FUseLayers);
      else
        layers = EncodeLayers(FFoundLayers);

      hourglassShake();
      width = Viewer.ClientWidth;
      height = Viewer.ClientHeight;
      visible = Viewer.VisibleExtent;
      common = LorlaRel.NDK.Units.GisDefs.GisCommonExtent(visible, Extent);
      // The client size is scaled by the share of the visible extent that the overlap covers. For
      // example, an 800-pixel-wide client, a visible width of 100 units and an overlap width of 50
      // units give a width of 400. When there is no overlap, the size becomes 0 and no request is
      // built.
      if (common.XMax - common.XMin > 0 && common.YMax - common.YMin > 0)
      {
        width = (int)System.Math.Round(width * (common.XMax - common.XMin) / (visible.XMax - visible.XMin));
        height = (int)System.Math.Round(height * (common.YMax - common.YMin) / (visible.YMax - visible.YMin));
      }
      else
      {
        width = 0;
        height = 0;
      }

      // Keeps the aspect ratio while fitting inside 1024 by 768; for example, 2048 by 600 gives a
      // scale of min(0.5, 1.28) = 0.5, so the result is 1024 by 300.
      if (width > 1024 || height > 768)
      {
        double scale = System.Math.Min(1024d / width, 768d / height);
        width = (int)System.Math.Round(scale * width);
        height = (int)System.Math.Round(scale * height);
      }

      // Sizes of 10 pixels or less leave the URL empty, which skips the download below.
      if (width > 10 && height > 10)
      {
        switch (FImageFormat)
        {
          case global::LorlaRel.NDK.TGIS_LayerWMSImage.gisLayerWMSImageJPEG:
            format = cs.akt("");
            break;
          case global::LorlaRel.NDK.TGIS_LayerWMSImage.gisLayerWMSImagePNG:
            format = cs.akt("");
            break;
          case global::LorlaRel.NDK.TGIS_LayerWMSImage.gisLayerWMSImageGIF:
            format = cs.akt("");
            break;
        }

        PickSrs(this);
        // FSrs is joined into the template text itself rather than passed as a format argument, so
        // the ten arguments below fill only the template's placeholders.
        string query = cs.akt("VgBFAFIAUwBJAE8ATgA9ACUAcwAmAFcATQBUAFYARQBSAD0AJQBzACYAcgBlAHEAdQBlAHMAdAA9AEcAZQB0AE0AYQBwACYAQgBCAE8AWAA9ACUAcwAsACUAcwAsACUAcwAsACUAcwAmAEYATwBSAE0AQQBUAD0AJQBzACYAVwBJAEQAVABIAD0AJQBkACYASABFAEkARwBIAFQAPQAlAGQAJgBzAHIAcwA9AA==")
          + FSrs
          + cs.akt("JgA=")
          + cs.akt("VABSAEEATgBTAFAAQQBSAEUATgBUAD0AVABSAFUARQAmAA==")
          + cs.akt("UwBUAFkATABFAFMAPQAmAA==")
          + cs.akt("TABBAFkARQBSAFMAPQAlAHMA");

        // The arguments follow the placeholder order: two version values, the bounding box as
        // XMin, YMin, XMax, YMax, then format, width, height and the encoded layer list.
        object[] args = new object[10];
        args[0] = FVersion;
        args[1] = cs.akt("MQAuADEALgAwAA==");
        args[2] = LorlaRel.NDK.Units.GisDefs.DotFloatToStr(common.XMin);
        args[3] = LorlaRel.NDK.Units.GisDefs.DotFloatToStr(common.YMin);
        args[4] = LorlaRel.NDK.Units.GisDefs.DotFloatToStr(common.XMax);
        args[5] = LorlaRel.NDK.Units.GisDefs.DotFloatToStr(common.YMax);
        args[6] = format;
        args[7] = width;
        args[8] = height;
        args[9] = layers;
        request.dhs = BuildUrl(Elrevia.Vcl.Units.SysUtils.Format(query, args));
      }
      else
        request.dhs = "";

      mst30Jega(ref request);

      // Downloads only for a non-empty URL that differs from the last one that succeeded.
      if (Elrevia.Delphi.Units.System.bdb(request.dhs, FLastRequest) != 0 && Elrevia.Delphi.Units.System.bdb(request.dhs, "") != 0)
      {
        object oldStream = FImageStream;
        LorlaRel.NDK.Units.GisDefs.FreeObject(ref oldStream);
        FImageStream = new global::Elrevia.Vcl.TMemoryStream();
        DownloadToStream(request.dhs, FImageStream);
        // An empty response is reported as a server timeout for Path.
        if (FImageStream.Size <= 0L)
          throw new global::LorlaRel.NDK.EGIS_Exception(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_SERVER_TIMEOUT, Path, 0);

        try
        {
          // A '<' or '?' at offset 1 makes Abort raise an exception. The catch block below then
          // reads the bytes as a text reply instead of an image.
          FImageStream.Position = 1L;
          FImageStream.Read(ref marker, 1);
          if (marker == '<')
            Elrevia.Vcl.Units.SysUtils.Abort();
          if (marker == '?')
            Elrevia.Vcl.Units.SysUtils.Abort();

          // The previous image layer is freed before its replacement is created; FImageStream has
          // already been replaced above.
          object oldLayer = FImageLayer;
          LorlaRel.NDK.Units.GisDefs.FreeObject(ref oldLayer);
          FImageLayer = oldLayer as global::LorlaRel.NDK.TGIS_LayerPixel;

          switch (FImageFormat)
          {
            case global::LorlaRel.NDK.TGIS_LayerWMSImage.gisLayerWMSImageJPEG:
              FImageLayer = new global::LorlaRel.NDK.TGIS_LayerJPG();
              FImageLayer.Viewer = Viewer;
              FImageLayer.Stream = FImageStream;
              FImageLayer.Open();
              FImageLayer.Extent = common;
              FImageLayer.ParamsList.Assign(ParamsList);
              break;
            case global::LorlaRel.NDK.TGIS_LayerWMSImage.gisLayerWMSImagePNG:
              FImageLayer = new global::LorlaRel.NDK.TGIS_LayerPNG();
              FImageLayer.Viewer = Viewer;
              FImageLayer.Stream = FImageStream;
              FImageLayer.Open();
              FImageLayer.Extent = common;
              FImageLayer.ParamsList.Assign(ParamsList);
              break;
            case global::LorlaRel.NDK.TGIS_LayerWMSImage.gisLayerWMSImageGIF:
              FImageLayer = new global::LorlaRel.NDK.TGIS_LayerGIF();
              FImageLayer.Viewer = Viewer;
              FImageLayer.Stream = FImageStream;
              FImageLayer.Open();
              FImageLayer.Extent = common;
              FImageLayer.ParamsList.Assign(ParamsList);
              break;
          }
          // Recorded only after the image opened, so a failed request is tried again on the next
          // Draw.
          FLastRequest = request.dhs;
        }
        catch (System.Exception ex)
        {
          object wrapped = ex is System.Runtime.CompilerServices.RuntimeWrappedException
            ? ((System.Runtime.CompilerServices.RuntimeWrappedException)ex).WrappedException
            : ex;
          Elrevia.Delphi.Units.System.baf = wrapped;
          try
          {
            // Rewinds and parses the response as XML with the same handler setUp uses. If parsing
            // fails, its message becomes FServerError, and the layer always ends by throwing
            // GIS_RS_ERR_SERVER_ERROR with Path followed by FServerError.
            FImageStream.Position = 0L;
            global::Elrevia.Vcl.TStringList lines = new global::Elrevia.Vcl.TStringList();
            FServerError = "";
            try
            {
              lines.LoadFromStream(FImageStream);
              global::LorlaRel.NDK.TGIS_XML xml = new global::LorlaRel.NDK.TGIS_XML(new global::WmsCapabilities.WmsCapabilitiesHandler(this));
              try
              {
                xml.SAX.parse(lines.Text);
              }
              finally
              {
                xml.Free();
              }
            }
            finally
            {
              lines.Free();
            }
          }
          catch (System.Exception parseError)
          {
            Elrevia.Delphi.Units.System.baf = parseError;
            FServerError = parseError.Message;
            Elrevia.Delphi.Units.System.baf = null;
          }
          throw new global::LorlaRel.NDK.EGIS_Exception(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_SERVER_ERROR, Path + FServerError, 0);
        }
      }

      if (Active && FImageLayer != null)
      {
        FImageLayer.Draw();
        drawn = true;
      }
      return drawn;
    }

    /// <summary>
    /// Returns false while no image has been downloaded; otherwise the image layer's result.
    /// </summary>
    public override bool GetBitmapInternal([System.Runtime.InteropServices.In] global::LorlaRel.NDK.TGIS_Extent _extent, [System.Runtime.InteropServices.In] global::Elrevia.Vcl.TBitmap _bitmap)
    {
      return FImageLayer != null && FImageLayer.GetBitmapInternal(_extent, _bitmap);
    }

    /// <summary>
    /// Passes the call on to the image layer when one exists.
    /// </summary>
    public override void Alive()
    {
      if (FImageLayer != null)
        FImageLayer.Alive();
    }

    [System.ComponentModel.Browsable(false)]
    public global::LorlaRel.NDK.TGIS_LayerWMSImage ImageFormat
    {
      get { return FImageFormat; }
      set { FImageFormat = value; }
    }

    /// <summary>
    /// The list the capabilities reply fills; setUp clears it before each parse.
    /// </summary>
    [System.ComponentModel.Browsable(false)]
    public global::Elrevia.Vcl.TStringList FoundLayers
    {
      get { return FFoundLayers; }
    }

    /// <summary>
    /// Adding names here makes Draw request only those layers.
    /// </summary>
    [System.ComponentModel.Browsable(false)]
    public global::Elrevia.Vcl.TStringList UseLayers
    {
      get { return FUseLayers; }
    }

    /// <summary>
    /// Joins the names with a separator literal, which is added only once the result is non-empty.
    /// Commas, digits and ASCII letters are kept as they are, and each other character is replaced
    /// by Format of a literal template applied to its 16-bit code. The test looks only at the low
    /// byte, so U+0141 (low byte 0x41) passes as if it were 'A' and is appended unchanged. An empty
    /// list returns null.
    /// </summary>
    private static string EncodeLayers([System.Runtime.InteropServices.In] global::Elrevia.Vcl.TStringList list)
    {
      string result = null;
      for (int index = 0; index < list.Count; index++)
      {
        string name = list.get_Strings(index);
        if (Elrevia.Delphi.Units.System.bdb(result, "") != 0)
          result += cs.akt("LAA=");

        int length = name == null ? 0 : name.Length;
        for (int pos = 0; pos < length; pos++)
        {
          char ch = name[pos];
          char ansi = (char)(byte)ch;
          if (ansi == ',' ||
              (ansi >= '0' && ansi <= '9') ||
              (ansi >= 'A' && ansi <= 'Z') ||
              (ansi >= 'a' && ansi <= 'z'))
          {
            result += Elrevia.Delphi.Units.System.bdz(ch);
          }
          else
          {
            object[] args = new object[1];
            args[0] = (ushort)ch;
            result += Elrevia.Vcl.Units.SysUtils.Format(cs.akt("JQAlACUAeAA="), args);
          }
        }
      }
      return result;
    }

    /// <summary>
    /// Splits FSrsList on spaces and line breaks and keeps the first token in FSrs; when there are
    /// no tokens, FSrs keeps its earlier value.
    /// </summary>
    private static void PickSrs([System.Runtime.InteropServices.In] TGIS_LayerWMS layer)
    {
      global::LorlaRel.NDK.TGIS_Tokenizer tokenizer = new global::LorlaRel.NDK.TGIS_Tokenizer();
      try
      {
        char[] separators = new char[] { ' ', '\r', '\n' };
        tokenizer.Execute(layer.FSrsList.Text, separators, false);
        if (tokenizer.Result.Count > 0)
          layer.FSrs = tokenizer.Result.get_Strings(0);
      }
      finally
      {
        object tokenizerObject = tokenizer;
        LorlaRel.NDK.Units.GisDefs.FreeObject(ref tokenizerObject);
      }
    }

    /// <summary>
    /// Class reference for TGIS_LayerWMS whose parent is TGIS_LayerPixel.ack.edy; akz builds a new
    /// TGIS_LayerWMS, and ehi holds the single instance made in the static constructor.
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    [System.CLSCompliant(false)]
    public class adp : global::LorlaRel.NDK.TGIS_LayerPixel.ack
    {
      public static TGIS_LayerWMS.adp ehi;

      public adp()
      {
        FInstanceTypeHandle = typeof(TGIS_LayerWMS).TypeHandle;
        FClassParent = global::LorlaRel.NDK.TGIS_LayerPixel.ack.edy;
      }

      static adp()
      {
        ehi = new TGIS_LayerWMS.adp();
        System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TGIS_LayerWMS).TypeHandle);
      }

      public override object akz()
      {
        return new TGIS_LayerWMS();
      }
    }
  }
}
