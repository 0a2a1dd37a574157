/*
 * Keeps one process-wide shared-connections collection and its critical section, both built the
 * first time this class is touched. The static constructor runs the class constructors of the
 * units it depends on, hands Finalization over as a _FinalizeHandler, and then calls
 * InitializeConnections. InitializeConnections creates the lock before the collection, and
 * Finalization frees them in the reverse order.
 */
#pragma warning disable 1591

using Elrevia.Delphi;
using Elrevia.Delphi.Units;
using Elrevia.Vcl;
using Elrevia.Vcl.Design;
using Elrevia.Vcl.Units;
using GdiInterop;
using ADOInt;

namespace LorlaRel.NDK.Units
{
	public sealed class GisSharedConnections
	{
		/// <summary>
		///   Collection of shared connections.
		/// </summary>
		public static TGIS_SharedConnections SharedConnections;

		/// <summary>
		/// Created by InitializeConnections and freed by Finalization, so it is null before the
		/// static constructor finishes and after Finalization has run.
		/// </summary>
		internal static Elrevia.Vcl.TCriticalSection ConnectionsLock;

		static GisSharedConnections()
		{
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Delphi.Units.System).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Classes).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.SysUtils).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.IniFiles).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(ColorHelper.RgbPacker).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.SyncObjs).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.ComObj).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.ADOInt).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Variants).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisDefs).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisViewer).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisLayerVector).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisResource).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisIni).TypeHandle);
			// Finalization is passed to bfa before the objects exist; it checks each field for
			// null, so running it while they are still null does nothing.
			Elrevia.Delphi.Units.System.bfa(new Elrevia.Delphi._FinalizeHandler(Finalization));
			InitializeConnections();
		}

		public static void Finalization()
		{
			// The field is set to null even when it already was, so a second Finalization call
			// skips both frees.
			if (SharedConnections != null) SharedConnections.Free();
			SharedConnections = null;
			// The field is copied and cleared before Free, so any reader from then on sees null
			// and never a freed lock.
			Elrevia.Vcl.TCriticalSection temp = ConnectionsLock;
			ConnectionsLock = null;
			if (temp != null) temp.Free();
		}

		public static void InitializeConnections()
		{
			ConnectionsLock = new Elrevia.Vcl.TCriticalSection();
			SharedConnections = new TGIS_SharedConnections();
		}
	}
}
