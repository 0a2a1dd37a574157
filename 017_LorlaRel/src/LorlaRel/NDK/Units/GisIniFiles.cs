/*
 * Makes sure the static constructors of the runtime units this class relies on have run, then
 * calls an empty init hook. It also supplies two callbacks that share a sender, key, item and
 * abort shape: one frees stored objects, the other writes key and value pairs into a string list.
 */
namespace LorlaRel.NDK.Units
{
	using System;
	using System.Windows.Forms;
	using System.Xml.Serialization;
	using System.Runtime.CompilerServices;
	using System.Runtime.InteropServices;
	using System.Drawing.Imaging;
	using Elrevia.Vcl;
	using Elrevia.Delphi;
	using Elrevia.Delphi.Units;
	using Elrevia.Vcl.Units;

  public sealed class GisIniFiles
  {
    static GisIniFiles()
    {
      RuntimeHelpers.RunClassConstructor(typeof( GisIniFiles ).TypeHandle);
      // RunClassConstructor runs a type's static constructor only if it has not run yet, so these
      // calls fix which units are ready before InitIniFilesUnit is reached.
      RuntimeHelpers.RunClassConstructor(typeof( Elrevia.Delphi.Units.System ).TypeHandle);
      RuntimeHelpers.RunClassConstructor(typeof( IniFiles ).TypeHandle);
      RuntimeHelpers.RunClassConstructor(typeof( GisDefs ).TypeHandle);
      RuntimeHelpers.RunClassConstructor(typeof( Classes ).TypeHandle);
      RuntimeHelpers.RunClassConstructor(typeof( Variants ).TypeHandle);
      RuntimeHelpers.RunClassConstructor(typeof( SysUtils ).TypeHandle);
      InitIniFilesUnit();
    }
    
    private class IniFileHolder
    {
      private TGIS_IniFile iniFile;
      
      // static constructor
      static IniFileHolder()
      {
      }
    }

    internal static void ReleaseObject([In] Object sender, [In][Variant] Object key, [In] Object item, out Boolean abort)
    {
      abort = false;
      // A null item is skipped, and abort is already false, so the caller carries on with the next
      // entry.
      if (item != null) TObjectHelper.Free(item);
    }
    internal static void AddKeyValue([In] Object target, [In] String key, [In] String value, out Boolean abort)
    {
      // Target must be a TStrings, or the as-cast yields null and Add throws; key Color with value
      // Red appends the line Color=Red.
      abort = false;
      (target as TStrings).Add((key + "=" + value));
    }
    public static void InitIniFilesUnit(){}
  }
}
