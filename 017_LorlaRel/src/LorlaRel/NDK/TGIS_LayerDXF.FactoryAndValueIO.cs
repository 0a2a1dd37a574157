/*
 * Reads and writes the values of a DXF layer, and registers the layer's factory. The readers all
 * take the layer itself and advance its shared FileReader. Each one also increments RecordIndex
 * and recomputes EndOfFile from the reader's position and size, so callers can chain them and
 * check EndOfFile after any read. ParseValue turns raw text into a number, using the counter that
 * the string readers set to the length they read. The writers emit pairs of lines, a code and then
 * a value, through ExportContext.Writer, and take their values from context.Shape and its label
 * parameters.
 */
using System;
using System.Runtime.InteropServices;
using System.Drawing;
using Elrevia.Vcl;
using Elrevia.Delphi;
using LorlaRel.NDK;

namespace LorlaRel.NDK
{
  /// <summary>
  ///   Layer for DXF files with vector data.
  /// </summary>
  public partial class TGIS_LayerDXF : TGIS_LayerVector
  {
    /// <summary>
    ///   Virtual class for this class..
    /// </summary>
    [ComVisible(false)]
    [CLSCompliant(false)]
    public class LayerDxfFactory : TGIS_LayerVector.LayerVectorClassInfo
    {
      /// <summary>
      ///   Class type for this class..
      /// </summary>
      public static LayerDxfFactory Instance;
      /// <summary>
      ///   Constructor.
      /// </summary>
      public LayerDxfFactory() {
        // Ties the factory to TGIS_LayerDXF, so that the type handle and CreateInstance describe
        // the same class.
        FInstanceTypeHandle = typeof(TGIS_LayerDXF).TypeHandle;
        FClassParent = TGIS_LayerVector.LayerVectorClassInfo.egs;
      }
      /// <summary>
      /// Runs once, before the first use of the factory. It fills Instance and then forces
      /// TGIS_LayerDXF's own static constructor to run, so both are initialised before Instance is
      /// used.
      /// </summary>
      static LayerDxfFactory() {
        Instance = new LayerDxfFactory();
        System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TGIS_LayerDXF).TypeHandle);
      }
      /// <summary>
      ///   Create instance of this class.
      /// </summary>
      /// <returns>
      ///   Object reference.
      /// </returns>
      public override object CreateInstance()
      {
        // Returns a new, unopened layer on each call; nothing is cached or shared between callers.
        object instance = new TGIS_LayerDXF();
        return instance;
      }
    }

    /// <summary>
    /// Reads one line, strips trailing whitespace only and counts it as one record. EndOfFile is
    /// computed after the read, so it becomes true as soon as the last line has been consumed, not
    /// on the next failed read.
    /// </summary>
    private static string ReadTrimmedLine([System.Runtime.InteropServices.In] TGIS_LayerDXF layer)
    {
      string Result = default(string);
      Result = Elrevia.Vcl.Units.SysUtils.TrimRight(layer.FileReader.ReadLine());
      layer.RecordIndex++;
      layer.EndOfFile = 
    layer.FileReader.Position >= layer.FileReader.Size;
      return Result;
    }
    /// <summary>
    /// Reads one trimmed line and converts it to an integer. Any conversion or read failure is
    /// swallowed and gives 0, so a malformed value cannot be told apart from a real 0.
    /// </summary>
    private static int ReadInt([System.Runtime.InteropServices.In] TGIS_LayerDXF layer)
    {
      int Result = 0;
      try
      {
        Result = Elrevia.Vcl.Units.SysUtils.StrToInt(ReadTrimmedLine(layer));
      }
      catch (Exception ex)
      {
        // Non-CLS exceptions arrive wrapped in RuntimeWrappedException, so the inner object is
        // unwrapped before being stored and then cleared.
        object _obj = ex is System.Runtime.CompilerServices.RuntimeWrappedException ? ((System.Runtime.CompilerServices.RuntimeWrappedException)ex).WrappedException : ex;
        Elrevia.Delphi.Units.System.baf = _obj;
        Result = 0;
        Elrevia.Delphi.Units.System.baf = null;
      }
      return Result;
    }
    /// <summary>
    /// Chooses the conversion by counter.Value, the length the last string reader set. Below 5 the
    /// text goes through StrToInt, 5 to 8 through StrToFloat, and above 8 or on empty text the
    /// result is 0. For example, counter 3 with "42" gives 42.0, and counter 8 from ReadFixedString
    /// always takes the float path.
    /// </summary>
    private static double ParseValue([System.Runtime.InteropServices.In] ref SimpleCounters.SimpleCounter counter, [System.Runtime.InteropServices.In] string text)
    {
      double Result = 0;
      // Empty text, or a counter above 8, leaves Result at 0 without trying either conversion.
      if (Elrevia.Delphi.Units.System.bdb(text, "") == 0 || 
    counter.Value > 8)
      {
      }
      else if (counter.Value < 5)
      {
        Result = Elrevia.Vcl.Units.SysUtils.StrToInt(text);
      }
      else
      {
        Result = Elrevia.Vcl.Units.SysUtils.StrToFloat(text);
      }
      return Result;
    }
    /// <summary>
    /// Reads characters one at a time up to a zero terminator. It keeps at most sA.Length of them;
    /// any further characters are still consumed from the stream but dropped.
    /// </summary>
    private static string ReadNullTerminatedString([System.Runtime.InteropServices.In] ref SimpleCounters.SimpleCounter counter, [System.Runtime.InteropServices.In] TGIS_LayerDXF layer)
    {
      int iS;
      int iCnt;
      char ch = default(char);
      string s1 = default(string);
      char[] sA = new
    char[255];
      iCnt = 0;
      iS = 0;
      sA[0] = '\0';
      
      // The loop condition lets a zero that arrives as the very first character pass. With iCnt =
      // 1 and iS = 0 the second clause is still true, so a leading terminator is skipped and
      // reading goes on until the next zero.
      do
      {
        layer.FileReader.Read(ref ch, 1);
        iCnt++;
        if (ch != 0 && iS < sA.Length)
        {
          iS++;
          sA[iS - 1] = ch;
        }
      }
      while (ch != 0 || iCnt <= 1 && iS <= 1);
      s1 = Elrevia.Delphi.Units.System.bed(Elrevia.Delphi.Units.System.bdm(Elrevia.Delphi.Units.System.bek(sA, 0, 255), 1, iS));
      // Reports the number of characters kept, which ParseValue later uses to pick between integer
      // and float conversion.
      counter.Value = iS;
      // In read mode 1 an empty string is not returned: the method calls itself to read the next
      // one. RecordIndex is then incremented once per level of the call.
      if (layer.ReadMode == 
    1 && 
    Elrevia.Delphi.Units.System.bdb(s1, "") == 0)
      {
        s1 = ReadNullTerminatedString(ref counter, layer);
      }
      layer.RecordIndex++;
      layer.EndOfFile = layer.FileReader.Position >= layer.FileReader.Size;
      return s1;
    }
    /// <summary>
    /// Always consumes exactly 8 bytes whatever they contain, and sets counter to 8, so ParseValue
    /// treats the result as a float.
    /// </summary>
    private static string ReadFixedString([System.Runtime.InteropServices.In] ref SimpleCounters.SimpleCounter counter, [System.Runtime.InteropServices.In] TGIS_LayerDXF layer)
    {
      string Result;
      byte[] b1 = new byte[8];
      layer.FileReader.Read(ref b1, 8);
      Result = Elrevia.Delphi.Units.System.bed(Elrevia.Delphi.Units.System.bdm(Elrevia.Delphi.Units.System.bei(b1, 0, 8), 1, 8));
      counter.Value = 8;
      layer.RecordIndex++;
      layer.EndOfFile = layer.FileReader.Position >= layer.FileReader.Size;
      return Result;
    }
    
    /// <summary>
    /// Returns a 16-bit unsigned value as a decimal string wrapped in a Variant. In read mode 90,
    /// four bytes are consumed and only the second pair is used.
    /// </summary>
    [return: Elrevia.Vcl.Variant]
    private static object ReadShort([System.Runtime.InteropServices.In] TGIS_LayerDXF layer)
    {
      
      object Result = default(object);
      byte[] b1 = new byte[2];
      layer.FileReader.Read(ref b1, 2);
      if (layer.ReadMode == 90)
      {
        layer.FileReader.Read(ref b1, 2);
      }
      
      // Combines the pair as little-endian: bytes 0x10, 0x02 give 2*256 + 16 = 528, returned as
      // "528".
      Result = 
    Elrevia.Vcl.VariantHelper.op_Implicit(System.Convert.ToString(b1[1] * 256 + b1[0]));
      layer.RecordIndex = layer.RecordIndex + 1;
      layer.EndOfFile = 
    layer.FileReader.Position >= layer.FileReader.Size;
      return Result;
    }
    
    
    /// <summary>
    /// Maps a label position to one of three encoded codes. The tests run in a fixed order and the
    /// first flag set in position wins, so a value that combines flags takes the code of its
    /// earliest match; a position with no listed flag falls to the last branch.
    /// </summary>
    private static string LabelAttachmentCode([System.Runtime.InteropServices.In] TGIS_LabelPositions position)
    {
      
      string Result;
      if ((position & TGIS_LabelPositions.gisLabelPositionUpCenter) == 
    TGIS_LabelPositions.gisLabelPositionUpCenter)
        Result = TextHelpers.DecodeBase64Unicode("MQA=");
      else if ((position & 
    TGIS_LabelPositions.gisLabelPositionUpRight) == TGIS_LabelPositions.gisLabelPositionUpRight)
        Result = TextHelpers.DecodeBase64Unicode("MAA=");
      else if ((position & 
    TGIS_LabelPositions.gisLabelPositionUpLeft) == TGIS_LabelPositions.gisLabelPositionUpLeft)
        Result = TextHelpers.DecodeBase64Unicode("MgA=");
      else if ((position & TGIS_LabelPositions.gisLabelPositionMiddleLeft) == 
    TGIS_LabelPositions.gisLabelPositionMiddleLeft)
        Result = TextHelpers.DecodeBase64Unicode("MgA=");
      else if ((position & 
    TGIS_LabelPositions.gisLabelPositionMiddleCenter) == TGIS_LabelPositions.gisLabelPositionMiddleCenter)
        Result = TextHelpers.DecodeBase64Unicode("MQA=");
      else if ((position & 
    TGIS_LabelPositions.gisLabelPositionMiddleRight) == TGIS_LabelPositions.gisLabelPositionMiddleRight)
        Result = TextHelpers.DecodeBase64Unicode("MAA=");
      else if ((position & 
    TGIS_LabelPositions.gisLabelPositionDownLeft) == TGIS_LabelPositions.gisLabelPositionDownLeft)
        Result = TextHelpers.DecodeBase64Unicode("MgA=");
      else if ((position & TGIS_LabelPositions.gisLabelPositionDownRight) == 
    TGIS_LabelPositions.gisLabelPositionDownRight)
        Result = TextHelpers.DecodeBase64Unicode("MAA=");
      else if ((position & TGIS_LabelPositions.gisLabelPositionDownCenter) == 
    TGIS_LabelPositions.gisLabelPositionDownCenter)
        Result = TextHelpers.DecodeBase64Unicode("MQA=");
      else
        Result = TextHelpers.DecodeBase64Unicode("MgA=");
      return Result;
    }
    
    /// <summary>
    /// Same first-match order as LabelAttachmentCode, but groups the positions by row, the Up,
    /// Middle and Down sets, each with one code. Unmatched positions share the Middle row's code.
    /// </summary>
    private static string LabelJustifyCode([System.Runtime.InteropServices.In] TGIS_LabelPositions position)
    {
      
      string Result;
      if ((position & 
    TGIS_LabelPositions.gisLabelPositionUpCenter) == TGIS_LabelPositions.gisLabelPositionUpCenter)
        Result = TextHelpers.DecodeBase64Unicode("MQA=");
      else if 
    ((position & TGIS_LabelPositions.gisLabelPositionUpRight) == TGIS_LabelPositions.gisLabelPositionUpRight)
        Result = TextHelpers.DecodeBase64Unicode("MQA=");
      else if ((position & 
    TGIS_LabelPositions.gisLabelPositionUpLeft) == TGIS_LabelPositions.gisLabelPositionUpLeft)
        Result = TextHelpers.DecodeBase64Unicode("MQA=");
      else if ((position & 
    TGIS_LabelPositions.gisLabelPositionMiddleLeft) == TGIS_LabelPositions.gisLabelPositionMiddleLeft)
        Result = TextHelpers.DecodeBase64Unicode("MAA=");
      else if ((position & 
    TGIS_LabelPositions.gisLabelPositionMiddleCenter) == TGIS_LabelPositions.gisLabelPositionMiddleCenter)
        Result = TextHelpers.DecodeBase64Unicode("MAA=");
      else if ((position & TGIS_LabelPositions.gisLabelPositionMiddleRight) == 
    TGIS_LabelPositions.gisLabelPositionMiddleRight)
        Result = TextHelpers.DecodeBase64Unicode("MAA=");
      else if ((position & 
    TGIS_LabelPositions.gisLabelPositionDownLeft) == TGIS_LabelPositions.gisLabelPositionDownLeft)
        Result = TextHelpers.DecodeBase64Unicode("MwA=");
      else if ((position & TGIS_LabelPositions.gisLabelPositionDownRight) == 
    TGIS_LabelPositions.gisLabelPositionDownRight)
        Result = TextHelpers.DecodeBase64Unicode("MwA=");
      else if ((position & TGIS_LabelPositions.gisLabelPositionDownCenter) == 
    TGIS_LabelPositions.gisLabelPositionDownCenter)
        Result = TextHelpers.DecodeBase64Unicode("MwA=");
      else
        Result = TextHelpers.DecodeBase64Unicode("MAA=");
      return Result;
    }
    
    
    /// <summary>
    /// Writes a fixed code line, then the layer name from the context, as the value that follows
    /// it.
    /// </summary>
    private static void WriteHeaderText([System.Runtime.InteropServices.In] ref ExportContext context)
    {
      context.Writer.WriteWideString(TextHelpers.DecodeBase64Unicode("IAAgADgA"), 0).WriteLn();
      context.Writer.WriteWideString(context.LayerName, 0).WriteLn();
    }
    /// <summary>
    /// Writes a code line followed by a colour number. A colorIndex that is non-empty and differs
    /// from the default constant is written as given; otherwise the colour is looked up in the
    /// palette.
    /// </summary>
    private static void WriteColorIndex([System.Runtime.InteropServices.In] ref ExportContext context, [System.Runtime.InteropServices.In] Color color, [System.Runtime.InteropServices.In] string colorIndex)
    {
      
      int i;
      
      // ToWin32 packs the colour with the lowest byte first, and the loop below compares bytes 0,
      // 8 and 16 against palette columns 0, 1 and 2 in that order.
      TColor ln = (TColor)ColorTranslator.ToWin32(color);
      byte r1;
      byte b1;
      string Result;
      Result = TextHelpers.DecodeBase64Unicode("MAA=");
      context.Writer.WriteWideString(TextHelpers.DecodeBase64Unicode("IAA2ADIA"), 0).WriteLn();
      if (Elrevia.Delphi.Units.System.bdb(colorIndex, TextHelpers.DecodeBase64Unicode("MAA=")) != 0 && 
    Elrevia.Delphi.Units.System.bdb(colorIndex, "") != 0)
        Result = colorIndex;
      else
      {
        i = 0;
        // Linear search over palette entries 0 to 255. The first exact match writes its index; if
        // none matches, Result keeps the default set above.
        do
        {
          r1 = (byte)ln;
          b1 = (byte)((int)ln >> 8);
          byte g1 = (byte)((int)ln >> 16);
          if (LorlaRel.NDK.Units.GisLayerDXF.GIS_LAYER_DXF_pal[i, 0] == r1 
    && LorlaRel.NDK.Units.GisLayerDXF.GIS_LAYER_DXF_pal[i, 1] == b1 
    && LorlaRel.NDK.Units.GisLayerDXF.GIS_LAYER_DXF_pal[i, 2] == g1)
            {
              Result = System.Convert.ToString(i);
              break;
            }
          i++;
        }
        while (!(i == 256));
      }
      
      context.Writer.WriteWideString(Result, 0).WriteLn();
    }
    /// <summary>
    /// Writes one text entity as DXF group code and value pairs. With centroid set, the text comes
    /// from the field named in the label parameters and is placed at the shape centroid. Otherwise
    /// it comes from a fixed field and is placed at the shape's first point.
    /// </summary>
    private static void WriteTextEntity([System.Runtime.InteropServices.In] ref ExportContext context, [System.Runtime.InteropServices.In] 
    bool centroid  = 
    false )
    {
      
      TGIS_Point3D p3D;
      string s;
      context.Writer.WriteInteger(0, 0).WriteLn(); // id
      context.Writer.WriteWideString(TextHelpers.DecodeBase64Unicode("VABFAFgAVAA="), 0).WriteLn(); // type
      context.Writer.WriteInteger(1, 0).WriteLn(); // text
      if (centroid)
        // set to field label if avaiable
        context.Writer.WriteWideString(
    Elrevia.Vcl.VariantHelper.op_Implicit(context.Shape.GetField(
    context.Shape.Params.Labels.Field )), 0).WriteLn();
      else
        context.Writer.WriteWideString(
    Elrevia.Vcl.VariantHelper.op_Implicit(context.Shape.
    GetField(TextHelpers.DecodeBase64Unicode("RABYAEYAXwBMAEEAQgBFAEwA"))), 0).WriteLn();
      
      context.Writer.WriteInteger(40, 0).WriteLn(); // height
      s = 
    Elrevia.Vcl.VariantHelper.op_Implicit(context.Shape.GetField(TextHelpers.DecodeBase64Unicode("RABYAEYAXwBMAEEAQgBFAEwAXwBIAEUASQBHAEgAVAA=")));
      // A height field equal to the default constant or empty is replaced by a fixed fallback
      // height, so no empty height value is written.
      if (Elrevia.Delphi.Units.System.bdb(s, 
    TextHelpers.DecodeBase64Unicode("MAA=")) == 0 || 
    Elrevia.Delphi.Units.System.bdb(s, "") == 0)
        s = TextHelpers.DecodeBase64Unicode("MAAuADAANQA=");
      context.Writer.WriteWideString(s, 0).WriteLn(); // height
      
      context.Writer.WriteInteger(50, 0).WriteLn(); // angle
      s = Elrevia.Vcl.VariantHelper.op_Implicit(context.Shape.GetField(
    TextHelpers.DecodeBase64Unicode("RABYAEYAXwBMAEEAQgBFAEwAXwBBAE4ARwBMAEUA")));
      // An empty angle field is written as '0', so the group value line is never blank.
      if (Elrevia.Delphi.Units.System.bdb(s, "") != 0)
        context.Writer.WriteWideString(s, 0).WriteLn(); // angle
      else
        context.Writer.WriteWideChar('0', 0).WriteLn(); // angle
      
      context.Writer.WriteInteger(72, 0).WriteLn(); // horzAlign
      
      context.Writer.WriteWideString(LabelAttachmentCode(context.Shape.Params.Labels.Position), 0).WriteLn();
      context.Writer.WriteInteger(73, 0).WriteLn(); // vertAlign
      context.Writer.WriteWideString(LabelJustifyCode(context.Shape.Params.Labels.Position), 0).WriteLn();
      
      // The centroid is two-dimensional and converted to 3D here; the other branch takes point 0
      // of part 0, which carries Z directly.
      if (centroid)
      {
        p3D = LorlaRel.NDK.Units.GisDefs.GisPoint3DFrom2D(context.Shape.Centroid());
      }
      else
      {
        p3D = context.Shape.GetPoint3D(0, 0);
      }
      // Each coordinate is written as a code line followed by its value from DotFloatToStr, in X,
      // Y, Z order.
      context.Writer.WriteWideString(TextHelpers.DecodeBase64Unicode("IAAxADAA"), 0).WriteLn(); // x
      context.Writer.WriteWideString(LorlaRel.NDK.Units.GisDefs.DotFloatToStr(p3D.X), 0).WriteLn(); // x
      context.Writer.WriteWideString(TextHelpers.DecodeBase64Unicode("IAAyADAA"), 0).WriteLn(); // y
      context.Writer.WriteWideString(LorlaRel.NDK.Units.GisDefs.DotFloatToStr(p3D.Y), 0).WriteLn(); // y
      context.Writer.WriteWideString(TextHelpers.DecodeBase64Unicode("IAAzADAA"), 0).WriteLn(); // z
      context.Writer.WriteWideString(LorlaRel.NDK.Units.GisDefs.DotFloatToStr(p3D.Z), 0).WriteLn(); // z
    }
    /// <summary>
    /// Writes the shape's attributes as a dictionary block, only when the shape's layer has fields.
    /// The block is framed by start and end markers around three fixed entries set to 0, followed
    /// by one name=value line per field of layer.
    /// </summary>
    private static void WriteFieldDefinitions([System.Runtime.InteropServices.In] TGIS_LayerDXF layer, [System.Runtime.InteropServices.In] ref ExportContext context)
    {
      if (context.Shape.Layer.Fields.Count != 0)
      {
        // save as dictionary
        context.Writer.WriteWideString(TextHelpers.DecodeBase64Unicode("MQAwADAAMQA="), 0).WriteLn(); // dictionary name id
        context.Writer.WriteWideString(TextHelpers.DecodeBase64Unicode("QQBEAEUA"), 0).WriteLn(); // dictionary name
        context.Writer.WriteWideString(TextHelpers.DecodeBase64Unicode("MQAwADAAMgA="), 0).WriteLn(); // dictionary values start id
        context.Writer.WriteWideChar('{', 0).WriteLn(); // dictionary values start
        context.Writer.WriteWideString(TextHelpers.DecodeBase64Unicode("MQAwADEAMQA="), 0).WriteLn(); // DICTIONARY_ENTRY_CATEGORY id
        context.Writer.WriteWideString(LorlaRel.NDK.Units.GisDefs.DotFloatToStr(0), 0).WriteLn(); // DICTIONARY_ENTRY_CATEGORY (not used now)
        context.Writer.WriteWideString(TextHelpers.DecodeBase64Unicode("MQAwADIAMQA="), 0).WriteLn(); // DICTIONARY_ENTRY_COMMENT id
        context.Writer.WriteWideString(LorlaRel.NDK.Units.GisDefs.DotFloatToStr(0), 0).WriteLn(); // DICTIONARY_ENTRY_COMMENT (not used now)
        context.Writer.WriteWideString(TextHelpers.DecodeBase64Unicode("MQAwADMAMQA="), 0).WriteLn(); // DICTIONARY_ENTRY_CATEGORY id
        context.Writer.WriteWideString(LorlaRel.NDK.Units.GisDefs.DotFloatToStr(0), 0).WriteLn(); // DICTIONARY_ENTRY_CATEGORY (not used now)
        int i9;
        int i10;
        i9 = 0;
        // With 3 fields i10 becomes 2 and is then raised to 3, so the do-while visits i9 = 0, 1, 2
        // and stops when i9 equals 3. The check above skips the loop for a layer with no fields.
        i10 = layer.Fields.Count - 1;
        if (i10 >= i9)
        {
          i10++;
          do
          {
            string ofnm = layer.FieldInfo(i9).NewName;
            string ofn = layer.FieldInfo(i9).NewName;
            
            context.Writer.WriteWideString(TextHelpers.DecodeBase64Unicode("MQAwADAAMAA="), 0).WriteLn(); // dictionary attribute name id
            // Formats the field's NewName with the shape's value for that name, read through
            // GetField.
            context.Writer.WriteWideString(Elrevia.Vcl.Units.SysUtils.Format(TextHelpers.DecodeBase64Unicode("JQBzAD0AJQBzAA=="), 
              new object[] { ofn, context.Shape.GetField(ofnm) }), 0).WriteLn(); // dictionary attribute name
            i9++;
          } while (i9 != i10);
        }
        // The end markers are written even when the loop ran zero times, so the block is always
        // closed once opened.
        context.Writer.WriteWideString(TextHelpers.DecodeBase64Unicode("MQAwADAAMgA="), 0).WriteLn(); // dictionary values end id
        context.Writer.WriteWideChar('}', 0).WriteLn(); // dictionary values end
      }
    }
  }
}
