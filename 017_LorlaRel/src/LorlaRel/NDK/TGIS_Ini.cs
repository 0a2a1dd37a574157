using System;
using System.Text;
using System.Runtime.InteropServices;
using Elrevia.Delphi;
using LorlaRel.NDK.Units;
using Elrevia.Vcl;
using System.Drawing;
using GdiInterop;

namespace LorlaRel.NDK
{
    /// <summary>
    /// <para>
    /// Configuration ini object. Allow to store the project parameters in
    /// the ini file. It may be used to read/save project parameters. This
    /// is a convenience wrapper for ini stream handling functions.
    /// </para>
    /// </summary>
    [TUnitName("LorlaRel.NDK.GisIni")]
    public class TGIS_Ini : IDisposable
    {
        #region Private fields

        internal TGIS_IniFile iniFile;
        internal string sectionName;
        internal bool dirty;
        internal bool useRelativePath;
        internal int sysCodePage;
        internal int gisCodePage;
        internal string iniPath;
        internal int sectionCount;
        internal int sectionIndex;
        internal int layerNo;
        internal Encoding sysEncoding;
        internal Encoding gisEncoding;
        #endregion //Private fields

        #region Protected fields
                 
        /// <summary>
        /// True if Dispose was called before.
        /// </summary>
        protected internal bool Disposed_ = false;

        #endregion //Protected fields

        #region .ctor
             
        /// <summary>
        /// Constructor of the class instance.
        /// This is a convenience wrapper for ini stream handling functions.
        /// </summary>
        /// <param name="_layer">
        /// TGIS_Layer for which ini is being created
        /// </param>
        /// <param name="_path">
        /// path to the ini file
        /// </param>
        public TGIS_Ini([In] Object _layer, [In] String _path) : base() 
        {
            useRelativePath = true;
            iniFile = new TGIS_IniFile(
                                GisDefs.GetPathAbsolute("", _path)
                              )
                        ;
            iniPath = "";
            iniPath = GisDefs.GetPathAbsolute("", _path);
            sectionCount = 0;
            sectionName = "";

            SysCodePage = GisDefs.GisSystemCodePage();
            GisCodePage = GisDefs.GisSystemCodePage();

            SetLayer(_layer);
        }

        static TGIS_Ini()
        {
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
                typeof(GisIni).TypeHandle);
        }

        #endregion //.ctor

        #region Private methods

