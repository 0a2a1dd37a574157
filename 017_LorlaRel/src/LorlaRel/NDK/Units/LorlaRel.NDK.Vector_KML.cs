/*
 * Holds one static text value for the KML layer and, on first use, initializes in order the
 * system, variant, XML, topology and vector-layer units it depends on. It then calls
 * InitializeKmlLayer. The text value is decoded once and shared by every reader.
 */
using Elrevia.Delphi.System;
using static Elrevia.Vcl.Units.SysUtils;
using static Elrevia.Vcl.Units.Classes;
using static Elrevia.Vcl.Units.Variants;
using LorlaRel.NDK;
using LorlaRel.RTL;

#pragma warning disable 1591
#region LorlaRel.NDK.Units
namespace LorlaRel.NDK.Units
{
	public sealed class GisLayerKML
	{
		/// <summary>
		/// Static and readonly, so it can be assigned only inside the static constructor below.
		/// Every later read returns that same string.
		/// </summary>
		internal static readonly string KmlKeyText;
		/// <summary>
		/// The first call names this class itself, which is already initializing on this thread, so
		/// it returns at once. A failure in any later dependency makes this class's initialization
		/// throw a TypeInitializationException.
		/// </summary>
		static GisLayerKML()
		{
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisLayerKML).TypeHandle);
			// Decoded from Base64-encoded Unicode text right after the self-reference, before any
			// other dependency is initialized.
			KmlKeyText = TextHelpers.DecodeBase64Unicode("IAA=");
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Delphi.Units.System).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GdiInterop.GdiNative).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.SysUtils).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Classes).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Variants).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisDefs).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisResource).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisLayerVector).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Graphics).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.Sys.Xml.Units.MsxmlConstants).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisXML).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisTopology).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisViewer).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisParams).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisBaseObject).TypeHandle);
			InitializeKmlLayer();
		}
		public static void InitializeKmlLayer()
		{
		}
	}
}
#endregion
#pragma warning restore 1591
