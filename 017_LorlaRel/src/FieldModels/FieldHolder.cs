/*
 * Wraps an array of TGIS_FileSDTS_DDAField entries in a struct with an empty static constructor.
 */
using System.Runtime.InteropServices;
using LorlaRel.NDK;

namespace FieldModels
{
    [StructLayout(LayoutKind.Auto)]
    internal struct FieldHolder
    {
        static FieldHolder()
        {
        }

        public LorlaRel.NDK.TGIS_FileSDTS_DDAField[] Fields;
    }

}