        internal void SetSysCodePage([In] int _value)
        {
            if (_value != SysCodePage)
            {
                try
                {
                    var encoding = Encoding.GetEncoding(_value);
                    sysCodePage = _value;
                    if (sysEncoding != null)
                    {
                        var obj = (Object)(sysEncoding);
                        GisDefs.FreeObject(ref obj);
                        sysEncoding = obj as Encoding;
                    }
                    sysEncoding = encoding;
                }
                catch (Exception)
                {
                }
            }
        }
        internal void SetGisCodePage([In] int _value)
        {
            if (_value != GisCodePage)
            {
                try
                {
                    var encoding = Encoding.GetEncoding(_value);
                    gisCodePage = _value;
                    if (gisEncoding != null)
                    {
                        var obj = (Object)(gisEncoding);
                        GisDefs.FreeObject(ref obj);
                        gisEncoding = obj as Encoding;
                    }
                    gisEncoding = encoding;
                }
                catch (Exception)
                {
                }
            }
        }
        internal int FindSectionIndex([In] Object _layer)
        {
            int idx;
            TGIS_IniFile ini;
            int result = 0;
            String name, layerName = default(String);
            if (_layer != null)
            {
                result = 2147483647;
                if (_layer != null)
                {
                    layerName = (_layer as TGIS_LayerAbstract).Name;
                }
                ini = iniFile;
                idx = 1;
                do
                {
                    name = ini.ReadString(
                        TextHelpers.DecodeBase64Unicode("VABhAHQAdQBrAEcASQBTACAATABhAHkAZQByAA==") + Convert.ToString(idx),
                        TextHelpers.DecodeBase64Unicode("TgBhAG0AZQA="), "");
                    if (string.IsNullOrEmpty(name))
                    {
                        name = GisDefs.GetFileNameNoExt(
                            ini.ReadString(
                                TextHelpers.DecodeBase64Unicode("VABhAHQAdQBrAEcASQBTACAATABhAHkAZQByAA==") + Convert.ToString(idx),
                                TextHelpers.DecodeBase64Unicode("UABhAHQAaAA="), ""));
                    }
                    if (string.IsNullOrEmpty(name))
                    {
                        break;
                    }
                    if (name == layerName)
                    {
                        result = idx;
                        break;
                    }
                    idx++;
                }
                while (!(idx == 1000000));
            }
            return result;
        }
        internal virtual String getSectionName([In] int _layer_no, [In] int _section)
        {
            String result;
            if (_layer_no > 999999)
            {
                result = "";
            }
            else
            {
                result = TextHelpers.DecodeBase64Unicode("VABhAHQAdQBrAEcASQBTACAATABhAHkAZQByAA==");
                if (_layer_no > 0)
                {
                    result += Convert.ToString(_layer_no);
                }
                if (_section > 0)
                {
                    result = result + TextHelpers.DecodeBase64Unicode("IAA=") + Convert.ToString(_section);
                }
            }
            return result;
        }
        internal String MakeRelativePath([In] String _path)
        {
            String result;
            if (useRelativePath)
            {
                result = GisDefs.GetPathRelative(GisDefs.GetFilePath(iniPath), _path);
            }
            else
            {
                result = _path;
            }
            return result;
        }
        internal String ResolvePath([In] String _path)
        {
            int pos;
            String result;
            try
            {
                if (string.IsNullOrEmpty(_path))
                {
                    result = _path;
                    return result;
                }
                result = GisDefs.GetPathAbsolute(GisDefs.GetFilePath(iniPath), _path);
                String path = result;
                pos = Elrevia.Delphi.Units.System.Pos(TextHelpers.DecodeBase64Unicode("PwA="), result);
                if (pos > 0)
                {
                    path = result.Substring(0, pos - 1);
                }
                else
                {
                    path = result;
                }
                if (!System.IO.File.Exists(path) && !System.IO.Directory.Exists(path))
                {
                    result = _path;
                }
            }
            catch (Exception)
            {
                result = _path;
            }
            return result;
        }
        internal void CountSections([In] bool _layer)
        {
            int idx;
            TStringList list;
            sectionCount = 0;
            if (iniFile != null)
            {
                if (!_layer)
                {
                    sectionCount++;
                }
                else
                {
                    list = new TStringList();
                    try
                    {
                        idx = 0;
                        do
                        {
                            String name = getSectionName(layerNo, idx);
                            if (iniFile.TestSection(name))
                            {
                                sectionCount++;
                            }
                            else
                            {
                                break;
                            }
                            if (this is TGIS_IniProject && layerNo == 0)
                            {
                                break;
                            }
                            idx++;
                        }
                        while (!(idx == 1000000));
                    }
                    finally
                    {
                        list.Free();
                    }
                }
            }
        }
        internal String ReadRawString([In] String _name)
        {
            String result;
            if (!string.IsNullOrEmpty(Section))
            {
                result = iniFile.ReadString(Section, _name, "");
            }
            else
            {
                result = "";
            }
            return result;
        }
        internal void WriteRawString([In] String _name, [In] String _value)
        {
            if (!string.IsNullOrEmpty(Section))
            {
                iniFile.WriteString(Section, _name, GisParams.ConstructParamString(_value));
                dirty = true;
            }
        }
        #endregion Private methods

        #region Interface

        #region public methods

