/*
 * Guarantees that the core, graphics, math and base GIS units have finished their static setup
 * before anything in this class is touched. It offers an empty entry point whose first call sets
 * off that setup.
 */
using System;
using Elrevia.Vcl;
using Elrevia.Delphi.Units;
using Elrevia.Vcl.Units;
using Elrevia.Delphi;
using LorlaRel.NDK;
using LorlaRel.NDK.Units;
namespace LorlaRel.NDK.Units
{
	public sealed class GisGps
	{
		static GisGps()
		{
			// An exception from any of these constructors stops the sequence, so types later in
			// the list are not set up from here.
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Delphi.Units.System).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(ColorHelper.RgbPacker).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Graphics).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Classes).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.SysUtils).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Math).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisBaseObject).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisDefs).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisResource).TypeHandle);
				EnsureGpsInitialized();
		}
		/// <summary>
		/// Its only effect is to trigger the static constructor on first use.
		/// </summary>
		public static void EnsureGpsInitialized()
		{
		}
	}
}
