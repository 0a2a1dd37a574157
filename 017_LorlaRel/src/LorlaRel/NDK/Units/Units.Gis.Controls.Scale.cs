/*
 * Holds one shared TGIS_ThreadClass for the scale control. The static constructor initializes its
 * dependencies, hands Finalization wrapped in a _FinalizeHandler to bfa, and only then creates the
 * instance with InitThread. Finalization frees that instance through GisDefs.FreeObject.
 */
using Elrevia.Delphi;

namespace LorlaRel.NDK.Units {
	public sealed class GisControlScale {
		/// <summary>
		/// Shared by every user of this class. It is set in the static constructor and reset by
		/// Finalization.
		/// </summary>
		internal static TGIS_ThreadClass ScaleThread;

		static GisControlScale() {
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisControlScale).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Delphi.Units.System).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(ColorHelper.RgbPacker).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Graphics).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Messages).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Classes).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.SysUtils).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Types).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisPrinters).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisGDI).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisDefs).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisViewer).TypeHandle);
			// The handler is passed before InitThread creates the instance, so Finalization is
			// wired up from the start.
			Elrevia.Delphi.Units.System.bfa(new _FinalizeHandler(Finalization));
			InitThread();
		}

		public static void Finalization() {
			object thread;
			
			// FreeObject takes a ref object, so the typed field is first copied into an object
			// variable.
			thread = ScaleThread;
			GisDefs.FreeObject(ref thread);
			// Writes back whatever FreeObject left in the variable. The as cast gives null if that
			// is not a TGIS_ThreadClass.
			ScaleThread = (thread as TGIS_ThreadClass);
		}

		public static void InitThread() {
			ScaleThread = new TGIS_ThreadClass();
		}
	}
}
