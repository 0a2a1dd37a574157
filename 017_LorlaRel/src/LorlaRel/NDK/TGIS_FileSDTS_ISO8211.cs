#pragma warning disable 1591
// ISO/IEC 8211 reader under the SDTS reader (TGIS_FileSDTS), written from the reader's code that
// calls it: the data descriptive record gives the field definitions (DDA), and each data record
// gives its directory entries, whose values TGIS_FileSDTS.ExtractFieldValues reads field by field.
using System;
using System.IO;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using Elrevia.Delphi;

namespace LorlaRel.NDK
{
  /// <summary>ISO 8211 module file: its descriptive record and its data records, one at a time.</summary>
  [TUnitName("LorlaRel.NDK.GisFileSDTS")]
  public class TGIS_FileSDTS_ISO8211 : IDisposable
  {
    // unit and field terminators
    internal const byte UNIT_TERMINATOR = 31;
    internal const byte FIELD_TERMINATOR = 30;

    private FileStream FStream;
    private TGIS_FileSDTS_DDRLeader FLeader;
    private TGIS_FileSDTS_DDAEntry[] FDDA;
    private int FDREntries;

    static TGIS_FileSDTS_ISO8211()
    {
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisFileSDTS).TypeHandle);
    }

    /// <summary>Opens the module file and reads its data descriptive record.</summary>
    public TGIS_FileSDTS_ISO8211([In] string _path)
    {
      FStream = new FileStream(_path, FileMode.Open, FileAccess.Read, FileShare.Read);
      readDDR();
    }

    /// <summary>Field definitions of the module, the record identifier field (0001) left out.</summary>
    public TGIS_FileSDTS_DDAEntry[] DDA
    {
      get { return FDDA; }
    }

    /// <summary>Directory entries of a data record: the record identifier and each defined field.</summary>
    public int DREntries
    {
      get { return FDREntries; }
    }

    public TGIS_FileSDTS_DDRLeader Leader
    {
      get { return FLeader; }
    }

    // Reads one record (leader, directory, field area); null at the end of the file.
    private byte[] readRecord(out TGIS_FileSDTS_DDRLeader _leader, out List<TGIS_FileSDTS_DirEntry> _dir)
    {
      _leader = default(TGIS_FileSDTS_DDRLeader);
      _dir = null;
      byte[] head = new byte[24];
      int got = readFully(head, 0, 24);
      if (got == 0)
        return null;
      if (got < 24)
        throw new EndOfStreamException();
      _leader.__Initialize__();
      _leader.RecordLength = asNumber(head, 0, 5);
      _leader.Interchange = head[5];
      _leader.LeaderID = head[6];
      _leader.CodeExtension = head[7];
      _leader.FieldControl = asNumber(head, 10, 2);
      _leader.DataAddress = asNumber(head, 12, 5);
      Array.Copy(head, 17, _leader.CharacterSet, 0, 3);
      _leader.DirMap.Len = head[20] - 48;
      _leader.DirMap.Pos = head[21] - 48;
      _leader.DirMap.Tag = head[23] - 48;
      if (_leader.RecordLength < 24 || _leader.DataAddress < 24 || _leader.DataAddress > _leader.RecordLength)
        throw new InvalidDataException();

      // one spare byte past the record: the reader's element count looks one byte beyond a field
      byte[] rec = new byte[_leader.RecordLength + 1];
      Array.Copy(head, rec, 24);
      if (readFully(rec, 24, _leader.RecordLength - 24) < _leader.RecordLength - 24)
        throw new EndOfStreamException();

      _dir = new List<TGIS_FileSDTS_DirEntry>();
      int entry = _leader.DirMap.Tag + _leader.DirMap.Len + _leader.DirMap.Pos;
      int pos = 24;
      while (entry > 0 && pos + entry <= _leader.DataAddress && rec[pos] != FIELD_TERMINATOR)
      {
        TGIS_FileSDTS_DirEntry e = default(TGIS_FileSDTS_DirEntry);
        e.Tag = Elrevia.Delphi.Units.System.bej(rec, pos, _leader.DirMap.Tag);
        e.Length = asNumber(rec, pos + _leader.DirMap.Tag, _leader.DirMap.Len);
        e.Offset = _leader.DataAddress + asNumber(rec, pos + _leader.DirMap.Tag + _leader.DirMap.Len, _leader.DirMap.Pos);
        e.Data = rec;
        if (e.Offset + e.Length > _leader.RecordLength)
          throw new InvalidDataException();
        _dir.Add(e);
        pos += entry;
      }
      return rec;
    }

    private int readFully(byte[] _buf, int _start, int _count)
    {
      int total = 0;
      while (total < _count)
      {
        int n = FStream.Read(_buf, _start + total, _count - total);
        if (n <= 0)
          break;
        total += n;
      }
      return total;
    }

    private static int asNumber(byte[] _buf, int _start, int _count)
    {
      int r = 0;
      for (int i = _start; i < _start + _count; i++)
      {
        if (_buf[i] >= 48 && _buf[i] <= 57)
          r = r * 10 + (_buf[i] - 48);
        else if (_buf[i] != 32)
          throw new InvalidDataException();
      }
      return r;
    }

    // The data descriptive record: each field's controls, name, subfield labels and formats.
    private void readDDR()
    {
      List<TGIS_FileSDTS_DirEntry> dir;
      byte[] rec = readRecord(out FLeader, out dir);
      if (rec == null || FLeader.LeaderID != (byte)'L')
        throw new InvalidDataException();
      var list = new List<TGIS_FileSDTS_DDAEntry>();
      int ctl = FLeader.FieldControl;
      foreach (TGIS_FileSDTS_DirEntry e in dir)
      {
        if (e.Tag == "0000" || e.Tag == "0001")
          continue;
        int end = e.Offset + e.Length;
        if (end > e.Offset && rec[end - 1] == FIELD_TERMINATOR)
          end--;
        int p = e.Offset;
        TGIS_FileSDTS_DDAEntry d = default(TGIS_FileSDTS_DDAEntry);
        d.Tag = e.Tag;
        d.FieldControl = Elrevia.Delphi.Units.System.bej(rec, p, Math.Min(ctl, end - p));
        p += ctl;
        d.Name = nextUnit(rec, ref p, end);
        string labels = Elrevia.Delphi.Units.System.bef(nextUnit(rec, ref p, end));
        string formats = Elrevia.Delphi.Units.System.bef(nextUnit(rec, ref p, end));
        d.Fields = makeFields(labels, formats);
        list.Add(d);
      }
      FDDA = list.ToArray();
      FDREntries = FDDA.Length + 1;
    }

    private static byte[] nextUnit(byte[] _rec, ref int _pos, int _end)
    {
      int start = _pos;
      while (_pos < _end && _rec[_pos] != UNIT_TERMINATOR && _rec[_pos] != FIELD_TERMINATOR)
        _pos++;
      byte[] r = new byte[Math.Max(0, _pos - start)];
      Array.Copy(_rec, start, r, 0, r.Length);
      if (_pos < _end)
        _pos++;
      return r;
    }

    // Subfield labels ("MODN!RCID", "*X!Y") joined with the format controls ("(A(4),I(6))", "(2B(32))");
    // formats shorter than the labels are applied again from their start.
    private static TGIS_FileSDTS_DDAField[] makeFields(string _labels, string _formats)
    {
      string lab = _labels.Trim();
      if (lab.StartsWith("*"))
        lab = lab.Substring(1);
      string[] names = lab.Length == 0 ? new string[] { "" } : lab.Split('!');
      var fmt = new List<KeyValuePair<char, int>>();
      string f = _formats.Trim();
      if (f.StartsWith("(") && f.EndsWith(")"))
        f = f.Substring(1, f.Length - 2);
      int pos = 0;
      expandFormats(f, ref pos, fmt);
      var r = new TGIS_FileSDTS_DDAField[names.Length];
      for (int i = 0; i < names.Length; i++)
      {
        r[i].Name = Elrevia.Delphi.Units.System.AnsiEncoding.GetBytes(names[i]);
        r[i].Format = "";
        r[i].Value = "";
        if (fmt.Count > 0)
        {
          KeyValuePair<char, int> k = fmt[i % fmt.Count];
          r[i].DataType = (AnsiChar)(byte)k.Key;
          r[i].Length = k.Value;
        }
        else
          r[i].DataType = (AnsiChar)(byte)'A';
      }
      return r;
    }

    private static void expandFormats(string _f, ref int _pos, List<KeyValuePair<char, int>> _out)
    {
      while (_pos < _f.Length)
      {
        char c = _f[_pos];
        if (c == ')')
        {
          _pos++;
          return;
        }
        if (c == ',' || c == ' ')
        {
          _pos++;
          continue;
        }
        int repeat = 0;
        while (_pos < _f.Length && char.IsDigit(_f[_pos]))
          repeat = repeat * 10 + (_f[_pos++] - '0');
        if (repeat == 0)
          repeat = 1;
        if (_pos >= _f.Length)
          return;
        if (_f[_pos] == '(')
        {
          _pos++;
          var group = new List<KeyValuePair<char, int>>();
          expandFormats(_f, ref _pos, group);
          for (int i = 0; i < repeat; i++)
            _out.AddRange(group);
          continue;
        }
        char type = _f[_pos++];
        int width = 0;
        if (type == 'b')
        {
          // bXY: binary of Y bytes
          if (_pos + 1 < _f.Length && char.IsDigit(_f[_pos + 1]))
            width = (_f[_pos + 1] - '0') * 8;
          _pos += 2;
          type = 'B';
        }
        else if (_pos < _f.Length && _f[_pos] == '(')
        {
          _pos++;
          while (_pos < _f.Length && _f[_pos] != ')')
          {
            if (char.IsDigit(_f[_pos]))
              width = width * 10 + (_f[_pos] - '0');
            _pos++;
          }
          _pos++;
        }
        for (int i = 0; i < repeat; i++)
          _out.Add(new KeyValuePair<char, int>(type, width));
      }
    }

    /// <summary>
    ///   Reads the next data record into _entries, one entry for each field of its directory (the
    ///   record identifier first); entries past them are emptied. False at the end of the file.
    /// </summary>
    public bool ReadNextRecord(ref TGIS_FileSDTS_DirEntry[] _entries)
    {
      TGIS_FileSDTS_DDRLeader leader;
      List<TGIS_FileSDTS_DirEntry> dir;
      if (readRecord(out leader, out dir) == null)
        return false;
      int n = Math.Max(dir.Count, _entries != null ? _entries.Length : 0);
      if (_entries == null || _entries.Length < n)
        Array.Resize(ref _entries, n);
      for (int i = 0; i < n; i++)
      {
        if (i < dir.Count)
          _entries[i] = dir[i];
        else
        {
          _entries[i] = default(TGIS_FileSDTS_DirEntry);
          _entries[i].Tag = "";
        }
      }
      return true;
    }

    public void Free()
    {
      Dispose();
    }

    public virtual void Dispose()
    {
      if (FStream != null)
      {
        FStream.Dispose();
        FStream = null;
      }
    }
  }
}
