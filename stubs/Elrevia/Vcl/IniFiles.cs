// Stand-in for the Delphi VCL runtime: the IniFiles unit's TCustomIniFile, TMemIniFile and TIniFile,
// and the Registry unit's TRegIniFile (Elrevia.Vcl), written from the kernel's callers.
// An ini file is text: "[Section]" lines, then "Name=Value" lines; ';' starts a comment line.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Text;

namespace Elrevia.Vcl
{
  /// <summary>
  /// Sections of name/value pairs kept under a file name. The typed reads and writes go through
  /// ReadString/WriteString; a value that does not convert gives the caller's default.
  /// </summary>
  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.IniFiles")]
  public abstract class TCustomIniFile : Elrevia.Delphi.TObject
  {
    internal string FFileName;

    protected TCustomIniFile([In] string FileName) { FFileName = FileName; }

    static TCustomIniFile()
    {
      RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.IniFiles).TypeHandle);
    }

    public string FileName { get { return FFileName; } }

    public abstract string ReadString([In] string Section, [In] string Ident, [In] string Default);
    public abstract void WriteString([In] string Section, [In] string Ident, [In] string Value);
    public abstract void ReadSection([In] string Section, TStrings Strings);
    public abstract void ReadSections(TStrings Strings);
    public abstract void ReadSectionValues([In] string Section, TStrings Strings);
    public abstract void EraseSection([In] string Section);
    public abstract void DeleteKey([In] string Section, [In] string Ident);
    public abstract void UpdateFile();

    /// <summary>The sections whose names start with Section and a backslash, without that prefix.</summary>
    public virtual void ReadSections([In] string Section, TStrings Strings)
    {
      TStringList All = new TStringList();
      try
      {
        ReadSections(All);
        string Prefix = Section.Length > 0 && !Section.EndsWith("\\") ? Section + "\\" : Section;
        Strings.BeginUpdate();
        try
        {
          Strings.Clear();
          for (int I = 0; I < All.Count; I++)
            if (All[I].Length > Prefix.Length && All[I].StartsWith(Prefix, StringComparison.OrdinalIgnoreCase))
              Strings.Add(All[I].Substring(Prefix.Length));
        }
        finally { Strings.EndUpdate(); }
      }
      finally { All.Free(); }
    }

    public bool SectionExists([In] string Section)
    {
      TStringList S = new TStringList();
      try
      {
        ReadSection(Section, S);
        return S.Count > 0;
      }
      finally { S.Free(); }
    }

    public virtual bool ValueExists([In] string Section, [In] string Ident)
    {
      TStringList S = new TStringList();
      try
      {
        ReadSection(Section, S);
        return S.IndexOf(Ident) >= 0;
      }
      finally { S.Free(); }
    }

    public virtual int ReadInteger([In] string Section, [In] string Ident, int Default)
    {
      string S = ReadString(Section, Ident, "");
      if (S.StartsWith("0x", StringComparison.OrdinalIgnoreCase)) S = "$" + S.Substring(2);
      return Elrevia.Vcl.Units.SysUtils.StrToIntDef(S, Default);
    }

    public virtual void WriteInteger([In] string Section, [In] string Ident, int Value)
    {
      WriteString(Section, Ident, Value.ToString(CultureInfo.InvariantCulture));
    }

    public virtual bool ReadBool([In] string Section, [In] string Ident, bool Default)
    {
      return ReadInteger(Section, Ident, Default ? 1 : 0) != 0;
    }

    public virtual void WriteBool([In] string Section, [In] string Ident, bool Value)
    {
      WriteString(Section, Ident, Value ? "1" : "0");
    }

    public virtual double ReadFloat([In] string Section, [In] string Name, double Default)
    {
      double Result;
      return double.TryParse(ReadString(Section, Name, ""), NumberStyles.Float, CultureInfo.CurrentCulture, out Result)
        ? Result : Default;
    }

    public virtual void WriteFloat([In] string Section, [In] string Name, double Value)
    {
      WriteString(Section, Name, Value.ToString(CultureInfo.CurrentCulture));
    }

    public virtual Elrevia.Delphi.TDateTime ReadDate([In] string Section, [In] string Name, Elrevia.Delphi.TDateTime Default)
    {
      return ReadDateValue(Section, Name, Default);
    }

    public virtual Elrevia.Delphi.TDateTime ReadDateTime([In] string Section, [In] string Name, Elrevia.Delphi.TDateTime Default)
    {
      return ReadDateValue(Section, Name, Default);
    }

    public virtual Elrevia.Delphi.TDateTime ReadTime([In] string Section, [In] string Name, Elrevia.Delphi.TDateTime Default)
    {
      DateTime Result;
      return DateTime.TryParse(ReadString(Section, Name, ""), CultureInfo.CurrentCulture, DateTimeStyles.NoCurrentDateDefault, out Result)
        ? new Elrevia.Delphi.TDateTime(Result.TimeOfDay.TotalDays) : Default;
    }

    internal Elrevia.Delphi.TDateTime ReadDateValue(string Section, string Name, Elrevia.Delphi.TDateTime Default)
    {
      DateTime Result;
      return DateTime.TryParse(ReadString(Section, Name, ""), CultureInfo.CurrentCulture, DateTimeStyles.None, out Result)
        ? (Elrevia.Delphi.TDateTime)Result : Default;
    }

    public virtual void WriteDate([In] string Section, [In] string Name, Elrevia.Delphi.TDateTime Value)
    {
      WriteString(Section, Name, ((DateTime)Value).ToString("d", CultureInfo.CurrentCulture));
    }

    public virtual void WriteDateTime([In] string Section, [In] string Name, Elrevia.Delphi.TDateTime Value)
    {
      WriteString(Section, Name, ((DateTime)Value).ToString("G", CultureInfo.CurrentCulture));
    }

    public virtual void WriteTime([In] string Section, [In] string Name, Elrevia.Delphi.TDateTime Value)
    {
      WriteString(Section, Name, ((DateTime)Value).ToString("T", CultureInfo.CurrentCulture));
    }

    /// <summary>The value is hex text, two digits a byte; the bytes go into Value from its position.</summary>
    public virtual int ReadBinaryStream([In] string Section, [In] string Name, TStream Value)
    {
      string Text = ReadString(Section, Name, "");
      byte[] Buffer = new byte[Text.Length / 2];
      int Count = Elrevia.Vcl.Units.Classes.HexToBin(Text.ToCharArray(), 0, Buffer, 0, Buffer.Length);
      if (Count > 0) Value.Write(Buffer, 0, Count);
      return Count;
    }

    /// <summary>Writes Value's bytes from its position to its end as hex text.</summary>
    public virtual void WriteBinaryStream([In] string Section, [In] string Name, TStream Value)
    {
      int Size = (int)(Value.Size - Value.Position);
      byte[] Buffer = new byte[Size];
      if (Size > 0) Value.ReadBuffer(ref Buffer, Size);
      StringBuilder Text = new StringBuilder(Size * 2);
      foreach (byte B in Buffer) Text.Append(B.ToString("X2"));
      WriteString(Section, Name, Text.ToString());
    }

    [CLSCompliant(false)]
    [ComVisible(false)]
    public class ls : Elrevia.Delphi.ClassRef
    {
      public static TCustomIniFile.ls btl;
      public ls() { FInstanceTypeHandle = typeof(TCustomIniFile).TypeHandle; }
      static ls() { btl = new TCustomIniFile.ls(); }
    }
  }

  /// <summary>
  /// An ini file held in memory: read once when created, written back only by UpdateFile.
  /// Section and value names compare without case; the order of the file is kept.
  /// </summary>
  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.IniFiles")]
  public class TMemIniFile : TCustomIniFile
  {
    internal readonly List<KeyValuePair<string, TStringList>> FSections = new List<KeyValuePair<string, TStringList>>();
    internal Encoding FEncoding;

    public TMemIniFile([In] string FileName) : this(FileName, Encoding.Default) { }

    public TMemIniFile([In] string FileName, Encoding AEncoding) : base(FileName)
    {
      FEncoding = AEncoding;
      LoadValues();
    }

    public Encoding Encoding { get { return FEncoding; } set { FEncoding = value; } }

    internal void LoadValues()
    {
      Clear();
      if (string.IsNullOrEmpty(FileName) || !File.Exists(FileName)) return;
      TStringList Current = null;
      foreach (string Raw in File.ReadAllLines(FileName, FEncoding))
      {
        string Line = Raw.Trim();
        if (Line.Length == 0 || Line[0] == ';') continue;
        if (Line[0] == '[' && Line[Line.Length - 1] == ']')
          Current = AddSection(Line.Substring(1, Line.Length - 2).Trim());
        else if (Current != null)
        {
          int Eq = Line.IndexOf('=');
          Current.Add(Eq < 0 ? Line : Line.Substring(0, Eq).Trim() + "=" + Line.Substring(Eq + 1).Trim());
        }
      }
    }

    internal TStringList FindSection(string Section)
    {
      foreach (KeyValuePair<string, TStringList> S in FSections)
        if (string.Equals(S.Key, Section, StringComparison.OrdinalIgnoreCase)) return S.Value;
      return null;
    }

    internal TStringList AddSection(string Section)
    {
      TStringList Result = FindSection(Section);
      if (Result == null)
      {
        Result = new TStringList();
        FSections.Add(new KeyValuePair<string, TStringList>(Section, Result));
      }
      return Result;
    }

    internal static int IndexOfIdent(TStringList Values, string Ident)
    {
      for (int I = 0; I < Values.Count; I++)
        if (string.Equals(Values.get_Names(I), Ident, StringComparison.OrdinalIgnoreCase)) return I;
      return -1;
    }

    public void Clear()
    {
      foreach (KeyValuePair<string, TStringList> S in FSections) S.Value.Free();
      FSections.Clear();
    }

    public override string ReadString([In] string Section, [In] string Ident, [In] string Default)
    {
      TStringList Values = FindSection(Section);
      int I = Values == null ? -1 : IndexOfIdent(Values, Ident);
      return I < 0 ? Default : Values.get_ValueFromIndex(I);
    }

    public override void WriteString([In] string Section, [In] string Ident, [In] string Value)
    {
      TStringList Values = AddSection(Section);
      string Line = Ident + "=" + Value;
      int I = IndexOfIdent(Values, Ident);
      if (I < 0) Values.Add(Line); else Values[I] = Line;
    }

    public override void ReadSection([In] string Section, TStrings Strings)
    {
      Strings.BeginUpdate();
      try
      {
        Strings.Clear();
        TStringList Values = FindSection(Section);
        if (Values != null)
          for (int I = 0; I < Values.Count; I++) Strings.Add(Values.get_Names(I));
      }
      finally { Strings.EndUpdate(); }
    }

    public override void ReadSections(TStrings Strings)
    {
      Strings.BeginUpdate();
      try
      {
        Strings.Clear();
        foreach (KeyValuePair<string, TStringList> S in FSections) Strings.Add(S.Key);
      }
      finally { Strings.EndUpdate(); }
    }

    public override void ReadSectionValues([In] string Section, TStrings Strings)
    {
      Strings.BeginUpdate();
      try
      {
        Strings.Clear();
        TStringList Values = FindSection(Section);
        if (Values != null) Strings.AddStrings(Values);
      }
      finally { Strings.EndUpdate(); }
    }

    public override void EraseSection([In] string Section)
    {
      int I = FSections.FindIndex(S => string.Equals(S.Key, Section, StringComparison.OrdinalIgnoreCase));
      if (I < 0) return;
      FSections[I].Value.Free();
      FSections.RemoveAt(I);
    }

    public override void DeleteKey([In] string Section, [In] string Ident)
    {
      TStringList Values = FindSection(Section);
      int I = Values == null ? -1 : IndexOfIdent(Values, Ident);
      if (I >= 0) Values.Delete(I);
    }

    public override void UpdateFile()
    {
      StringBuilder Text = new StringBuilder();
      foreach (KeyValuePair<string, TStringList> S in FSections)
      {
        Text.Append('[').Append(S.Key).Append(']').AppendLine();
        for (int I = 0; I < S.Value.Count; I++) Text.AppendLine(S.Value[I]);
        Text.AppendLine();
      }
      File.WriteAllText(FileName, Text.ToString(), FEncoding);
    }

    public override void Dispose()
    {
      Clear();
    }
  }

  /// <summary>An ini file on disk: each read sees the file as it is, each change is written at once.</summary>
  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.IniFiles")]
  public class TIniFile : TCustomIniFile
  {
    public TIniFile([In] string FileName) : base(FileName) { }

    /// <summary>
    /// Each read or change loads the whole file through a new TMemIniFile. Delphi's TIniFile
    /// instead calls the Windows profile API, which looks in the Windows directory for a file name
    /// given without a path. Here, a name without a path is taken relative to the current
    /// directory.
    /// </summary>
    internal TMemIniFile Load() { return new TMemIniFile(FileName); }

    internal void Change(Action<TMemIniFile> Edit)
    {
      TMemIniFile Ini = Load();
      try
      {
        Edit(Ini);
        Ini.UpdateFile();
      }
      finally { Ini.Free(); }
    }

    internal T Read<T>(Func<TMemIniFile, T> Get)
    {
      TMemIniFile Ini = Load();
      try { return Get(Ini); }
      finally { Ini.Free(); }
    }

    public override string ReadString([In] string Section, [In] string Ident, [In] string Default)
    {
      // Quotation marks around a value stay in the result here. The Windows profile call behind
      // Delphi's TIniFile drops them, so the line Name="a b" reads as "a b" here, quotes included,
      // but as a b there.
      return Read(Ini => Ini.ReadString(Section, Ident, Default));
    }

    public override void WriteString([In] string Section, [In] string Ident, [In] string Value)
    {
      Change(Ini => Ini.WriteString(Section, Ident, Value));
    }

    public override void ReadSection([In] string Section, TStrings Strings)
    {
      Read(Ini => { Ini.ReadSection(Section, Strings); return 0; });
    }

    public override void ReadSections(TStrings Strings)
    {
      Read(Ini => { Ini.ReadSections(Strings); return 0; });
    }

    public override void ReadSectionValues([In] string Section, TStrings Strings)
    {
      Read(Ini => { Ini.ReadSectionValues(Section, Strings); return 0; });
    }

    public override void EraseSection([In] string Section)
    {
      Change(Ini => Ini.EraseSection(Section));
    }

    public override void DeleteKey([In] string Section, [In] string Ident)
    {
      Change(Ini => Ini.DeleteKey(Section, Ident));
    }

    /// <summary>Every change is already on disk.</summary>
    public override void UpdateFile() { }
  }

  /// <summary>
  /// The registry read as an ini file: the key named by FileName is opened (created if needed),
  /// each section is a subkey of it and each ident a value in that subkey.
  /// </summary>
  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Registry")]
  public class TRegIniFile : TRegistry
  {
    internal string FFileName;

    public TRegIniFile([In] string FileName) : this(FileName, 983103u) { }

    public TRegIniFile([In] string FileName, uint AAccess) : base(AAccess)
    {
      FFileName = FileName;
      OpenKey(FileName, true);
    }

    public string FileName { get { return FFileName; } }

    /// <summary>Runs Action with the section's key as the current key; false when the section cannot be opened.</summary>
    internal bool InSection(string Section, bool Create, Action Action)
    {
      if (Create && Section.Length > 0) CreateKey(Section);
      IntPtr SectionKey = Section.Length > 0 ? GetKey(Section) : IntPtr.Zero;
      if (Section.Length > 0 && !THandleHelper.op_Inequality(SectionKey, 0L)) return false;
      try
      {
        IntPtr OldKey = CurrentKey;
        if (Section.Length > 0) SetCurrentKey(SectionKey);
        try { Action(); }
        finally { SetCurrentKey(OldKey); }
      }
      finally
      {
        if (Section.Length > 0) GraphicsNative.Api.ZDsbIAAH3(SectionKey);
      }
      return true;
    }

    public string ReadString([In] string Section, [In] string Ident, [In] string Default)
    {
      string Result = Default;
      InSection(Section, false, () => { if (ValueExists(Ident)) Result = ReadString(Ident); });
      return Result;
    }

    public void WriteString([In] string Section, [In] string Ident, [In] string Value)
    {
      InSection(Section, true, () => WriteString(Ident, Value));
    }

    /// <summary>The value names of the section.</summary>
    public void ReadSection([In] string Section, TStrings Strings)
    {
      Strings.Clear();
      InSection(Section, false, () => GetValueNames(Strings));
    }

    /// <summary>The subkeys of the opened key.</summary>
    public void ReadSections(TStrings Strings)
    {
      GetKeyNames(Strings);
    }

    /// <summary>Name=Value lines for the section's values.</summary>
    public void ReadSectionValues([In] string Section, TStrings Strings)
    {
      TStringList Names = new TStringList();
      try
      {
        Strings.BeginUpdate();
        try
        {
          Strings.Clear();
          InSection(Section, false, () =>
          {
            GetValueNames(Names);
            for (int I = 0; I < Names.Count; I++) Strings.Add(Names[I] + "=" + ReadString(Names[I]));
          });
        }
        finally { Strings.EndUpdate(); }
      }
      finally { Names.Free(); }
    }

    public void EraseSection([In] string Section)
    {
      DeleteKey(Section);
    }

    public void DeleteKey([In] string Section, [In] string Ident)
    {
      InSection(Section, false, () => DeleteValue(Ident));
    }
  }
}
