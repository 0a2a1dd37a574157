/*
 * Makes sure the units that SQL query handling relies on are initialized before the class is used.
 * Its class constructor runs theirs in the listed order, then calls the empty InitializeSqlQuery.
 */
#pragma warning disable 1591

using System;
using Elrevia.Delphi;
using Elrevia.Delphi.Units;
using Elrevia.Vcl;
using Elrevia.Vcl.Design;
using Elrevia.Vcl.Units;


namespace LorlaRel.NDK.Units
{
	public sealed class GisSqlQuery
	{
		static GisSqlQuery()
		{
			// The request for this type's own class constructor returns at once, because the
			// runtime already counts it as running.
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisSqlQuery).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Delphi.Units.System).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.SysUtils).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Classes).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Variants).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisResource).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisDefs).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Math).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisLabelsArea).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisLayerVector).TypeHandle);
			InitializeSqlQuery();
		}

		/// <summary>
		/// Runs once, as the last step of the class constructor; it does nothing, so any setup
		/// added here runs after all listed units.
		/// </summary>
		public static void InitializeSqlQuery()
		{
		}
	}
}
