namespace App.Interop.Sdts
{
    using System.Runtime.InteropServices;
    using LorlaRel.NDK;

    [StructLayout(LayoutKind.Auto)]
    internal struct SdtsFieldRecord
    {
        public TGIS_FileSDTS_DDAField[] Fields;
    }
}