        /// <summary>
        /// Release object memory.
        /// </summary>
        public virtual void Dispose()
        {
            if (!Disposed_)
            {
                var _obj = (Object)(iniFile);
                GisDefs.FreeObject(ref _obj);
                iniFile = _obj as TGIS_IniFile;
                Disposed_ = true;
            }
        }
        /// <summary>
        /// <para>
        /// Synchronize IniObj with associated file.
        /// </para>
        /// </summary>
        /// <remarks>
        /// IniObj is only an object in memory. In order to store Ini file on the
        /// disk it is necessary to call Save method.
        /// </remarks>
        public void Reread()
        {
            String fileName;
            if (iniFile != null)
            {
                fileName = iniFile.FileName;
                iniFile.Free();
                iniFile = new TGIS_IniFile(fileName);
            }
        }
        /// <summary>
        /// <para>
        /// Save modified IniObj to associated file.
        /// </para>
        /// </summary>
        public void Save()
        {
            String fileName;
            if (dirty)
            {
                fileName = iniFile.FileName;
                if (!string.IsNullOrEmpty(fileName))
                {
                    GdiNative.DeleteFile(GisDefs.GetBackupName(fileName));
                    if (System.IO.File.Exists(fileName))
                    {
                        GdiNative.CopyFile(fileName, GisDefs.GetBackupName(fileName), ((LongBool)(-1)));
                    }
                    iniFile.UpdateFile();
                    dirty = false;
                }
            }
        }
        /// <summary>
        /// <para>
        /// Change TGIS_Layer source for ini section. If _layer number is changed
        /// also first section (0) is getting active.
        /// </para>
        /// </summary>
        /// <param name="_layer">
        /// layer from GIS_Layer (change associated project section name).
        /// If _layer is nil than TGIS_Project will be used instead
        /// </param>
        public void SetLayer([In] Object _layer)
        {
            bool isBase = TObjectHelper.ClassNameIs(ClassType(), ClassName(TGIS_Ini.IniFactory.Instance));
            if (isBase)
            {
                layerNo = FindSectionIndex(null);
                CountSections(true);
            }
            else
            {
                layerNo = FindSectionIndex(_layer);
                CountSections(_layer != null);
            }
            SetSection(0);
        }
        /// <summary>
        /// <para>
        /// Change current section.
        /// </para>
        /// </summary>
        /// <param name="_index">
        /// index of section (0 - root layer section)
        /// </param>
        /// <returns>
        /// True if section exists.
        /// </returns>
        public bool SetSection([In] int _index)
        {
            bool result = false;
            sectionIndex = _index;
            sectionName = getSectionName(layerNo, _index);
            if (_index < sectionCount)
            {
                result = true;
            }
            return result;
        }
        /// <summary>
        /// Erase all sections.
        /// </summary>
        public void ClearSections()
        {
            int idx;
            TStringList list;
            String name;
            list = new TStringList();
            try
            {
                idx = 1;
                do
                {
                    name = getSectionName(layerNo, idx);
                    iniFile.ReadSection(name, list);
                    if (list.Count == 0)
                    {
                        break;
                    }
                    iniFile.EraseSection(name);
                    dirty = true;
                    idx++;
                }
                while (!(idx == 1000000));
            }
            finally
            {
                list.Free();
            }
        }
        /// <summary>
        /// <para>
        /// Read TGIS_LabelAlignment value, return the default
        /// value if Section or _name doesn't exist.
        /// </para>
        /// </summary>
        /// <param name="_name">
        /// parameter name
        /// </param>
        /// <param name="_default">
        /// default if not exists
        /// </param>
        /// <returns>
        /// Value from .IniObj. 
        /// </returns>
        public TGIS_LabelAlignment ReadAlignment(
             [In] String _name, [In] TGIS_LabelAlignment _default
        )
        {
            TGIS_LabelAlignment result = GisParams.ParamAlignment(
                                        ReadRawString(_name),
                                        _default
                                    );
            return result;
        }
        /// <summary>
        /// <para>
        /// Write TGIS_LabelAlignment value to the targeted value.
        /// </para>
        /// </summary>
        /// <param name="_name">
        /// parameter name
        /// </param>
        /// <param name="_value">
        /// value toset (default cannot be Undefined)
        /// </param>
        public void WriteAlignment(
             [In] String _name, [In] TGIS_LabelAlignment _value
        )
        {
            WriteRawString(_name, GisParams.ConstructParamAlignment(_value));
        }
        /// <summary>
        /// <para>
        /// Read TGIS_Bitmap value, return the default
        /// value if Section or _name doesn't exist.
        /// </para>
        /// </summary>
        /// <param name="_name">
        /// parameter name
        /// </param>
        /// <param name="_default">
        /// default if not exists
        /// </param>
        /// <returns>
        /// Value from .IniObj. 
        /// </returns>
        public TGIS_Bitmap ReadBitmap([In] String _name, [In] TGIS_Bitmap _default)
        {
            TGIS_Bitmap result = GisParams.ParamBitmap(
                                ResolvePath(ReadRawString(_name)),
                                _default);
            return result;
        }
        /// <summary>
        /// <para>
        /// Write TGIS_Bitmap value to the targeted value.
        /// </para>
        /// </summary>
        /// <param name="_name">
        /// parameter name
        /// </param>
        /// <param name="_value">
        /// value toset (default cannot be Undefined)
        /// </param>
        public void WriteBitmap([In] String _name, [In] TGIS_Bitmap _value)
        {
            if ((_value != null) && (_value != null))
            {
                WriteRawString(_name, MakeRelativePath(_value.Path));
            }
            else
            {
                WriteRawString(_name, "");
            }
        }
        /// <summary>
        /// <para>
        /// Read Boolean value, return the default
        /// value if Section or _name doesn't exist.
        /// </para>
        /// </summary>
        /// <param name="_name">
        /// parameter name
        /// </param>
        /// <param name="_default">
        /// default if not exists
        /// </param>
        /// <returns>
        /// Value from .IniObj. 
        /// </returns>
        public bool ReadBoolean([In] String _name, [In] bool _default)
        {
            bool result = GisParams.ParamBoolean(ReadRawString(_name), _default);
            return result;
        }
        /// <summary>
        /// <para>
        /// Write Boolean value to the targeted value.
        /// </para>
        /// </summary>
        /// <param name="_name">
        /// parameter name
        /// </param>
        /// <param name="_value">
        /// value to set
        /// </param>
        public void WriteBoolean([In] String _name, [In] bool _value)
        {
            WriteRawString(_name, GisParams.ConstructParamBoolean(_value));
        }
  
