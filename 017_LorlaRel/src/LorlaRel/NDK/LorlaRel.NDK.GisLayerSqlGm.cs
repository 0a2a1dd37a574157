/*
 * Builds SQL command text for a vector layer kept in an SQL database, and opens and closes that
 * layer's connection. Command templates are fetched by numeric index from FSQLCommands and filled
 * in with Format. prepareCommand expands template tokens against FSQLDialectList. Both lists are
 * set up by macroConnect, so it must run before any builder is used: it loads parameters, picks
 * the dialect, fills the dialect list, builds the command list if it is empty, decodes options and
 * only then calls sqlConnect. macroDisconnect and macroUpdateEnd release the open query and table
 * slots 0 and 1.
 */
using cs = Elrevia.Delphi.cs;
using System;
using System.Runtime.InteropServices;
using LorlaRel.NDK;

namespace LorlaRel.NDK {
  /// <summary>
  ///   Abstract class for SQL layers. 
  /// </summary>
  public abstract partial class TGIS_LayerSqlGmAbstract : TGIS_LayerVector
  {
    /// <summary>
    /// Expands tokens in _sqlCmd using the current dialect list and no callback, so the output
    /// depends on macroConnect having filled FSQLDialectList.
    /// </summary>
    protected internal string prepareCommand([System.Runtime.InteropServices.In] string _sqlCmd) {
      string Result = LorlaRel.NDK.Units.GisDefs.TemplateProducer(_sqlCmd, FSQLDialectList, null, false);
      return Result;
    }

    /// <summary>
    /// Every getter and prepare builder reads its template through this lookup by index, so
    /// FSQLCommands must already be populated.
    /// </summary>
    protected internal string getCmd([System.Runtime.InteropServices.In] int _id) {
      string Result = FSQLCommands.get_Strings(_id);
      return Result;
    }

    /// <summary>
    /// _id 0 gives the bare geometry column name, and 1 prefixes it with command 88 and a separator
    /// string; any other _id returns null.
    /// </summary>
    protected internal string getCmdGEOUID([System.Runtime.InteropServices.In] int _id) {
      string Result = default(string);
      if ((_id == 0)) {
        Result = nameGeometryColumn;
      }
      else if ((_id == 1)) {
        Result = getCmd(88) + cs.akt("LgA=") + nameGeometryColumn;
      }

      return Result;
    }

    /// <summary>
    /// A fixed lookup with no formatting, like the XMIN and YMIN getters below.
    /// </summary>
    protected internal string getCmdSHAPETYPE() {
      string Result = getCmd(80);
      return Result;
    }

    protected internal string getCmdXMIN() {
      string Result = getCmd(75);
      return Result;
    }

    protected internal string getCmdYMIN() {
      string Result = getCmd(77);
      return Result;
    }

    /// <summary>
    /// Mirrors getCmdGEOUID with command 85 in place of the column name; an _id other than 0 or 1
    /// returns null.
    /// </summary>
    protected internal string getCmdGEOMETRY([System.Runtime.InteropServices.In] int _id) {
      string Result = default(string);
      if ((_id == 0)) {
        Result = getCmd(85);
      }
      else if ((_id == 1)) {
        Result = getCmd(88) + cs.akt("LgA=") + getCmd(85);
      }

      return Result;
    }

