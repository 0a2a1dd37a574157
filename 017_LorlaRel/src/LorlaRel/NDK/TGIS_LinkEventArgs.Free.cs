namespace LorlaRel.NDK {

public partial class TGIS_LinkCostEventArgs
{
    /// <summary>
    ///  Standard Free procedure. Destroy object and free memory.
    /// </summary>
    public void Free() {
        Elrevia.Delphi.TObjectHelper.Free( this );
    }
}

public partial class TGIS_LinkTypeEventArgs
{
    /// <summary>
    ///  Standard Free procedure. Destroy object and free memory.
    /// </summary>
    public void Free() {
        Elrevia.Delphi.TObjectHelper.Free( this );
    }
}

}