        /// <summary>
        /// <para>
        /// Read TGIS_Color value, return the default
        /// value if Section or _name doesn't exist.
        /// </para>
        /// Color as Aarrggbb = A (opacity): 00-ff, r: 00-ff, g: 00-ff, b: 00-ff
        /// </summary>
        /// <param name="_name">
        /// parameter name
        /// </param>
        /// <param name="_default">
        /// default if not exists
        /// </param>
        /// <returns>
        /// Value from .IniObj. 
        /// </returns>
        public Color ReadColor([In] String _name, [In] Color _default)
        {
            Color result = GisDefs.ConvertColor(
                          GisParams.ParamColor(
                              ReadRawString(_name),
                              GisDefs.ConvertColor(_default)
                          )
                      );
            return result;
        }
        /// <summary>
        /// <para>
        /// Write TGIS_Color value to the targeted value.
        /// </para>
        /// </summary>
        /// <param name="_name">
        /// parameter name
        /// </param>
        /// <param name="_value">
        /// value toset (default cannot be Undefined)
        /// </param>
        public void WriteColor([In] String _name, [In] Color _value)
        {
            WriteRawString(_name,
                GisParams.ConstructParamColor(GisDefs.ConvertColor(_value))
            );
        }
        /// <summary>
        /// <para>
        /// Read TGIS_LayerDormantMode value, return the default
        /// value if Section or _name doesn't exist.
        /// </para>
        /// </summary>
        /// <param name="_name">
        /// parameter name
        /// </param>
        /// <param name="_default">
        /// default if not exists
        /// </param>
        /// <returns>
        /// Value from .IniObj.
        /// </returns>
        public TGIS_LayerDormantMode ReadDormant(
            [In] String _name, [In] TGIS_LayerDormantMode _default
        )
        {
            TGIS_LayerDormantMode result = GisParams.ParamDormant(ReadRawString(_name), _default);
            return result;
        }
        /// <summary>
        /// <para>
        /// Write TGIS_LayerDormantMode value to the targeted value.
        /// </para>
        /// </summary>
        /// <param name="_name">
        /// parameter name
        /// </param>
        /// <param name="_value">
        /// value toset (default cannot be Undefined)
        /// </param>
        public void WriteDormant(
            [In] String _name, [In] TGIS_LayerDormantMode _value
        )
        {
            WriteRawString(_name, GisParams.ConstructParamDormant(_value));
        }
 
