using System;
using System.Reflection;
using LorlaRel.NDK;

namespace LorlaRel.NDK {
  /// <summary>
  /// List of parameters.
  /// </summary>
  public class TGIS_ParamsList : System.IDisposable {
    /// <summary>
    ///  Skip destructor call if Dispose has been called...
    ///  Internal use only
    /// </summary>
    protected internal bool Disposed_ = false;

    [System.CLSCompliant(false)]
    [System.Runtime.InteropServices.ComVisible(false)]
    public class ParamsListClass : Elrevia.Delphi.ClassRef
    {
        public static TGIS_ParamsList.ParamsListClass Instance;
        public ParamsListClass() {
            FInstanceTypeHandle = typeof(TGIS_ParamsList).TypeHandle;
        }
        static ParamsListClass() {
            Instance = new TGIS_ParamsList.ParamsListClass();
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TGIS_ParamsList).TypeHandle);
        }
        public virtual Object CreateInstance() {
            return new TGIS_ParamsList();
        }
    }

    internal int SelectedIndex;
    internal object LayerValue;
    internal TGIS_ParamsSection SelectedObjValue;
    internal Elrevia.Vcl.TList ItemList;

    /// <summary>
    ///   Number of defined packages.
    /// </summary>
    [System.ComponentModel.Browsable(false)]
    public int Count {
      get {
        int _result;
        _result = getCount();
        return _result;
      }
    }

    /// <summary>
    ///   Active index of list.
    /// </summary>
    [System.ComponentModel.Browsable(false)]
    public int Selected {
      get {
        int _result;
        _result = SelectedIndex;
        return _result;
      }
      set { setSelected( value); }
    }

    /// <summary>
    ///   Active section list.
    /// </summary>
    [System.ComponentModel.Browsable(false)]
    public TGIS_ParamsSection SelectedObj {
      get {
        TGIS_ParamsSection _result;
        _result = SelectedObjValue;
        return _result;
      }
      set { SelectedObjValue = value; }
    }

    /// <summary>
    ///   Indexed access to list.
    /// </summary>
    /// <param name="_idx">
    ///   index
    /// </param>
    [System.Runtime.CompilerServices.IndexerName("Items")]
    [System.ComponentModel.Browsable(false)]
    public TGIS_ParamsSection this[int _idx] {
      get {
        TGIS_ParamsSection _result;
        _result = getItem( _idx );
        return _result;
      }
      set { setItem( _idx, value ); }
    }

    /// <summary>
    ///   Serial value used to get unique state of all list parameters.
    /// </summary>
    [System.ComponentModel.Browsable(false)]
    public int Serial {
      get {
        int _result;
        _result = getSerial();
        return _result;
      }
    }

    /// <summary>
    ///   Reference to parent layer
    /// </summary>
    [System.ComponentModel.Browsable(false)]
    public object Layer {
      get {
        object _result;
        _result = LayerValue;
        return _result;
      }
      set { LayerValue = value; }
    }

    /// <summary>
    ///   Create object.
    /// </summary>
    public TGIS_ParamsList( ) {
      SelectedIndex = 0;
      ItemList = new Elrevia.Vcl.TList( );
    }

    static TGIS_ParamsList() {
        System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisParams).TypeHandle);
    }

    protected internal int getCount( ) {  
      int _result;
      _result = ItemList.Count;
      return _result;
    }

    protected internal void setSelected( int _idx) {  
      if ( ( _idx >= 0 ) && ( _idx <= ItemList.Count - 1 ) ) {
        SelectedIndex = _idx;
        SelectedObjValue = ItemList[ _idx] as TGIS_ParamsSection;
      }
    }

    protected internal TGIS_ParamsSection getItem( int _idx) {  
      TGIS_ParamsSection _result;
      _result = ItemList[ _idx] as TGIS_ParamsSection;
      _result.shape = null;
      return _result;
    }

    protected internal void setItem( int _idx, TGIS_ParamsSection _value) {  
      (ItemList[ _idx] as TGIS_ParamsAbstract).Assign( _value );
    }

    protected internal int getSerial( ) {  
      int _result;
      int _tmp1, _tmp2;
      _result = 0;
      _tmp1 = ItemList.Count - 1;
      _tmp2 = 0;
      if ( _tmp1 >= _tmp2 ) {
        ++_tmp1;
        do {
          _result += ((ItemList[ _tmp2] as TGIS_ParamsAbstract).Serial);
          ++_tmp2;
        } while ( _tmp2 != _tmp1 );
      }
      return _result;
    }

    /// <summary>
    ///   Free the instance.
    /// </summary>
    public virtual void Dispose() {
      int _tmp1;
      TGIS_ParamsSection _obj;
      object _list;
      if ( !Disposed_ ) {
        _tmp1 = ItemList.Count - 1;
        if ( _tmp1 >= 0 ) {
          do {
            _obj = ItemList[_tmp1] as TGIS_ParamsSection;
            _obj.Free();
            --_tmp1;
          } while ( _tmp1 != -1 );
        }
        _list = ItemList;
        LorlaRel.NDK.Units.GisDefs.FreeObject( ref _list );
        ItemList = _list as Elrevia.Vcl.TList;
      Disposed_ = true;
      }
    }

    /// <summary>
    ///   Copy all items from the source object to its own items.
    /// </summary>
    /// <param name="_params">
    ///   source object
    /// </param>
    public void Assign( TGIS_ParamsList _params) {
      int _tmp1, _tmp2;
      TGIS_ParamsAbstract _obj;
      _tmp1 = ItemList.Count - 1;
      if ( _tmp1 >= 0 ) {
        do {
          (ItemList[_tmp1] as TGIS_ParamsSection).Free();
          --_tmp1;
        } while ( _tmp1 != -1 );
      }
      ItemList.Clear();
      _tmp1 = _params.Count - 1;
      _tmp2 = 0;
      if ( _tmp1 >= _tmp2 ) {
        ++_tmp1;
        do {
          _obj = _params[_tmp2].CreateCopy();
          _obj.parent = this;
          ItemList.Add( _obj as TGIS_ParamsSection );
          ++_tmp2;
        } while ( _tmp2 != _tmp1 );
      }
      Selected = 0;
    }

    /// <summary>
    ///   Set up the specific package into the list.
    /// </summary>
    /// <param name="_params">
    ///   source package
    /// </param>
    public void SetUp( TGIS_ParamsSection _params) {
      ItemList.Add( _params);
      ((TGIS_ParamsAbstract)_params).parent = this;
      Selected = 0;
    }

    /// <summary>
    ///   Clear the list, leaving only the default parameters package.
    /// </summary>
    public void Clear() {
      int _tmp1;
        _tmp1 = ItemList.Count - 1;
        if ( _tmp1 >= 1 ) {
          do {
            (ItemList[_tmp1] as TGIS_ParamsSection).Free();
            ItemList.Delete(_tmp1);
            --_tmp1;
          } while ( _tmp1 != 0 );
        }
        Selected = 0;
    }

    /// <summary>
    ///   Add a new parameters package based on the default one.
    /// </summary>
    public void Add() {
      TGIS_ParamsAbstract _obj;
      _obj = (ItemList[0] as TGIS_ParamsSection).CreateCopy();
      _obj.parent = this;
      ItemList.Add( _obj as TGIS_ParamsSection );
      Selected = ItemList.Count - 1;
    }

    /// <summary>
    ///   Delete active parameters package.
    /// </summary>
    public void Delete() {
      if ( SelectedIndex > 0 ) {
        (ItemList[SelectedIndex] as TGIS_ParamsSection).Free();
        ItemList.Delete(SelectedIndex);
        Selected = 0;
      }
    }

    /// <summary>
    ///   Exchange values of two indexes.
    /// </summary>
    /// <param name="_index1">
    ///   1st index
    /// </param>
    /// <param name="_index2">
    ///   2nd index
    /// </param>
    public void Exchange( int _index1, int _index2) {
      ItemList.Exchange(_index1, _index2);
    }

    /// <summary>
    ///   Load all parameter lists from a given TStrings.
    /// </summary>
    /// <param name="_str">
    ///   input TStrings
    /// </param>
    /// <example>
    ///  <see cref="TGIS_ParamsAbstract.LoadFromStrings"/> for details.
    /// </example>
    public void LoadFromStrings( Elrevia.Vcl.TStrings _str) {
      TGIS_Ini _ini;
      int _tmp1, _tmp2;
      String _line;
      bool _found_section;
      _ini = new TGIS_Ini( null, "" );
      try {
        _line = Elrevia.Vcl.Units.SysUtils.Format( TextHelpers.DecodeBase64Unicode("WwAlAHMAXQA="), new object[] { TextHelpers.DecodeBase64Unicode("VABhAHQAdQBrAEcASQBTACAATABhAHkAZQByAA==") } );
        _found_section = false;
        _tmp1 = _str.Count - 1;
        _tmp2 = 0;
        if ( _tmp1 >= _tmp2 ) {
          ++_tmp1;
          do {
            if ( Elrevia.Vcl.Units.SysUtils.CompareText( Elrevia.Vcl.Units.SysUtils.Trim( _str.get_Strings( _tmp2 ) ), _line ) == 0 ) {
              _found_section = true;
              break;
            }
            ++_tmp2;
          } while ( _tmp2 != _tmp1 );
        }
        if ( !_found_section ) {
          _str.Insert( 0, _line );
        }
        _ini.IniObj.SetStrings( _str );
        if ( !_found_section ) {
          _str.Delete(0);
        }
        _ini.SetLayer( null );
        LoadFromIni( _ini );
      }
      finally {
        _ini.Free();
      }
    }

    /// <summary>
    ///   Save the file to a given TStrings.
    /// </summary>
    /// <param name="_str">
    ///   output TStrings
    /// </param>
    /// <example>
    ///  <see cref="TGIS_ParamsAbstract.SaveToStrings"/> for details.
    /// </example>
    public virtual void SaveToStrings( Elrevia.Vcl.TStrings _str) {
      TGIS_Ini _ini;
      _ini = new TGIS_Ini( null, "" );
      try {
        SaveToIni( _ini );
        _ini.IniObj.GetStrings( _str );
      }
      finally {
        _ini.Free();
      }
    }

    /// <summary>
    ///   Load all parameter lists from a given Ini.
    /// </summary>
    /// <param name="_ini">
    ///   input Ini
    /// </param>
    public void LoadFromIni( TGIS_Ini _ini) {
      int _idx;
      _ini.SetSection( 0 );
      this[ 0].LoadFromIni( _ini );
      _idx = 1;
      while ( _ini.SetSection( _idx ) ) {
        if ( _idx == 1 ) {
          Clear();
        }
        Add();
        this[ Selected].LoadFromIni( _ini );
        ++_idx;
      }
    }

    /// <summary>
    ///   Save all parameter lists to a given Ini.
    /// </summary>
    /// <param name="_ini">
    ///   input Ini
    /// </param>
    public void SaveToIni( TGIS_Ini _ini) {
      int _tmp1, _tmp2;
      _ini.ClearSections();
      _tmp1 = Count - 1;
      _tmp2 = 0;
      if ( _tmp1 >= _tmp2 ) {
        ++_tmp1;
        do {
          _ini.SetSection( _tmp2 );
          this[_tmp2].SaveToIni( _ini );
          ++_tmp2;
        } while ( _tmp2 != _tmp1 );
      }
    }

    public void Free( ) {
      Elrevia.Delphi.TObjectHelper.Free(this);
    }

    public Elrevia.Delphi.ClassRef ClassType( ) {
      return Elrevia.Delphi.TObjectHelper.ClassType(this);
    }

    public static String ClassName(TGIS_ParamsList.ParamsListClass Self) {
      return Elrevia.Delphi.TObjectHelper.ClassName(Self);
    }

    public static bool ClassNameIs(TGIS_ParamsList.ParamsListClass Self, String Name) {
      return Elrevia.Delphi.TObjectHelper.ClassNameIs(Self, Name);
    }

    public static Elrevia.Delphi.ClassRef ClassParent(TGIS_ParamsList.ParamsListClass Self) {
      return Elrevia.Delphi.TObjectHelper.ClassParent(Self);
    }

    public static System.Type ClassInfo(TGIS_ParamsList.ParamsListClass Self) {
      return Elrevia.Delphi.TObjectHelper.ClassInfo(Self);
    }

    public static bool InheritsFrom(TGIS_ParamsList.ParamsListClass Self, Elrevia.Delphi.ClassRef AClass) {
      return Elrevia.Delphi.TObjectHelper.InheritsFrom(Self, AClass);
    }

    public static MemberInfo MethodAddress(TGIS_ParamsList.ParamsListClass Self, String AName) {
      return Elrevia.Delphi.TObjectHelper.MethodAddress(Self, AName);
    }

    public static String MethodName(TGIS_ParamsList.ParamsListClass Self, MemberInfo ACode) {
      return Elrevia.Delphi.TObjectHelper.MethodName(Self, ACode);
    }

    public Object FieldAddress( String AName) {
      return Elrevia.Delphi.TObjectHelper.FieldAddress(this, AName);
    }

    public void Dispatch( ref Object Message) {
      Elrevia.Delphi.TObjectHelper.Dispatch(this, ref Message);
    }
  }
}
