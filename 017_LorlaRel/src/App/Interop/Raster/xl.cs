namespace App.Interop.Raster
{
    /// <summary>
    /// Reader of a raster's strips (App.Interop.Raster.DelphiClassHelper.Reader); nothing in this
    /// build reads or sets it, so it holds no member.
    /// </summary>
    internal class xl
    {
    }
}