        /// <summary>
        /// <para>
        /// Read FontStyle value, return the default
        /// value if Section or _name doesn't exist.
        /// </para>
        /// </summary>
        /// <param name="_name">
        /// parameter name
        /// </param>
        /// <param name="_default">
        /// default if not exists
        /// </param>
        /// <returns>
        /// Value from .IniObj. 
        /// </returns>
        public FontStyle ReadFontStyle([In] String _name, [In] FontStyle _default)
        {
            FontStyle result = GisParams.ParamFontStyle(ReadRawString(_name), _default);
            return result;
        }
        /// <summary>
        /// <para>
        /// Write FontStyle value to the targeted value.
        /// </para>
        /// </summary>
        /// <param name="_name">
        /// parameter name
        /// </param>
        /// <param name="_value">
        /// value to write
        /// </param>
        public void WriteFontStyle([In] String _name, [In] FontStyle _value)
        {
            WriteRawString(_name, GisParams.ConstructParamFontStyle(_value));
        }
        /// <summary>
        /// <para>
        /// Read TFontCharset value, return the default
        /// value if Section or _name doesn't exist.
        /// </para>
        /// </summary>
        /// <param name="_name">
        /// parameter name
        /// </param>
        /// <param name="_default">
        /// default if not exists
        /// </param>
        /// <returns>
        /// Value from .IniObj. 
        /// </returns>
        public TFontCharset ReadFontCharset([In] String _name, [In] TFontCharset 
        _default)
        {
            TFontCharset result = GisParams.ParamFontCharset(ReadRawString(_name), _default);
            return result;
        }
        /// <summary>
        /// <para>
        /// Write TFontCharset value to the targeted value.
        /// </para>
        /// </summary>
        /// <param name="_name">
        /// parameter name
        /// </param>
        /// <param name="_value">
        /// value to write
        /// </param>
        public void WriteFontCharset([In] String _name, [In] TFontCharset _value)
        {
            WriteRawString(_name, GisParams.ConstructParamFontCharset(_value));
        }
        /// <summary>
        /// <para>
        /// Read integer value, return the default
        /// value if Section or _name doesn't exist.
        /// </para>
        /// </summary>
        /// <param name="_name">
        /// parameter name
        /// </param>
        /// <param name="_default">
        /// default if not exists
        /// </param>
        /// <returns>
        /// Value from .IniObj. 
        /// </returns>
        public int ReadInteger([In] String _name, [In] int _default)
        {
            int result = GisParams.ParamInteger(ReadRawString(_name), _default);
            return result;
        }
        /// <summary>
        /// <para>
        /// Write integer value to the targeted value.
        /// </para>
        /// </summary>
        /// <param name="_name">
        /// parameter name
        /// </param>
        /// <param name="_value">
        /// value to write
        /// </param>
        public void WriteInteger([In] String _name, [In] int _value)
        {
            WriteRawString(_name, GisParams.ConstructParamInteger(_value));
        }
        /// <summary>
        /// <para>
        /// Read TGIS_MarkerStyle value, return the default
        /// value if Section or _name doesn't exist.
        /// </para>
        /// </summary>
        /// <param name="_name">
        /// parameter name
        /// </param>
        /// <param name="_default">
        /// default if not exists
        /// </param>
        /// <returns>
        /// Value from .IniObj. 
        /// </returns>
        public TGIS_MarkerStyle ReadMarker(
            [In] String _name, [In] TGIS_MarkerStyle _default
        )
        {
            TGIS_MarkerStyle result = GisParams.ParamMarker(
                                     ReadRawString(_name),
                                     _default
                                 );
            return result;
        }
        /// <summary>
        /// <para>
        /// Write TGIS_MarkerStyle value to the targeted value.
        /// </para>
        /// </summary>
        /// <param name="_name">
        /// parameter name
        /// </param>
        /// <param name="_value">
        /// value toset (default cannot be Undefined)
        /// </param>
        public void WriteMarker([In] String _name, [In] TGIS_MarkerStyle _value)
        {
            WriteRawString(_name, GisParams.ConstructParamMarker(_value));
        }
        /// <summary>
        /// <para>
        /// Read TGIS_BrushStyle value, return the default
        /// value if Section or _name doesn't exist.
        /// </para>
        /// </summary>
        /// <param name="_name">
        /// parameter name
        /// </param>
        /// <param name="_default">
        /// default if not exists
        /// </param>
        /// <returns>
        /// Value from .IniObj. 
        /// </returns>
        public TGIS_BrushStyle ReadPattern(
        [In] String _name, [In] TGIS_BrushStyle _default
        )
        {
            TGIS_BrushStyle result = GisParams.ParamPattern(
                                    ReadRawString(_name),
                                    _default
                                );
            return result;
        }
        /// <summary>
        /// <para>
        /// Write TGIS_BrushStyle value to the targeted value.
        /// </para>
        /// </summary>
        /// <param name="_name">
        /// parameter name
        /// </param>
        /// <param name="_value">
        /// value toset (default cannot be Undefined)
        /// </param>
        public void WritePattern([In] String _name, [In] TGIS_BrushStyle _value)
        {
            WriteRawString(_name, GisParams.ConstructParamPattern(_value));
        }
        /// <summary>
        /// <para>
        /// Read TGIS_Symbol value, return the default
        /// value if Section or _name doesn't exist.
        /// </para>
        /// </summary>
        /// <param name="_name">
        /// parameter name
        /// </param>
        /// <param name="_default">
        /// default if not exists
        /// </param>
        /// <returns>
        /// Value from .IniObj. 
        /// </returns>
        public TGIS_SymbolAbstract ReadSymbol(
             [In] String _name, [In] TGIS_SymbolAbstract _default
        )
        {
            TGIS_SymbolAbstract result = GisParams.ParamSymbol(
                                        ResolvePath(ReadRawString(_name)),
                                        _default
                                    );
            return result;
        }
        /// <summary>
        /// <para>
        /// Write TGIS_Symbol value to the targeted value.
        /// </para>
        /// </summary>
        /// <param name="_name">
        /// parameter name
        /// </param>
        /// <param name="_value">
        /// value toset (default cannot be Undefined)
        /// </param>
        public void WriteSymbol([In] String _name, [In] TGIS_SymbolAbstract _value)
        {
            if (_value != null)
            {
                if (_value.IsFileBased)
                {
                    WriteRawString(_name, MakeRelativePath(_value.Name));
                }
                else
                {
                    WriteRawString(_name, _value.Name);
                }
            }
            else
            {
                WriteRawString(_name, "");
            }
        }
        /// <summary>
        /// <para>
        /// Read TGIS_PenStyle value, return the default
        /// value if Section or _name doesn't exist.
        /// </para>
        /// </summary>
        /// <param name="_name">
        /// parameter name
        /// </param>
        /// <param name="_default">
        /// default if not exists
        /// </param>
        /// <returns>
        /// Value from .IniObj. 
        /// </returns>
        public TGIS_PenStyle ReadPen([In] String _name, [In] TGIS_PenStyle _default)
        {
            TGIS_PenStyle result = GisParams.ParamPen(ReadRawString(_name), _default);
            return result;
        }
        /// <summary>
        /// <para>
        /// Write TGIS_PenStyle value to the targeted value.
        /// </para>
        /// </summary>
        /// <param name="_name">
        /// parameter name
        /// </param>
        /// <param name="_value">
        /// value toset (default cannot be Undefined)
        /// </param>
        public void WritePen([In] String _name, [In] TGIS_PenStyle _value)
        {
            WriteRawString(_name, GisParams.ConstructParamPen(_value));
        }
        /// <summary>
        /// <para>
        /// Read TGIS_ChartStyle value, return the default
        /// value if Section or _name doesn't exist.
        /// </para>
        /// </summary>
        /// <param name="_name">
        /// parameter name
        /// </param>
        /// <param name="_default">
        /// default if not exists
        /// </param>
        /// <returns>
        /// Value from .IniObj. 
        /// </returns>
        public TGIS_ChartStyle ReadChart(
            [In] String _name, [In] TGIS_ChartStyle _default
        )
        {
            TGIS_ChartStyle result = GisParams.ParamChart(
                                    ReadRawString(_name),
                                    _default
                                );
            return result;
        }
        /// <summary>
        /// <para>
        /// Write TGIS_ChartStyle value to the targeted value.
        /// </para>
        /// </summary>
        /// <param name="_name">
        /// parameter name
        /// </param>
        /// <param name="_value">
        /// value toset (default cannot be Undefined)
        /// </param>
        public void WriteChart([In] String _name, [In] TGIS_ChartStyle _value)
        {
            WriteRawString(_name, GisParams.ConstructParamChart(_value));
        }
        /// <summary>
        /// <para>
        /// Read TGIS_LabelPositions value, return the default
        /// value if Section or _name doesn't exist.
        /// </para>
        /// </summary>
        /// <param name="_name">
        /// parameter name
        /// </param>
        /// <param name="_default">
        /// default if not exists
        /// </param>
        /// <returns>
        /// Value from .IniObj. 
        /// </returns>
        public TGIS_LabelPositions ReadPosition(
             [In] String _name, [In] TGIS_LabelPositions _default
        )
        {
            TGIS_LabelPositions result = GisParams.ParamPosition(
                                        ReadRawString(_name),
                                        _default
                                    );
            return result;
        }
        /// <summary>
        /// <para>
        /// Write TGIS_LabelPositions value to the targeted value.
        /// </para>
        /// </summary>
        /// <param name="_name">
        /// parameter name
        /// </param>
        /// <param name="_value">
        /// value toset (default cannot be Undefined)
        /// </param>
        public void WritePosition(
        [In] String _name, [In] TGIS_LabelPositions _value
        )
        {
            WriteRawString(_name, GisParams.ConstructParamPosition(_value));
        }
        /// <summary>
        /// <para>
        /// Read floating point value, return the default
        /// value if Section or _name doesn't exist.
        /// </para>
        /// </summary>
        /// <param name="_name">
        /// parameter name
        /// </param>
        /// <param name="_default">
        /// default if not exists
        /// </param>
        /// <returns>
        /// Value from .IniObj. 
        /// </returns>
        public double ReadFloat([In] String _name, [In] double _default)
        {
            double result = GisParams.ParamFloat(ReadRawString(_name), _default);
            return result;
        }
        /// <summary>
        /// <para>
        /// Write floating point value to the targeted value.
        /// </para>
        /// </summary>
        /// <param name="_name">
        /// parameter name
        /// </param>
        /// <param name="_value">
        /// value toset (default cannot be Undefined)
        /// </param>
        public void WriteFloat([In] String _name, [In] double _value)
        {
            WriteRawString(_name, GisParams.ConstructParamFloat(_value));
        }
        /// <summary>
        /// <para>
        /// Read string value, return the default
        /// value if Section or _name doesn't exist.
        /// </para>
        /// </summary>
        /// <param name="_name">
        /// parameter name
        /// </param>
        /// <param name="_default">
        /// default if not exists
        /// </param>
        /// <returns>
        /// Value from .IniObj. 
        /// </returns>
        public String ReadString([In] String _name, [In] String _default)
        {
            String result;
            String value;
            value = ReadRawString(_name);
            if ((!string.IsNullOrEmpty(value)) && (value != "") && (SysCodePage != GisCodePage))
            {
                var bytes = sysEncoding.GetBytes(value);
                value = gisEncoding.GetString(bytes, 0, bytes != null ? bytes.Length : 0);
            }
            result = GisParams.ParamString(value, _default);
            return result;
        }
        /// <summary>
        /// <para>
        /// Write string value to the targeted value.
        /// </para>
        /// </summary>
        /// <param name="_name">
        /// parameter name
        /// </param>
        /// <param name="_value">
        /// value toset (default cannot be Undefined)
        /// </param>
        public void WriteString([In] String _name, [In] String _value)
        {
            String value;
            value = _value;
            if ((!string.IsNullOrEmpty(value)) && (SysCodePage != GisCodePage))
            {
                var bytes = gisEncoding.GetBytes(value);
                value = sysEncoding.GetString(bytes, 0, bytes != null ? bytes.Length : 0);
            }
            WriteRawString(_name, value);
        }
        /// <summary>
        /// <para>
        /// Read TGIS_Units value, return the default
        /// value if Section or _name doesn't exist.
        /// </para>
        /// </summary>
        /// <param name="_name">
        /// parameter name
        /// </param>
        /// <param name="_units">
        /// default if not exists
        /// </param>
        /// <returns>
        /// Value from .IniObj. 
        /// </returns>
        public TGIS_Units ReadUnits([In] String _name, [In] TGIS_Units _units)
        {
            TGIS_Units result = GisParams.ParamUnits(ReadRawString(_name), _units);
            return result;
        }
        /// <summary>
        /// <para>
        /// Write TGIS_Units value to the targeted value.
        /// </para>
        /// </summary>
        /// <param name="_name">
        /// parameter name
        /// </param>
        /// <param name="_value">
        /// value toset (default cannot be Undefined)
        /// </param>
        public void WriteUnits([In] String _name, [In] TGIS_Units _value)
        {
            WriteRawString(_name, GisParams.ConstructParamUnits(_value));
        }
        /// <summary>
        /// <para>
        /// Read zone.
        /// </para>
        /// </summary>
        /// <param name="_name">
        /// parameter name
        /// </param>
        /// <param name="_list">
        /// list to be filled with data
        /// </param>
        public void ReadZone([In] String _name, [In] TStringList _list)
        {
            int idx;
            String value;
            value = ReadRawString(Elrevia.Vcl.Units.SysUtils.Format(
                        TextHelpers.DecodeBase64Unicode("JQBzACUAZAA="),
                        new Object[] { _name, (byte)1 }));
            if (!string.IsNullOrEmpty(value))
            {
                _list.Clear();
                idx = 1;
                do
                {
                    value = ReadRawString(Elrevia.Vcl.Units.SysUtils.Format(
                                TextHelpers.DecodeBase64Unicode("JQBzACUAZAA="),
                                new Object[] { _name, idx }));
                    if (string.IsNullOrEmpty(value))
                    {
                        break;
                    }
                    else
                    {
                        _list.Add(value);
                    }
                    idx++;
                }
                while (!(idx == 1000000));
            }
        }
        /// <summary>
        /// <para>
        /// Write zone.
        /// </para>
        /// </summary>
        /// <param name="_name">
        /// parameter name
        /// </param>
        /// <param name="_list">
        /// list with data
        /// </param>
        public void WriteZone([In] String _name, [In] TStringList _list)
        {
            int subIdx, idx;
            TStringList keys;
            int count;
            String key;
            int listCount;
            keys = new TStringList();
            try
            {
                iniFile.ReadSection(Section, keys);
                idx = 0;
                count = keys.Count - 1;
                if (count >= idx)
                {
                    count++;
                    do
                    {
                        key = string.IsNullOrEmpty(keys[idx]) ? "" : keys[idx].ToUpper();
                        subIdx = 1;
                        do
                        {
                            if (Elrevia.Delphi.Units.System.Pos(
                                    Elrevia.Vcl.Units.SysUtils.Format(
                                        TextHelpers.DecodeBase64Unicode("JQBzACUAZAA="),
                                        new Object[] { _name, subIdx }).ToUpper(),
                                    key) == 1)
                            {
                                iniFile.DeleteKey(Section, key);
                            }
                            subIdx++;
                        }
                        while (!(subIdx == 10));
                        idx++;
                    }
                    while (!(idx == count));
                }
            }
            finally
            {
                keys.Free();
            }
            idx = 1;
            listCount = _list.Count;
            if (listCount >= idx)
            {
                listCount++;
                do
                {
                    if (string.IsNullOrEmpty(_list.get_Strings(idx - 1)))
                    {
                        break;
                    }
                    else
                    {
                        WriteRawString(Elrevia.Vcl.Units.SysUtils.Format(
                                           TextHelpers.DecodeBase64Unicode("JQBzACUAZAA="),
                                           new Object[] { _name, idx }),
                                       _list.get_Strings(idx - 1));
                    }
                    idx++;
                }
                while (!(idx == listCount));
            }
        }
        #endregion //public methods

