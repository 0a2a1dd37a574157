/*
 * Declares several plain records and five Delphi-style classes; the two with real logic are a
 * registry of graphic classes and a most-recently-used tile cache. GraphicRegistry keeps graphic
 * class references and their numeric kinds in two parallel lists, and every change to one list is
 * matched in the other. PixelTileCache holds serialized stream buffers ordered from most to least
 * recently used, and loads them into or saves them from its pixel store's grid or bitmap. Four of
 * the classes forward their object-model helpers to TObjectHelper. Every class has a nested
 * class-reference type with a shared Instance and a CreateInstance factory.
 */
using System;
using System.Runtime.InteropServices;
using Elrevia.Delphi;
namespace ExtentRecords
{
	/// <summary>
	/// LayoutKind.Auto lets the runtime choose the field order, so this struct's memory layout
	/// cannot be assumed when it is passed to native code.
	/// </summary>
	[StructLayout(LayoutKind.Auto)]
	internal struct ExtentRecord
	{
		public double Resolution;
		public LorlaRel.NDK.TGIS_Point MinPoint;
		public LorlaRel.NDK.TGIS_Point MaxPoint;
		public double Rotation;
	}
}
namespace SizedRecords
{
	/// <summary>
	/// Declares no fields but fixes the size at 32 bytes with explicit layout, so an instance is an
	/// opaque 32-byte block whose contents no member exposes.
	/// </summary>
	[StructLayout(LayoutKind.Explicit, Pack = 1, Size = 32)]
	internal struct SizedRecord
	{
	}
}
namespace CheckerboardCache
{
	internal class TileNode
	{
		/// <summary>
		/// Nodes can be chained through NextNode; no code in this class walks or maintains that
		/// chain.
		/// </summary>
		public TileNode NextNode;
		public Elrevia.Vcl.TBitmap Thumbnail;
		public uint UseCount;
		public uint ByteSize;
		/// <summary>
		/// Delegates to TObjectHelper.Free; the members that follow, up to the nested class
		/// reference, likewise forward to TObjectHelper with this instance or a class reference as
		/// the subject.
		/// </summary>
		public void ReleaseObject()
		{
			Elrevia.Delphi.TObjectHelper.Free(this);
		}
		[return: TAliasTypeAttribute(typeof(Elrevia.Delphi.ClassRef))]
		public Elrevia.Delphi.ClassRef GetClassType()
		{
			return Elrevia.Delphi.TObjectHelper.ClassType(this);
		}
		/// <summary>
		/// Class-level queries take the class reference as an explicit first argument in place of
		/// an instance.
		/// </summary>
		[TMethodAttribute(4)]
		public static string GetClassName(TileNodeClassRef classRef)
		{
			return Elrevia.Delphi.TObjectHelper.ClassName(classRef);
		}
		[TMethodAttribute(4)]
		public static bool IsClassNamed(TileNodeClassRef classRef, [In] string name)
		{
			return Elrevia.Delphi.TObjectHelper.ClassNameIs(classRef, name);
		}
		[TMethodAttribute(4)]
		[return: TAliasTypeAttribute(typeof(Elrevia.Delphi.ClassRef))]
		public static Elrevia.Delphi.ClassRef GetClassParent(TileNodeClassRef classRef)
		{
			return Elrevia.Delphi.TObjectHelper.ClassParent(classRef);
		}
		[TMethodAttribute(4)]
		public static System.Type GetClassInfo(TileNodeClassRef classRef)
		{
			return Elrevia.Delphi.TObjectHelper.ClassInfo(classRef);
		}
		[TMethodAttribute(4)]
		public static bool InheritsFromClass(TileNodeClassRef classRef, Elrevia.Delphi.ClassRef parentClass)
		{
			return Elrevia.Delphi.TObjectHelper.InheritsFrom(classRef, parentClass);
		}
		[TMethodAttribute(4)]
		public static System.Reflection.MemberInfo GetMethodAddress(TileNodeClassRef classRef, [In] string name)
		{
			return Elrevia.Delphi.TObjectHelper.MethodAddress(classRef, name);
		}
		[TMethodAttribute(4)]
		public static string GetMethodName(TileNodeClassRef classRef, System.Reflection.MemberInfo method)
		{
			return Elrevia.Delphi.TObjectHelper.MethodName(classRef, method);
		}
		public object GetFieldAddress([In] string name)
		{
			return Elrevia.Delphi.TObjectHelper.FieldAddress(this, name);
		}
		public void DispatchMessage(ref object message)
		{
			Elrevia.Delphi.TObjectHelper.Dispatch(this, ref message);
		}
		/// <summary>
		/// The static constructor creates the shared Instance and then forces TileNode's own type
		/// initializer to run; CreateInstance builds a TileNode through the parameterless
		/// constructor.
		/// </summary>
		[ComVisible(false)]
		[CLSCompliant(false)]
		public class TileNodeClassRef : Elrevia.Delphi.ClassRef
		{
			public static TileNodeClassRef Instance;
			public TileNodeClassRef()
			{
				FInstanceTypeHandle = typeof(TileNode).TypeHandle;
			}
			static TileNodeClassRef()
			{
				Instance = new TileNodeClassRef();
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TileNode).TypeHandle);
			}
			public virtual object CreateInstance()
			{
				object instance = new TileNode();
				return instance;
			}
		}
	}
}
namespace GraphicsCatalog
{
	/// <summary>
	/// Graphics and Keys are parallel lists: the class at an index in Graphics is registered under
	/// the kind at the same index in Keys, so every insert and delete must touch both.
	/// </summary>
	internal class GraphicRegistry : System.IDisposable
	{
		internal Elrevia.Vcl.TList Graphics;
		internal Elrevia.Vcl.TList Keys;
		protected internal bool Disposed;
		public GraphicRegistry()
		{
			Graphics = new Elrevia.Vcl.TList();
			Keys = new Elrevia.Vcl.TList();
			// The constructor adds three default entries: kinds 3 and 14 both map to the metafile
			// class, and kind 2 maps to the bitmap class.
			Register(3, Elrevia.Vcl.TMetafile.MetafileFactory.Instance8);
			Register(14, Elrevia.Vcl.TMetafile.MetafileFactory.Instance8);
			Register(2, Elrevia.Vcl.TBitmap.BitmapClassFactory.Instance7);
		}
		/// <summary>
		/// Frees both lists only once, and the Disposed flag turns a second call into a no-op. Only
		/// the lists are freed, not the class references they hold.
		/// </summary>
		public virtual void Dispose()
		{
			if (!Disposed)
			{
				Graphics.Free();
				Keys.Free();
				Disposed = true;
			}
		}
		/// <summary>
		/// Appends instead of replacing, so a kind can be registered more than once.
		/// FindGraphicClass searches from the end, so the latest registration of a kind wins.
		/// </summary>
		public void Register(ushort kind, [TAliasTypeAttribute(typeof(Elrevia.Vcl.TGraphic.TGraphicClass))] Elrevia.Vcl.TGraphic.TGraphicClass graphicClass)
		{
			int index = Graphics.Add(graphicClass);
			// If adding the key fails, the class just added is deleted again so both lists keep
			// the same length; the exception is then rethrown.
			try
			{
				Keys.Add((int)kind);
			}
			catch (System.Exception ex)
			{
				// An object thrown that is not an Exception arrives wrapped in
				// RuntimeWrappedException, and the wrapped object, not the wrapper, is stored as
				// LastException.
				object exceptionObject = ex is System.Runtime.CompilerServices.RuntimeWrappedException ? (ex as System.Runtime.CompilerServices.RuntimeWrappedException).WrappedException : ex;
				Elrevia.Delphi.Units.System.LastException = exceptionObject;
				Graphics.Delete(index);
				throw;
			}
		}
		[return: TAliasTypeAttribute(typeof(Elrevia.Vcl.TGraphic.TGraphicClass))]
		public Elrevia.Vcl.TGraphic.TGraphicClass FindGraphicClass(ushort kind)
		{
			// Scans backwards, so the newest registration of a kind is returned. For example,
			// after Register(2, A) and Register(2, B), kind 2 yields B. Returns null when no key
			// matches.
			for (int index = Keys.Count - 1; index >= 0; index--)
			{
				if ((int)Keys[index] == kind)
				{
					// The "as" cast gives null if the unwrapped item is not a TGraphicClass.
					return Elrevia.Delphi.Units.System.UnwrapObject(Graphics[index]) as Elrevia.Vcl.TGraphic.TGraphicClass;
				}
			}
			return null;
		}
		public void Unregister([TAliasTypeAttribute(typeof(Elrevia.Vcl.TGraphic.TGraphicClass))] Elrevia.Vcl.TGraphic.TGraphicClass graphicClass)
		{
			// Removes every entry whose class is the given class or inherits from it, whatever its
			// kind. Walking from the end keeps the indices not yet visited valid while entries are
			// deleted.
			for (int index = Graphics.Count - 1; index >= 0; index--)
			{
				if (Elrevia.Vcl.TGraphic.InheritsFrom(Elrevia.Delphi.Units.System.UnwrapObject(Graphics[index]) as Elrevia.Vcl.TGraphic.TGraphicClass, graphicClass))
				{
					Graphics.Delete(index);
					Keys.Delete(index);
				}
			}
		}
		public void ReleaseObject()
		{
			Elrevia.Delphi.TObjectHelper.Free(this);
		}
		[return: TAliasTypeAttribute(typeof(Elrevia.Delphi.ClassRef))]
		public Elrevia.Delphi.ClassRef GetClassType()
		{
			return Elrevia.Delphi.TObjectHelper.ClassType(this);
		}
		[TMethodAttribute(4)]
		public static string GetClassName(GraphicRegistryClassRef classRef)
		{
			return Elrevia.Delphi.TObjectHelper.ClassName(classRef);
		}
		[TMethodAttribute(4)]
		public static bool IsClassNamed(GraphicRegistryClassRef classRef, [In] string name)
		{
			return Elrevia.Delphi.TObjectHelper.ClassNameIs(classRef, name);
		}
		[TMethodAttribute(4)]
		[return: TAliasTypeAttribute(typeof(Elrevia.Delphi.ClassRef))]
		public static Elrevia.Delphi.ClassRef GetClassParent(GraphicRegistryClassRef classRef)
		{
			return Elrevia.Delphi.TObjectHelper.ClassParent(classRef);
		}
		[TMethodAttribute(4)]
		public static System.Type GetClassInfo(GraphicRegistryClassRef classRef)
		{
			return Elrevia.Delphi.TObjectHelper.ClassInfo(classRef);
		}
		[TMethodAttribute(4)]
		public static bool InheritsFromClass(GraphicRegistryClassRef classRef, Elrevia.Delphi.ClassRef parentClass)
		{
			return Elrevia.Delphi.TObjectHelper.InheritsFrom(classRef, parentClass);
		}
		[TMethodAttribute(4)]
		public static System.Reflection.MemberInfo GetMethodAddress(GraphicRegistryClassRef classRef, [In] string name)
		{
			return Elrevia.Delphi.TObjectHelper.MethodAddress(classRef, name);
		}
		[TMethodAttribute(4)]
		public static string GetMethodName(GraphicRegistryClassRef classRef, System.Reflection.MemberInfo method)
		{
			return Elrevia.Delphi.TObjectHelper.MethodName(classRef, method);
		}
		public object GetFieldAddress([In] string name)
		{
			return Elrevia.Delphi.TObjectHelper.FieldAddress(this, name);
		}
		public void DispatchMessage(ref object message)
		{
			Elrevia.Delphi.TObjectHelper.Dispatch(this, ref message);
		}
		[ComVisible(false)]
		[CLSCompliant(false)]
		public class GraphicRegistryClassRef : Elrevia.Delphi.ClassRef
		{
			public static GraphicRegistryClassRef Instance;
			public GraphicRegistryClassRef()
			{
				FInstanceTypeHandle = typeof(GraphicRegistry).TypeHandle;
			}
			static GraphicRegistryClassRef()
			{
				Instance = new GraphicRegistryClassRef();
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GraphicRegistry).TypeHandle);
			}
			public virtual object CreateInstance()
			{
				object instance = new GraphicRegistry();
				return instance;
			}
		}
	}
}
namespace ShapeRecords2
{
	[StructLayout(LayoutKind.Auto)]
	internal struct ShapeRecord
	{
		public bool IsVisible;
		public LorlaRel.NDK.TGIS_Shape Shape;
		public LorlaRel.NDK.TGIS_Point Anchor;
	}
}
namespace PixelStoreCache
{
	/// <summary>
	/// Index 0 holds the newest or most recently hit tile, and the last index holds the least
	/// recently used tile, which is evicted first.
	/// </summary>
	internal class PixelTileCache : Elrevia.Vcl.TList
	{
		internal int MaxEntries;
		internal LorlaRel.NDK.TGIS_FilePixelStoreAbstract2 PixelStore;
		public PixelTileCache([In] LorlaRel.NDK.TGIS_FilePixelStoreAbstract2 _pixelStore)
		{
			PixelStore = _pixelStore;
			// Each metric is divided into 512-wide cells and rounded up, one extra cell is added
			// per axis, and the product is doubled with a floor of 15. For metrics 1920 and 1080:
			// columns 4 and rows 3 give 5*4*2 = 40 entries. For metrics 512 and 512: 2*2*2 = 8,
			// which is raised to 15.
			double screenTilesX = GdiInterop.GdiNative.GetSystemMetrics(0) / 512d;
			int columns = System.Convert.ToInt32(System.Math.Ceiling(screenTilesX));
			double screenTilesY = GdiInterop.GdiNative.GetSystemMetrics(1) / 512d;
			int rows = System.Convert.ToInt32(System.Math.Ceiling(screenTilesY));
			MaxEntries = System.Math.Max(15, (((columns + 1) * (rows + 1)) << 1));
		}
		/// <summary>
		/// Sets the capacity, clamping negative values to 0, then destroys surplus tiles from the
		/// end. For example, with 40 tiles and count 25, indices 39 down to 25 are destroyed,
		/// leaving 25; a count of 0 empties the cache.
		/// </summary>
		internal void TrimTo([In] int count)
		{
			if (count < 0)
			{
				MaxEntries = 0;
			}
			else
			{
				MaxEntries = count;
			}
			for (int index = Count - 1; index >= MaxTiles; index--)
			{
				(this[index] as App.Streams.StreamBuffer).DestroyInstance();
				Delete(index);
			}
		}
		/// <summary>
		/// Promotes a tile to most recently used by moving it to index 0, which shifts every entry
		/// before it up by one; index 0 itself is left in place.
		/// </summary>
		internal void MoveToFront([In] int index)
		{
			if (index != 0)
			{
				App.Streams.StreamBuffer tile = this[index] as App.Streams.StreamBuffer;
				Delete(index);
				Insert(0, tile);
			}
		}
		/// <summary>
		/// Destroys each cached stream buffer before the base list is disposed; Disposed_ keeps a
		/// second call from destroying them again.
		/// </summary>
		public override void Dispose()
		{
			if (!Disposed_)
			{
				for (int index = 0; index <= Count - 1; index++)
				{
					(this[index] as App.Streams.StreamBuffer).DestroyInstance();
				}
				base.Dispose();
				Disposed_ = true;
			}
		}
		/// <summary>
		/// A hit needs both the version and the origin to match. It then deserializes the tile into
		/// the pixel store and promotes the tile, returning true. On a miss it returns false and
		/// leaves the store untouched.
		/// </summary>
		public bool TryLoadTile([In] int version, [In] Elrevia.Vcl.TPoint origin)
		{
			App.Streams.StreamBuffer tile;
			bool found = false;
			for (int index = 0; index <= Count - 1; index++)
			{
				tile = this[index] as App.Streams.StreamBuffer;
				if (tile.Version == version && tile.Origin.X == origin.X && tile.Origin.Y == origin.Y)
				{
					// A grid store reloads its grid buffer. Otherwise the current bitmap is freed
					// and replaced by a new one before loading.
					if (PixelStore.FIsGrid)
					{
						// Rewinds first so that reading starts at the beginning of the stored
						// data, whatever position the stream was left at.
						tile.Data.Position = 0L;
						PixelStore.GridBuffer.LoadFromStream(tile.Data);
					}
					else
					{
						PixelStore.TileBitmap.Free();
						PixelStore.TileBitmap = new Elrevia.Vcl.TBitmap();
						tile.Data.Position = 0L;
						PixelStore.TileBitmap.LoadFromStream(tile.Data);
					}
					// The loop must end after this: MoveToFront reorders the list, so continuing
					// with the same index would skip or revisit entries.
					MoveToFront(index);
					found = true;
					break;
				}
			}
			return found;
		}
		/// <summary>
		/// Saves the store's current grid or bitmap under this version and origin. A matching tile
		/// is overwritten and promoted, returning true. Otherwise a new tile is inserted at the
		/// front, returning false.
		/// </summary>
		public bool AddOrUpdateTile([In] int version, [In] Elrevia.Vcl.TPoint origin)
		{
			PointData.OrdinalPoint key = default(PointData.OrdinalPoint);
			key.Point = origin;
			key.Ordinal = version;
			App.Streams.StreamBuffer tile;
			for (int index = 0; index <= Count - 1; index++)
			{
				tile = this[index] as App.Streams.StreamBuffer;
				if (tile.Version == key.Ordinal && tile.Origin.X == key.Point.X && tile.Origin.Y == key.Point.Y)
				{
					StoreTile(this, ref key, tile);
					MoveToFront(index);
					return true;
				}
			}
			// When the cache is full, the last tile is destroyed before the insert. The Count > 0
			// test stops a capacity of 0 from deleting from an empty list. With MaxTiles 0, the
			// new tile is still inserted, so the cache holds one entry and each later add replaces
			// it.
			if (Count > 0 && Count >= MaxTiles)
			{
				(this[Count - 1] as App.Streams.StreamBuffer).DestroyInstance();
				Delete(Count - 1);
			}
			tile = new App.Streams.StreamBuffer();
			StoreTile(this, ref key, tile);
			Insert(0, tile);
			return false;
		}
		/// <summary>
		/// Setting the value goes through TrimTo, so lowering it evicts tiles at once.
		/// Browsable(false) hides it from design-time property browsers.
		/// </summary>
		[System.ComponentModel.Browsable(false)]
		public int MaxTiles
		{
			get
			{
				int maxEntries = MaxEntries;
				return maxEntries;
			}
			[param: In]
			set
			{
				TrimTo(value);
			}
		}
		/// <summary>
		/// Copies the key onto the tile, then serializes the grid or the bitmap into its emptied
		/// stream, depending on which the store currently holds.
		/// </summary>
		private static void StoreTile([In] PixelTileCache cache, [In] ref PointData.OrdinalPoint key, [In] App.Streams.StreamBuffer tile)
		{
			tile.Version = key.Ordinal;
			tile.Origin.X = key.Point.X;
			tile.Origin.Y = key.Point.Y;
			// Truncates the stream first so that a shorter new image does not leave bytes of the
			// previous one behind.
			tile.Data.Size = 0L;
			if (cache.PixelStore.FIsGrid)
			{
				cache.PixelStore.GridBuffer.SaveToStream(tile.Data);
			}
			else
			{
				cache.PixelStore.TileBitmap.SaveToStream(tile.Data);
			}
		}
		/// <summary>
		/// Unlike the other class references in this file, this one records the TList class
		/// reference as its parent. Its CreateInstance takes the pixel store that the constructor
		/// requires.
		/// </summary>
		[ComVisible(false)]
		[CLSCompliant(false)]
		public class PixelTileCacheClassRef : Elrevia.Vcl.TList.TListClass
		{
			public static PixelTileCacheClassRef Instance;
			public PixelTileCacheClassRef()
			{
				FInstanceTypeHandle = typeof(PixelTileCache).TypeHandle;
				FClassParent = Elrevia.Vcl.TList.TListClass.SharedInstance;
			}
			static PixelTileCacheClassRef()
			{
				Instance = new PixelTileCacheClassRef();
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(PixelTileCache).TypeHandle);
			}
			public virtual object CreateInstance([In] LorlaRel.NDK.TGIS_FilePixelStoreAbstract2 pixelStore)
			{
				object instance = new PixelTileCache(pixelStore);
				return instance;
			}
		}
	}
}
namespace TileHeaders
{
	[StructLayout(LayoutKind.Auto)]
	internal struct TileHeader
	{
		public int Version;
		public byte[] Buffer;
		public int Offset;
		public int Length;
		public int Flags;
	}
}
namespace Links
{
	/// <summary>
	/// Holds two linked objects, a parent node, an arc label and a visited flag; the class itself
	/// has no traversal logic.
	/// </summary>
	internal class TopologyNode
	{
		public Objects.DelphiObject Left;
		public Objects.DelphiObject Right;
		public TopologyNode Parent;
		public EdgeKindModel.ArcLabel Vertex;
		public bool Visited;
		public void ReleaseObject()
		{
			Elrevia.Delphi.TObjectHelper.Free(this);
		}
		[return: TAliasTypeAttribute(typeof(Elrevia.Delphi.ClassRef))]
		public Elrevia.Delphi.ClassRef GetClassType()
		{
			return Elrevia.Delphi.TObjectHelper.ClassType(this);
		}
		[TMethodAttribute(4)]
		public static string GetClassName(TopologyNodeClassRef classRef)
		{
			return Elrevia.Delphi.TObjectHelper.ClassName(classRef);
		}
		[TMethodAttribute(4)]
		public static bool IsClassNamed(TopologyNodeClassRef classRef, [In] string name)
		{
			return Elrevia.Delphi.TObjectHelper.ClassNameIs(classRef, name);
		}
		[TMethodAttribute(4)]
		[return: TAliasTypeAttribute(typeof(Elrevia.Delphi.ClassRef))]
		public static Elrevia.Delphi.ClassRef GetClassParent(TopologyNodeClassRef classRef)
		{
			return Elrevia.Delphi.TObjectHelper.ClassParent(classRef);
		}
		[TMethodAttribute(4)]
		public static System.Type GetClassInfo(TopologyNodeClassRef classRef)
		{
			return Elrevia.Delphi.TObjectHelper.ClassInfo(classRef);
		}
		[TMethodAttribute(4)]
		public static bool InheritsFromClass(TopologyNodeClassRef classRef, Elrevia.Delphi.ClassRef parentClass)
		{
			return Elrevia.Delphi.TObjectHelper.InheritsFrom(classRef, parentClass);
		}
		[TMethodAttribute(4)]
		public static System.Reflection.MemberInfo GetMethodAddress(TopologyNodeClassRef classRef, [In] string name)
		{
			return Elrevia.Delphi.TObjectHelper.MethodAddress(classRef, name);
		}
		[TMethodAttribute(4)]
		public static string GetMethodName(TopologyNodeClassRef classRef, System.Reflection.MemberInfo method)
		{
			return Elrevia.Delphi.TObjectHelper.MethodName(classRef, method);
		}
		public object GetFieldAddress([In] string name)
		{
			return Elrevia.Delphi.TObjectHelper.FieldAddress(this, name);
		}
		public void DispatchMessage(ref object message)
		{
			Elrevia.Delphi.TObjectHelper.Dispatch(this, ref message);
		}
		[ComVisible(false)]
		[CLSCompliant(false)]
		public class TopologyNodeClassRef : Elrevia.Delphi.ClassRef
		{
			public static TopologyNodeClassRef Instance;
			public TopologyNodeClassRef()
			{
				FInstanceTypeHandle = typeof(TopologyNode).TypeHandle;
			}
			static TopologyNodeClassRef()
			{
				Instance = new TopologyNodeClassRef();
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TopologyNode).TypeHandle);
			}
			public virtual object CreateInstance()
			{
				object instance = new TopologyNode();
				return instance;
			}
		}
	}
}
namespace AddressMatching
{
	/// <summary>
	/// Pairs a name index with an address text; Dispose only sets the Disposed flag and frees
	/// neither field.
	/// </summary>
	internal class AddressMatcher : System.IDisposable
	{
		public NameIndexing.NameIndex Query;
		public string AddressText;
		protected internal bool Disposed;
		public AddressMatcher()
		{
		}
		public virtual void Dispose()
		{
			if (!Disposed)
			{
				Disposed = true;
			}
		}
		public void ReleaseObject()
		{
			Elrevia.Delphi.TObjectHelper.Free(this);
		}
		[return: TAliasTypeAttribute(typeof(Elrevia.Delphi.ClassRef))]
		public Elrevia.Delphi.ClassRef GetClassType()
		{
			return Elrevia.Delphi.TObjectHelper.ClassType(this);
		}
		[TMethodAttribute(4)]
		public static string GetClassName(AddressMatcherClassRef classRef)
		{
			return Elrevia.Delphi.TObjectHelper.ClassName(classRef);
		}
		[TMethodAttribute(4)]
		public static bool IsClassNamed(AddressMatcherClassRef classRef, [In] string name)
		{
			return Elrevia.Delphi.TObjectHelper.ClassNameIs(classRef, name);
		}
		[TMethodAttribute(4)]
		[return: TAliasTypeAttribute(typeof(Elrevia.Delphi.ClassRef))]
		public static Elrevia.Delphi.ClassRef GetClassParent(AddressMatcherClassRef classRef)
		{
			return Elrevia.Delphi.TObjectHelper.ClassParent(classRef);
		}
		[TMethodAttribute(4)]
		public static System.Type GetClassInfo(AddressMatcherClassRef classRef)
		{
			return Elrevia.Delphi.TObjectHelper.ClassInfo(classRef);
		}
		[TMethodAttribute(4)]
		public static bool InheritsFromClass(AddressMatcherClassRef classRef, Elrevia.Delphi.ClassRef parentClass)
		{
			return Elrevia.Delphi.TObjectHelper.InheritsFrom(classRef, parentClass);
		}
		[TMethodAttribute(4)]
		public static System.Reflection.MemberInfo GetMethodAddress(AddressMatcherClassRef classRef, [In] string name)
		{
			return Elrevia.Delphi.TObjectHelper.MethodAddress(classRef, name);
		}
		[TMethodAttribute(4)]
		public static string GetMethodName(AddressMatcherClassRef classRef, System.Reflection.MemberInfo method)
		{
			return Elrevia.Delphi.TObjectHelper.MethodName(classRef, method);
		}
		public object GetFieldAddress([In] string name)
		{
			return Elrevia.Delphi.TObjectHelper.FieldAddress(this, name);
		}
		public void DispatchMessage(ref object message)
		{
			Elrevia.Delphi.TObjectHelper.Dispatch(this, ref message);
		}
		[ComVisible(false)]
		[CLSCompliant(false)]
		public class AddressMatcherClassRef : Elrevia.Delphi.ClassRef
		{
			public static AddressMatcherClassRef Instance;
			public AddressMatcherClassRef()
			{
				FInstanceTypeHandle = typeof(AddressMatcher).TypeHandle;
			}
			static AddressMatcherClassRef()
			{
				Instance = new AddressMatcherClassRef();
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(AddressMatcher).TypeHandle);
			}
			public virtual object CreateInstance()
			{
				object instance = new AddressMatcher();
				return instance;
			}
		}
	}
}
