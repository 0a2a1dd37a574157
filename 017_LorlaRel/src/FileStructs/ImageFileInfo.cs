/*
 * Value record grouping two Ehfa entries (Entry and TargetEntry), a node type string, Edms state,
 * a version number, a stream header kind and a description.
 */
namespace FileStructs
{
    using System;
    using LorlaRel.NDK;
    using System.Runtime.InteropServices;

    [StructLayout(LayoutKind.Auto)]
    internal struct ImageFileInfo {
        public TGIS_FileIMG_Ehfa_Entry Entry;

        public string NodeType;

        public TGIS_FileIMG_Ehfa_Entry TargetEntry;

        public TGIS_FileIMG_Edms_State State;

        public int Version;

        public RecordKinds.StreamHeader Kind;

        public string Description;

        static ImageFileInfo() {
        }
    }
}