    /// <summary>
    /// Builds two parallel lists over the fields that are not deleted: ls holds their export names,
    /// and sl holds each name behind a prefix string. Both are then formatted into command 61 with
    /// the table. For fields A and B the lists come out as A&lt;sep&gt;B and
    /// &lt;prefix&gt;A&lt;sep&gt;&lt;prefix&gt;B, so each column lines up with its placeholder.
    /// With no live fields, both lists stay empty.
    /// </summary>
    protected internal string prepareAppendCommand([System.Runtime.InteropServices.In] string _table) {
      int i = default(int);
      int FObject = default(int);
      string sl = default(string);
      string ls = "";
      sl = "";
      // The upper bound is read once into FObject, so with zero fields the loop body never runs.
      for (i = 0, FObject = Fields.Count - 1;i <= FObject;i++) {
        if (!FieldInfo(i).Deleted) {
          // A separator is added only when bdb finds ls differs from the empty string, so the
          // first name gets no leading separator.
          if (Elrevia.Delphi.Units.System.bdb(ls, "") != 0) {
            ls += cs.akt("LAA=");
          }

          ls += FieldInfo(i).ExportName;
          if (Elrevia.Delphi.Units.System.bdb(sl, "") != 0) {
            sl += cs.akt("LAA=");
          }

          sl = sl + cs.akt("OgA=") + FieldInfo(i).ExportName;
        }
      }

      string Result = Elrevia.Vcl.Units.SysUtils.Format(getCmd(61), new object[] { _table, ls, sl, null });
      return Result;
    }

    /// <summary>
    /// Starts the assignment list with command 50 for MSSQL or 51 otherwise, then appends
    /// name&lt;sep&gt;name pairs for fields that are neither deleted nor FileFormat. _column is
    /// passed twice to command 52.
    /// </summary>
    protected internal string prepareUpdateCommand([System.Runtime.InteropServices.In] string _table, [System.Runtime.InteropServices.In] string _column) {
      int i = default(int);
      int FObject = default(int);
      string ls = "";
      if (isMSSQL) {
        ls = getCmd(50);
      }
      else {
        ls = getCmd(51);
      }

      for (i = 0, FObject = Fields.Count - 1;i <= FObject;i++) {
        if (!FieldInfo(i).Deleted && !FieldInfo(i).FileFormat) {
          // The check also sees the dialect prefix, so if command 50 or 51 is non-empty, a
          // separator comes before even the first pair.
          if (Elrevia.Delphi.Units.System.bdb(ls, "") != 0) {
            ls += cs.akt("LAA=");
          }

          ls = ls + FieldInfo(i).ExportName + cs.akt("PQA6AA==") + FieldInfo(i).ExportName;
        }
      }

      string Result = Elrevia.Vcl.Units.SysUtils.Format(getCmd(52), new object[] { _table, ls, _column, _column, "" });
      return Result;
    }

    /// <summary>
    /// A non-empty filter selects template 30 with the table and the filter; otherwise template 29
    /// gets the table alone.
    /// </summary>
    protected internal string prepareSelectCommand([System.Runtime.InteropServices.In] string _table, [System.Runtime.InteropServices.In] string _filter) {
      string Result = default(string);
      if (Elrevia.Delphi.Units.System.bdb(_filter, "") != 0) {
        Result = Elrevia.Vcl.Units.SysUtils.Format(getCmd(30), new object[] { _table, _filter });
      }
      else {
        Result = Elrevia.Vcl.Units.SysUtils.Format(getCmd(29), new object[] { _table });
      }

      return Result;
    }

    /// <summary>
    /// Without a geometry column name, command 84 supplies the column placed into template 71 with
    /// _uid; otherwise the geometry column name is used.
    /// </summary>
    protected internal string prepareFilterUid([System.Runtime.InteropServices.In] int _uid) {
      string Result = default(string);
      if ((Elrevia.Delphi.Units.System.bdb(nameGeometryColumn, "") == 0)) {
        Result = Elrevia.Vcl.Units.SysUtils.Format(getCmd(71), new object[] { getCmd(84), _uid });
      }
      else {
        Result = Elrevia.Vcl.Units.SysUtils.Format(getCmd(71), new object[] { nameGeometryColumn, _uid });
      }

      return Result;
    }

