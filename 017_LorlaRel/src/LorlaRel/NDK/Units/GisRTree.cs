#pragma warning disable 1591

using System;
using Elrevia.Delphi;
using Elrevia.Delphi.Units;
using Elrevia.Vcl;
using Elrevia.Vcl.Design;
using Elrevia.Vcl.Units;


namespace LorlaRel.NDK.Units
{
	/// <summary>
	/// Constants of the RTree index file format. The page buffer holds 14 pages of 512 bytes each,
	/// so 14 × 512 = 7168 bytes. Changing these values changes the file layout that readers expect.
	/// </summary>
	public sealed class GisRTree
	{
		/// <summary>
		///   <para>
		///     RTree page size.
		///   </para>
		/// </summary>
		public const System.UInt16 GIS_RT_PAGESIZE = 512;

		/// <summary>
		///   <para>
		///     RTree page buffer size (in pages).
		///   </para>
		/// </summary>
		public const System.Byte GIS_RT_PAGECNT = 14;

		/// <summary>
		///   <para>
		///     RTree defined copyright.
		///   </para>
		/// </summary>
		public const System.String GIS_RT_COPYRIGHT = "LorlaRel DK6 RTree";

		/// <summary>
		///   <para>
		///     Current version.
		///   </para>
		/// </summary>
		public const System.Byte GIS_RT_VERSION = 6;

		/// <summary>
		///   <para>
		///     Current subversion.
		///   </para>
		/// </summary>
		public const System.Byte GIS_RT_SUBVERSION = 2;

		/// <summary>
		///   <para>
		///     File magic number.
		///   </para>
		/// </summary>
		public const System.UInt32 GIS_RT_MAGIC = 71334573;

		/// <summary>
		///   <para>
		///     Flag in PageFlags - not a leaf page.
		///   </para>
		/// </summary>
		public const System.Byte GIS_RT_PAGE_NOTLEAF = 1;

		/// <summary>
		///   <para>
		///     Flag in PageFlags - leaf page.
		///   </para>
		/// </summary>
		public const System.Byte GIS_RT_PAGE_LEAF = 2;

		/// <summary>
		///   <para>
		///     Flag in the file header if saving fails.
		///   </para>
		/// </summary>
		public const System.Byte GIS_RT_DIRTY = 0;

		/// <summary>
		///   <para>
		///     Flag in the file header if commited.
		///   </para>
		/// </summary>
		public const System.Byte GIS_RT_COMMITED = 73;

		/// <summary>
		/// Forces the class constructors of the units this one depends on to run first, in the
		/// listed order, and then calls InitializeRTree.
		/// </summary>
		static GisRTree()
		{
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Delphi.Units.System).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.SysUtils).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Classes).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Math).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.WinUtils).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisDefs).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisResource).TypeHandle);
			InitializeRTree();
		}

		/// <summary>
		/// Left empty; it is the initialization hook that the static constructor calls.
		/// </summary>
		public static void InitializeRTree()
		{
		}
	}
}
