/*
 * Holds a shared sixteen-byte fill pattern and a sixteen-slot integer buffer, and forces the setup
 * of mapped-file, TIFF, pixel layer and other units. Static field initializers run before the
 * constructor body, so both arrays already exist when the dependency chain starts. Calling the
 * empty method runs that setup explicitly.
 */
using Elrevia.Delphi.Units;
using Elrevia.Vcl;
using Elrevia.Vcl.Units;
using Elrevia.Delphi;
using LorlaRel.NDK;
using LorlaRel.NDK.Units;
namespace LorlaRel.NDK.Units
{
	public sealed class GisLayerADF
	{
		/// <summary>
		/// All sixteen bytes hold the same value; the field is not readonly and is one array for
		/// the whole process, so any write to it is seen by every user of this class.
		/// </summary>
		internal static byte[] FillPattern = new byte[] { 51, 51, 51, 51, 51, 51, 51, 51, 51, 51, 51, 51, 51, 51, 51, 51 };
		/// <summary>
		/// Starts as sixteen zeros and is a single array shared by all callers, so whatever one
		/// caller writes, the next one reads.
		/// </summary>
		internal static int[] PatternBuffer = new int[16];
		static GisLayerADF()
		{
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Delphi.Units.System).TypeHandle);
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(ColorHelper.RgbPacker).TypeHandle);
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Graphics).TypeHandle);
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.SysUtils).TypeHandle);
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Classes).TypeHandle);
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisMappedFiles).TypeHandle);
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisDefs).TypeHandle);
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisResource).TypeHandle);
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisViewer).TypeHandle);
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisLayerPixel).TypeHandle);
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisFileTIFF).TypeHandle);
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisBaseObject).TypeHandle);
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisParams).TypeHandle);
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Types).TypeHandle);
				EnsureLayerAdfInitialized();
		}
		/// <summary>
		/// A first call from elsewhere runs the static constructor above before returning.
		/// </summary>
		public static void EnsureLayerAdfInitialized()
		{
		}
	}
}
