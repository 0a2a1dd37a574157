#pragma warning disable 1591
// The SDTS reader's field value reader, written from its callers in TGIS_FileSDTS: it reads the next
// group of subfield values of an ISO 8211 data record field (TGIS_FileSDTS_ISO8211) into the Value
// of each field definition and moves the entry past them.
namespace LorlaRel.NDK
{
  public partial class TGIS_FileSDTS
  {
    /// <summary>
    ///   Reads one value for each of _fields from the field data of _entry at its Offset and moves
    ///   Offset (and Length) past them. Fixed widths come from the format (bits for binary),
    ///   others end at a unit or field terminator. _index is the element the values belong to.
    /// </summary>
    internal void ExtractFieldValues(ref TGIS_FileSDTS_DirEntry _entry, TGIS_FileSDTS_DDAField[] _fields, [System.Runtime.InteropServices.In] int _index)
    {
      int count = _fields != null ? _fields.Length : 0;
      int end = _entry.Data != null ? System.Math.Min(_entry.Offset + _entry.Length, _entry.Data.Length) : 0;
      int pos = _entry.Offset;
      for (int i = 0; i < count; i++)
      {
        if (_entry.Data == null || pos >= end)
        {
          _fields[i].Value = "";
          continue;
        }
        byte type = (byte)_fields[i].DataType;
        bool binary = type == (byte)'B' || type == (byte)'H' || type == (byte)'V';
        int width = binary ? _fields[i].Length / 8 : _fields[i].Length;
        int start = pos;
        int stop;
        if (width > 0)
        {
          stop = System.Math.Min(pos + width, end);
          pos = stop;
        }
        else
        {
          while (pos < end && _entry.Data[pos] != TGIS_FileSDTS_ISO8211.UNIT_TERMINATOR && _entry.Data[pos] != TGIS_FileSDTS_ISO8211.FIELD_TERMINATOR)
            pos++;
          stop = pos;
          if (pos < end)
            pos++;
        }
        if ((type == (byte)'H' || type == (byte)'V') && stop - start == 4)
        {
          // binary coordinate: 32-bit signed, most significant byte first
          int v = (_entry.Data[start] << 24) | (_entry.Data[start + 1] << 16) | (_entry.Data[start + 2] << 8) | _entry.Data[start + 3];
          _fields[i].Value = v.ToString(System.Globalization.CultureInfo.InvariantCulture);
        }
        else
        {
          // one character for each byte, binary values included
          char[] text = new char[stop - start];
          for (int k = 0; k < text.Length; k++)
            text[k] = (char)_entry.Data[start + k];
          _fields[i].Value = new string(text);
        }
      }
      _entry.Length -= pos - _entry.Offset;
      _entry.Offset = pos;
    }
  }
}
