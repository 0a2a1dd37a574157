namespace LorlaRel.NDK
{
  public partial class TGIS_FileDBF
  {
    /// <summary>
    ///   Opens a DBF file of a layer: for reading, its header and fields are read (the fields
    ///   become the layer's); for writing, the caller writes header and structure.
    /// </summary>
    public TGIS_FileDBF(
        string _path ,
        TGIS_LayerVector _layer ,
        bool _write ,
        TGIS_ReadWriteEvent _onread ,
        TGIS_ReadWriteEvent _onwrite
    ) : base( _path, _write, _onread, _onwrite )
    {
        ownerLayer = _layer ;
        isWritable = _write ;
        dhdrHeaderDBF = new THeaderDBF() ;
        FieldBuf = new byte[257] ;
        cachedBuf = new byte[1024] ;
        chachedUid = -1 ;
        cachedOffsets = new int[0] ;
        if ( !_write )
        {
            ReadHeader() ;
            ReadStructure() ;
        }
        cachedVarField = new TGIS_VariantList() ;
        if ( ownerLayer != null )
            for ( int i = 0 ; i < ownerLayer.Fields.Count ; i++ )
                cachedVarField.Add( Elrevia.Vcl.Units.Variants.Unassigned() ) ;
    }
  }
}
