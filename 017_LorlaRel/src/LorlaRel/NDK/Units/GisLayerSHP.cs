/*
 * Declares the fixed extension and file-info strings for the SHP layer. When the class is first
 * used, it also forces the static initializers of the DBF, SHP, R-tree, ini, mapped-file and other
 * types it relies on. The static constructor runs those initializers in listed order and then
 * calls the SHP hook. The nested holder declares a private slot for the layer.
 */
using System;
using GdiInterop;
using Elrevia.Delphi.Units;
using Elrevia.Vcl.Units;
using LorlaRel.NDK;
namespace LorlaRel.NDK.Units
{
    public sealed class GisLayerSHP
    {
        /// <summary>
        /// Each extension keeps its leading dot, so it is appended straight to a base name: "roads"
        /// + SHP_DBF_EXT gives "roads.dbf".
        /// </summary>
        public const string SHP_DBF_EXT = ".dbf";
        public const string SHP_SHX_EXT = ".shx";
        public const string SHP_FLD_EXT = ".fld";
        /// <summary>
        /// Being const, this takes the value of GisResource.GIS_RTREE_EXTENSION at compile time. If
        /// that value changes, assemblies that use SHP_RTREE_EXT keep the old text until they are
        /// rebuilt.
        /// </summary>
        public const string SHP_RTREE_EXT = GisResource.GIS_RTREE_EXTENSION;
        /// <summary>
        /// This is display text, not an extension, and it carries no leading dot.
        /// </summary>
        public const string SHP_FILEINFO = "ESRI Shape File (SHP)";

        /// <summary>
        /// Reading the constants above does not run this constructor, because const values are
        /// inlined at each use. It runs on the first call to a static method instead.
        /// </summary>
        static GisLayerSHP()
        {
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisLayerSHP ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( Elrevia.Delphi.Units.System ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( Elrevia.Vcl.Units.SysUtils ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GdiInterop.GdiNative ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( Elrevia.Vcl.Units.Variants ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisFileDBF ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisDefs ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisViewer ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisLayerVector ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisFileSHP ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisResource ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisIni ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisIniFiles ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisRTree ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( Elrevia.Vcl.Units.Math ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisBaseObject ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( Elrevia.Vcl.Units.Classes ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( Elrevia.Vcl.Units.IniFiles ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisMappedFiles ).TypeHandle);
                InitializeShpLayer(); 
        }
    	
    	
    	public static void InitializeShpLayer() {}
    	
    	
    	private static class ShpLayerHolder
        {
            private static TGIS_LayerSHP layer ;
            static ShpLayerHolder() {}
        }
    }
}