        #region public properties

        /// <summary>
        /// Indicate if IniObj must be saved (True) or not (False).
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        public bool MustSave
        {
            get
            {
                bool result = dirty;
                 return result;
            }
        }
        /// <summary>
        /// Internal parameter used to keep track of sections.
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        public String Section
        {
            get
            {
                String result = sectionName;
                 return result;
            }
            set
            { 
                sectionName = value;       
            }
        }
        /// <summary>
        /// Ini object.
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        public TGIS_IniFile IniObj
        {
            get
            {
                TGIS_IniFile result = iniFile;
                 return result;
            }
        }

        /// <summary>
        /// Use relative path.
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        public bool UseRelativePath
        {
            get
            {
                bool result = useRelativePath;
                 return result;
            }
            set
            {
                useRelativePath = value;
            }
        }
        [System.ComponentModel.Browsable(false)]
        public int SysCodePage
        {
            get
            {
                int result = sysCodePage;
                 return result;
            }
            [param: In]
            set
            {
                SetSysCodePage(value);
            }
        }
        /// <summary>
        /// Code page to be used.
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        public int GisCodePage
        {
            get
            {
                int result = gisCodePage;
                 return result;
            }
            [param: In]
            set
            {
                SetGisCodePage(value);
            }
        }
        #endregion // public properties
        #endregion // Interface