    protected internal virtual void macroConnect() {
      Elrevia.Vcl.TStringList tl = default(Elrevia.Vcl.TStringList);
      tl = new Elrevia.Vcl.TStringList();
      try {
        LorlaRel.NDK.Units.GisDefs.ReadSQLParamsFromPath(Path, tl, false);
        if (tl.Count != 0) {
          // When nothing was read from Path, the existing FSQLParameters are kept.
          FSQLParameters.Assign(tl);
        }
      }
      finally {
        tl.Free();
      }

      // Runs the parameter text through TemplateProducer with passwordCallBack before any value is
      // read from it, so later lookups see the expanded text.
      FSQLParameters.Text = LorlaRel.NDK.Units.GisDefs.TemplateProducer(FSQLParameters.Text, null, new TTemplateProducerCallBack(passwordCallBack), false);
      currTable = FSQLParameters.get_Values(cs.akt(""));
      nameGeometryTable = currTable;
      isReadOnly = LorlaRel.NDK.Units.GisParams.ParamBoolean(FSQLParameters.get_Values(cs.akt("UgBlAGEAZABPAG4AbAB5AA==")), false);
      if (isReadOnly) {
        // Clears only bit 1 of FSubType and leaves the other bits as they are; for example, 3
        // becomes 2.
        FSubType = ((TGIS_LayerSubType)((System.Int32)((Byte)FSubType) & ~((System.Int32)(Byte)1)));
      }

      string ss = FSQLParameters.get_Values(cs.akt("RABpAGEAbABlAGMAdAA="));
      string ts = default(string);
      if ((Elrevia.Delphi.Units.System.bdb(ss, null) != 0)) {
        // The dialect is upper-cased before the comparisons below, and a missing value becomes
        // empty, which then fails both checks.
        ts = ss.ToUpper();
      }
      else {
        ts = "";
      }

      currDialect = ts;
      isMSSQL = Elrevia.Delphi.Units.System.bdb(currDialect, cs.akt("TQBTAFMAUQBMAA==")) == 0;
      isMSJET = Elrevia.Delphi.Units.System.bdb(currDialect, cs.akt("TQBTAEoARQBUAA==")) == 0;
      // A dialect matching neither recognised value stops the connect with
      // GIS_RS_ERR_UNSUPPORTEDDIALECT.
      if (!isMSSQL && !isMSJET) {
        throw new EGIS_Exception(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_UNSUPPORTEDDIALECT, currDialect, 0);
      }

      if (isMSJET) {
        string ls = default(string);
        if ((Elrevia.Delphi.Units.System.bdb(cs.akt("TwBsAGQA"), null) != 0)) {
          ls = cs.akt("TwBsAGQA").ToUpper();
        }
        else {
          ls = "";
        }

        string ss2 = FSQLParameters.get_Values(cs.akt(""));
        string ts2 = default(string);
        if ((Elrevia.Delphi.Units.System.bdb(ss2, null) != 0)) {
          ts2 = ss2.ToUpper();
        }
        else {
          ts2 = "";
        }

        // The result of this bdb comparison later decides which extra mapping lines are appended
        // to the dialect list.
        isNewVersion = Elrevia.Delphi.Units.System.bdb(ls, ts2) != 0;
        TGIS_Tokenizer tkn = default(TGIS_Tokenizer);
        tkn = new TGIS_Tokenizer();
        try {
          // Splits the parameter on ';' with ' ' as the second argument; an empty result or an
          // empty first token throws GIS_RS_ERR_BADPARAM.
          tkn.ExecuteEx(FSQLParameters.get_Values(cs.akt("QQBEAE8A")), ';', ' ');
          if ((tkn.Result.Count == 0 || Elrevia.Delphi.Units.System.bdb(tkn.Result.get_Strings(0), "") == 0)) {
            throw new EGIS_Exception(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_BADPARAM, cs.akt(""), 0);
          }

          dataSource = tkn.Result.get_Values(cs.akt("RABhAHQAYQAgAFMAbwB1AHIAYwBlAA=="));
          // Only this first source is made absolute against the directory of Path; the fallbacks
          // below are used as read.
          if ((Elrevia.Delphi.Units.System.bdb(dataSource, "") != 0)) {
            dataSource = LorlaRel.NDK.Units.GisDefs.GetPathAbsolute(LorlaRel.NDK.Units.GisDefs.GetFileDir(Path), dataSource);
          }

          if ((Elrevia.Delphi.Units.System.bdb(dataSource, "") == 0)) {
            dataSource = tkn.Result.get_Values(cs.akt("RABCAFEA"));
          }

          // Third fallback: the tokenized value is looked up under two registry root keys, and a
          // value read there replaces dataSource.
          if ((Elrevia.Delphi.Units.System.bdb(dataSource, "") == 0)) {
            dataSource = tkn.Result.get_Values(cs.akt("RABTAE4A"));
            if ((Elrevia.Delphi.Units.System.bdb(dataSource, "") != 0)) {
              Elrevia.Vcl.TRegistry reg = default(Elrevia.Vcl.TRegistry);
              reg = new Elrevia.Vcl.TRegistry();
              try {
                reg.RootKey = Elrevia.Vcl.THandleHelper.op_Implicit(2147483650u);
                if (reg.OpenKey(Elrevia.Vcl.Units.SysUtils.Format(cs.akt("UwBPAEYAVABXAEEAUgBFAFwATwBEAEIAQwBcAG8AZABiAGMALgBpAG4AaQBcACUAcwA="), new object[] { dataSource }), false)) {
                  dataSource = reg.ReadString(cs.akt("RABCAFEA"));
                  reg.CloseKey();
                }

                // The second root key is tried after the first, so a hit here overwrites whatever
                // the first lookup produced.
                reg.RootKey = Elrevia.Vcl.THandleHelper.op_Implicit(2147483649u);
                if (reg.OpenKey(Elrevia.Vcl.Units.SysUtils.Format(cs.akt("UwBPAEYAVABXAEEAUgBFAFwATwBEAEIAQwBcAG8AZABiAGMALgBpAG4AaQBcACUAcwA="), new object[] { dataSource }), false)) {
                  dataSource = reg.ReadString(cs.akt("RABCAFEA"));
                  reg.CloseKey();
                }
              }
              finally {
                reg.Free();
              }
            }
            else {
              dataSource = "";
            }
          }

          // If every fallback leaves dataSource empty, the connect fails with GIS_RS_ERR_BADPARAM.
          if ((Elrevia.Delphi.Units.System.bdb(dataSource, "") == 0)) {
            throw new EGIS_Exception(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_BADPARAM, cs.akt("QQBEAE8A"), 0);
          }
        }
        finally {
          tkn.Free();
        }
      }

      if (isMSSQL) {
        // MSSQL is always treated as the new version, whatever was set earlier.
        isNewVersion = true;
        FSQLDialectList.Text = LorlaRel.NDK.Units.GisDefs.GetSQLDialect(cs.akt("TQBTAFMAUQBMAA=="));
      }
      else {
        FSQLDialectList.Text = LorlaRel.NDK.Units.GisDefs.GetSQLDialect(cs.akt("TQBTAEoARQBUAA=="));
      }

      if (isNewVersion) {
        // After a line break, appends one of two fixed sets of name mappings to the dialect list,
        // chosen by isNewVersion.
        FSQLDialectList.Text = FSQLDialectList.Text + cs.akt("DQAKAA==") + cs.akt("VABhAGIAbABlAD0ARgBlAGEAdAB1AHIAZQBOAGEAbQBlAA==");
      }
      else {
        FSQLDialectList.Text = FSQLDialectList.Text + cs.akt("DQAKAA==") + cs.akt("RgBlAGEAdAB1AHIAZQBOAGEAbQBlAD0ATgBhAG0AZQANAAoARgBpAGUAbABkAE4AYQBtAGUAPQBGAGkAZQBsAGQADQAKAEkAcwBLAGUAeQBGAGkAZQBsAGQAPQBLAGUAeQANAAoARgBlAGEAdAB1AHIAZQBEAGUAcwBjAHIAaQBwAHQAaQBvAG4APQBEAGUAcwBjAHIAaQBwAHQAaQBvAG4ADQAKAEYAaQBlAGwAZABEAGUAcwBjAHIAaQBwAHQAaQBvAG4APQBEAGUAcwBjAHIAaQBwAHQAaQBvAG4ADQAKAEYAaQBlAGwAZABGAG8AcgBtAGEAdAA9AEYAbwByAG0AYQB0AA0ACgBGAGkAZQBsAGQAVAB5AHAAZQA9AFQAeQBwAGUADQAKAEkAcwBGAGkAZQBsAGQARABpAHMAcABsAGEAeQBhAGIAbABlAD0ARABpAHMAcABsAGEAeQBhAGIAbABlAA0ACgBGAGkAZQBsAGQAUAByAGUAYwBpAHMAaQBvAG4APQBQAHIAZQBjAGkAcwBpAG8AbgA=");
      }

      // The command list is built only once and is reused across later reconnects.
      if (FSQLCommands.Count == 0) {
        prepareCommandList();
      }

      options.Value = LorlaRel.NDK.Units.GisParams.ParamInteger(FSQLDialectList.get_Values(cs.akt("RQBOAEcASQBOAEUATwBQAFQASQBPAE4AUwA=")), 0);
      // The dialect default is read first and the layer parameter overrides it, with 0 if neither
      // exists. Bits 1, 2, 4 and 8 map to the four flags below; for example, 5 enables
      // UpdateTransact and RestructTransact.
      options.Value = LorlaRel.NDK.Units.GisParams.ParamInteger(FSQLParameters.get_Values(cs.akt("RQBOAEcASQBOAEUATwBQAFQASQBPAE4AUwA=")), options.Value);
      options.UpdateTransact = (options.Value & 1) != 0;
      options.Requery = (options.Value & 2) != 0;
      options.RestructTransact = (options.Value & 4) != 0;
      options.ServerCursor = (options.Value & 8) != 0;
      try {
        string saveDir = LorlaRel.NDK.Units.GisDefs.ChangeDir(Path);
        try {
          sqlConnect();
        }
        finally {
          // Restores the working directory even when sqlConnect throws.
          LorlaRel.NDK.Units.GisDefs.RestoreDir(saveDir);
        }

        // Passwords are merged into the global list only after the connect has succeeded.
        LorlaRel.NDK.Units.GisDefs.GisPasswordList().Merge(tmpPasswords);
      }
      catch (System.Exception e) {
        System.Exception e2 = e;
        // Every failure is rethrown as GIS_RS_ERR_LAYERSQLERROR carrying the original message. It
        // names currTable when Path is empty and the GetSafeSQLPath form of Path otherwise.
        if ((Elrevia.Delphi.Units.System.bdb(Path, "") == 0)) {
          throw new EGIS_Exception(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_LAYERSQLERROR, Elrevia.Vcl.Units.SysUtils.Format(cs.akt(""), new object[] { currTable, e2.Message }), 0);
        }
        else {
          throw new EGIS_Exception(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_LAYERSQLERROR, Elrevia.Vcl.Units.SysUtils.Format(cs.akt(""), new object[] { LorlaRel.NDK.Units.GisDefs.GetSafeSQLPath(Path), e2.Message }), 0);
        }
      }
    }

    protected internal virtual void macroDisconnect() {
      // Closes the query first, then both table slots, and only then the connection they depend
      // on.
      sqlQueryClose();
      sqlTableClose(0);
      sqlTableClose(1);
      sqlDisconnect();
    }

    protected internal virtual void macroUpdateStart() {
      // Resets lastUid at the start of each update run; macroUpdateEnd closes both table slots
      // when the run ends.
      lastUid = -1;
    }

    protected internal virtual void macroUpdateEnd() {
      sqlTableClose(0);
      sqlTableClose(1);
    }
  }
}
