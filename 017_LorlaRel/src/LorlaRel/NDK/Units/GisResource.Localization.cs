#pragma warning disable 1591

using System;
using System.Drawing;
using Elrevia.Delphi;
using Elrevia.Delphi.Units;
using Elrevia.Vcl;
using Elrevia.Vcl.Design;
using Elrevia.Vcl.Units;
using LorlaRel.NDK;
using LorlaRel.NDK.ThirdParty.System.Data;

namespace LorlaRel.NDK.Units
{
	/// <summary>
	///   <para>
	///     Translations object.
	///   </para>
	/// </summary>
	public sealed partial class GisResource
	{
		/// <summary>
		///   <para>
		///     Set a localization namespace.
		///   </para>
		/// </summary>
		/// <param name="_localization">
		///   string list of localization
		/// </param>
		/// <param name="_errpath">
		///   path to a folder where error file will be created 
		/// </param>
		public static void GisLocalizedStringsFromString([System.Runtime.InteropServices.In] System.String _localization, [System.Runtime.InteropServices.In] System.String _errpath)
		{
			// The list is freed in the outer finally even when building the error log or
			// registering the callback throws.
			Elrevia.Vcl.TStringList lst = new Elrevia.Vcl.TStringList();
			try
			{
				// Assigning Text splits the block into lines, one list entry per line.
				lst.Text = _localization;
				System.Object ls;
				// The error log is built over the list and the folder path, and its ResolveValue
				// method becomes the lookup callback.
				FileErrorLogging.ErrorLog errorLogTemp = new FileErrorLogging.ErrorLog(lst, _errpath);
				try
				{
					ls = ((System.Object)(errorLogTemp));
					GisLocalizedStrings(new TGIS_GetLocalizedString(((FileErrorLogging.ErrorLog)ls).ResolveValue));
				}
				finally
				{
					((FileErrorLogging.ErrorLog)errorLogTemp).FreeInstance();
				}
			}
			finally
			{
				// The variable is cleared before Free, so it never refers to a freed object, even
				// if Free throws.
				System.Object temp_obj = lst;
				lst = null; if (temp_obj != null) ((Elrevia.Delphi.TObject)temp_obj).Free();
			}
			return;
		}

		/// <summary>
		///   <para>
		///     Set a localization namespace.
		///   </para>
		/// </summary>
		/// <param name="_path">
		///   path to a file with localization
		/// </param>
		/// <param name="_language">
		///   specific language
		/// </param>
		/// <param name="_errpath">
		///   path to a folder where error file will be created 
		/// </param>
		public static void GisLocalizedStringsFromFile([System.Runtime.InteropServices.In] System.String _path, [System.Runtime.InteropServices.In] System.String _language, [System.Runtime.InteropServices.In] System.String _errpath)
		{
			Elrevia.Vcl.TStringList lst;
			System.Object ls;
			// Only the section named by _language is copied into the list, as name=value lines.
			Elrevia.Vcl.TMemIniFile cn = new Elrevia.Vcl.TMemIniFile(_path);
			lst = new Elrevia.Vcl.TStringList();
			try
			{
				cn.ReadSectionValues(_language, (Elrevia.Vcl.TStrings)lst);
				FileErrorLogging.ErrorLog errorLogTemp = new FileErrorLogging.ErrorLog(lst, _errpath);
				try
				{
					ls = ((System.Object)(errorLogTemp));
					GisLocalizedStrings(new TGIS_GetLocalizedString(((FileErrorLogging.ErrorLog)ls).ResolveValue));
				}
				finally
				{
					((FileErrorLogging.ErrorLog)errorLogTemp).FreeInstance();
				}
			}
			finally
			{
				System.Object temp_obj = lst;
				lst = null; if (temp_obj != null) ((Elrevia.Delphi.TObject)temp_obj).Free();
				// The settings file object is freed after the list, in the same finally block.
				temp_obj = cn;
				cn = null; if (temp_obj != null) ((Elrevia.Delphi.TObject)temp_obj).Free();
			}
			return;
		}

		/// <summary>
		///   <para>
		///     Returns a default charset for a localized resource.
		///   </para>
		/// </summary>
		/// <returns>
		///   default charset
		/// </returns>
		public static Elrevia.Vcl.TFontCharset GisLocalizedCharset()
		{
			Elrevia.Vcl.TFontCharset Result = (Elrevia.Vcl.TFontCharset)0;
			// Reads the GIS_RS_CHARSET parameter and falls back to DEFAULT_CHARSET through
			// ParamFontCharset.
			Result = GisParams.ParamFontCharset(GisResource.GIS_RS_CHARSET, (Elrevia.Vcl.TFontCharset)Elrevia.Vcl.Units.Graphics.DEFAULT_CHARSET);
			return Result;
		}

		/// <summary>
		/// Frees the notification object that InitializeLocalization creates.
		/// </summary>
		public static void Finalization()
		{
			LocalizedNotification.Free();
		}

		public static void InitializeLocalization()
		{
			// The notification object is created before GisLocalizedStrings is called with null.
			LocalizedNotification = new TGIS_LocalizedNotification();
			GisLocalizedStrings(null);
		}
	}
}