        /// <summary>
        /// Destroys the instance of the object.
        /// </summary>
        public void Free()
        {
            TObjectHelper.Free(this);
        }
        /// <summary>
        /// Returns the runtime class of an object.
        /// </summary>
        [return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
        public Elrevia.Delphi.ClassRef ClassType()
        {
            return TObjectHelper.ClassType(this);
        }
        /// <summary>
        /// Returns a string representation of the object type.
        /// </summary>
        [Elrevia.Delphi.TMethod(4u)]
        public static string ClassName(TGIS_Ini.IniFactory Self)
        {
            return TObjectHelper.ClassName(Self);
        }
        /// <summary>
        /// Indicates if the given name matches the object type name or a parent object
        /// name.
        /// </summary>
        /// <param name="Name">The name to check.</param>
        [Elrevia.Delphi.TMethod(4u)]
        public static bool ClassNameIs(
                TGIS_Ini.IniFactory Self, [In] String Name
            )
        {
            return TObjectHelper.ClassNameIs(Self, Name);
        }
        /// <summary>
        /// Returns the runtime class of an object.
        /// </summary>
        [Elrevia.Delphi.TMethod(4u)]
        [return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
        public static Elrevia.Delphi.ClassRef ClassParent(TGIS_Ini.IniFactory Self)
        {
            return TObjectHelper.ClassParent(Self);
        }
        /// <summary>
        /// Returns the runtime class of an object.
        /// </summary>
        [Elrevia.Delphi.TMethod(4u)]
        public static Type ClassInfo(TGIS_Ini.IniFactory Self)
        {
            return TObjectHelper.ClassInfo(Self);
        }
        /// <summary>
        /// Indicates if the runtime class of an object inherits from or is equal to a
        /// certain class type.
        /// </summary>
        /// <param name="AClass">The class type to be checked.</param>
        [Elrevia.Delphi.TMethod(4u)]
        public static bool InheritsFrom(
                TGIS_Ini.IniFactory Self, Elrevia.Delphi.ClassRef AClass
            )
        {
            return TObjectHelper.InheritsFrom(Self, AClass);
        }
        /// <summary>
        /// Returns the address of a method.
        /// </summary>
        /// <param name="AName">Name of method.</param>
        [Elrevia.Delphi.TMethod(4u)]
        public static System.Reflection.MemberInfo MethodAddress(
                TGIS_Ini.IniFactory Self, [In] String AName
            )
        {
            return TObjectHelper.MethodAddress(Self, AName);
        }
        /// <summary>
        /// Returns the name of a method based on its address.
        /// </summary>
        /// <param name="ACode">Address of the method.</param>
        [Elrevia.Delphi.TMethod(4u)]
        public static String MethodName(
                TGIS_Ini.IniFactory Self, System.Reflection.MemberInfo ACode
            )
        {
            return TObjectHelper.MethodName(Self, ACode);
        }
        /// <summary>
        /// Returns the address of a field.
        /// </summary>
        /// <param name="AName">Name of field.</param>
        public Object FieldAddress([In] String AName)
        {
            return TObjectHelper.FieldAddress(this, AName);
        }
        /// <summary>
        /// Calls the message handler method for an object instance.
        /// </summary>
        /// <param name="Message">A record containing the message parameters.</param>
        public void Dispatch(ref Object Message)
        {
            TObjectHelper.Dispatch(this, ref Message);
        }

        [CLSCompliant(false)]
        [System.Runtime.InteropServices.ComVisible(false)]
        public class IniFactory : Elrevia.Delphi.ClassRef
        {
            public static TGIS_Ini.IniFactory Instance;
            public IniFactory()
            {
                FInstanceTypeHandle = typeof(TGIS_Ini).TypeHandle;
            }
            static IniFactory()
            {
                Instance = new TGIS_Ini.IniFactory();
                System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
                    typeof(TGIS_Ini).TypeHandle);
            }

            public virtual Object Create([In] Object _layer, [In] String _path)
            {
                Object result = new TGIS_Ini(_layer, _path);
                return result;
            }
        }
    }
}
