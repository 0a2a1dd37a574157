using System;
using System.Runtime.InteropServices;
using LorlaRel.NDK.Units;

namespace LorlaRel.NDK
{
  /// <summary>Refresh callback that the ECW library calls when more blocks of a view have arrived.</summary>
  [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
  public delegate int T_CallBack(IntPtr _fileView);

  /// <summary>The ECW library's NCSFileViewSetInfo: the view set on a file and its block counts.</summary>
  [StructLayout(LayoutKind.Sequential)]
  public struct TGIS_LayerECW_NCSFileViewSetInfo
  {
    public IntPtr pClientData;
    public uint nBands;
    public IntPtr pBandList;
    public uint nTopX;
    public uint nLeftY;
    public uint nBottomX;
    public uint nRightY;
    public uint nSizeX;
    public uint nSizeY;
    public uint nBlocksInView;
    public uint nBlocksAvailable;
    public uint nBlocksAvailableAtSetView;
    public uint nMissedBlocksDuringRead;
    public double fTopX;
    public double fLeftY;
    public double fBottomX;
    public double fRightY;
  }

  /// <summary>
  ///   ECW image layer: the file is read through the vendor library NCSEcw.dll (GisLayerECW's
  ///   imports). Lines are read in blocks: a view over a band of whole lines is set on the file
  ///   and GisLayerECW.ReadViewBlock reads it into readState.imageBuffer. Where the library is
  ///   missing, opening fails with the layer's file-read error.
  /// </summary>
  [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisLayerECW")]
  public class TGIS_LayerECW : TGIS_LayerPixel
  {
    /// <summary>Progress of reading a view into imageBuffer (lineCount lines of lineSize bytes).</summary>
    internal class ReadState
    {
      public int currentLine;
      public int lineCount;
      public int lineSize;
      public int bufferOffset;
      public byte[] imageBuffer;
      public byte[] lineBuffer;
      public bool isIncomplete;
      public bool isReading;
      public bool isEmpty;
      public bool isRefreshing;
      public bool isCancelled;
      public uint blocksAvailable;
      public Elrevia.Delphi.TDateTime startTime;
    }

    // Lines of one view block.
    private const int BLOCK_LINES = 64;

    internal ReadState readState = new ReadState();
    internal bool useCallBack;
    private IntPtr fileView = IntPtr.Zero;
    private int bands;
    private int blockStart = -1;

    public TGIS_LayerECW()
    {
      FSubType |= TGIS_LayerSubType.gisLayerSubTypePersistent;
    }

    protected internal override void OpenSource()
    {
      try
      {
        if (GisLayerECW.ncsOpenFileView(Path, out fileView, null) != 0 || fileView == IntPtr.Zero)
          throw new EGIS_Exception(GisResource.GIS_RS_ERR_FILEREAD, Path, 0);
        IntPtr info;
        GisLayerECW.ncsGetViewFileInfo(fileView, out info);
        if (info == IntPtr.Zero)
          throw new EGIS_Exception(GisResource.GIS_RS_ERR_FILEREAD, Path, 0);
        // NCSFileViewFileInfo: nSizeX, nSizeY (UINT32), nBands, nCompressionRate (UINT16),
        // eCellSizeUnits (enum), fCellIncrementX, fCellIncrementY, fOriginX, fOriginY (IEEE8).
        FBitWidth = Marshal.ReadInt32(info, 0);
        FBitHeight = Marshal.ReadInt32(info, 4);
        bands = Marshal.ReadInt16(info, 8);
        double incX = BitConverter.Int64BitsToDouble(Marshal.ReadInt64(info, 16));
        double incY = BitConverter.Int64BitsToDouble(Marshal.ReadInt64(info, 24));
        double originX = BitConverter.Int64BitsToDouble(Marshal.ReadInt64(info, 32));
        double originY = BitConverter.Int64BitsToDouble(Marshal.ReadInt64(info, 40));
        realBitCount = 24;
        realLineWidth = ((3 * FBitWidth + 3) / 4) << 2;
        imageSize = realLineWidth * FBitHeight;
        intBitCount = realBitCount;
        intLineWidth = realLineWidth;
        PrepareBitmapInfo();
        double x2 = originX + incX * FBitWidth;
        double y2 = originY + incY * FBitHeight;
        setExtent(GisDefs.GisExtent(Math.Min(originX, x2), Math.Min(originY, y2),
                                    Math.Max(originX, x2), Math.Max(originY, y2)));
        base.OpenSource();
        if (System.IO.File.Exists(Path))
          FAge = (DateTime)GisDefs.GisFileAge(Path);
      }
      catch (EGIS_Exception)
      {
        closeView();
        throw;
      }
      catch (Exception ex)
      {
        // The vendor library is missing (DllNotFoundException) or failed.
        closeView();
        Elrevia.Delphi.Units.System.baf = ex;
        throw new EGIS_Exception(GisResource.GIS_RS_ERR_FILEREAD, Path, 0);
      }
    }

    /// <summary>Sets a view of lines _first.. (whole width, native size) and reads it into readState.</summary>
    private void readBlock(int _first)
    {
      int count = Math.Min(BLOCK_LINES, FBitHeight - _first);
      uint[] bandList = new uint[Math.Max(1, Math.Min(bands, 3))];
      for (int i = 0; i < bandList.Length; i++)
        bandList[i] = (uint)i;
      if (GisLayerECW.ncsSetFileView(fileView, (uint)bandList.Length, bandList, 0, (uint)_first,
                                     (uint)(FBitWidth - 1), (uint)(_first + count - 1),
                                     (uint)FBitWidth, (uint)count) != 0)
        throw new EGIS_Exception(GisResource.GIS_RS_ERR_FILEREAD, Path, 0);
      readState.lineCount = count;
      readState.lineSize = 3 * FBitWidth;
      readState.imageBuffer = new byte[count * readState.lineSize];
      readState.isCancelled = false;
      GisLayerECW.ecwLayerInstance = this;
      GisLayerECW.ReadViewBlock(fileView);
      blockStart = _first;
    }

    protected internal override int ReadLineBytes(ref byte[] _buffer, [In] int _offset, [In] int _linenr, [In] int _start, [In] int _bytes)
    {
      if (fileView == IntPtr.Zero || _linenr < 0 || _linenr >= FBitHeight)
        return 0;
      if (blockStart < 0 || _linenr < blockStart || _linenr >= blockStart + readState.lineCount)
        readBlock(_linenr);
      if (_linenr - blockStart >= readState.currentLine)
        return 0;
      int count = Math.Min(_bytes, readState.lineSize - _start);
      if (count <= 0)
        return 0;
      Array.Copy(readState.imageBuffer, (_linenr - blockStart) * readState.lineSize + _start, _buffer, _offset, count);
      return count;
    }

    private void closeView()
    {
      if (fileView == IntPtr.Zero)
        return;
      try
      {
        GisLayerECW.ncsCloseFileView(fileView, false);
      }
      finally
      {
        fileView = IntPtr.Zero;
        blockStart = -1;
      }
    }

    public override void Dispose()
    {
      closeView();
      base.Dispose();
    }
  }
}
