/*
 * Keeps a most-recently-used cache of cell bitmaps. Each entry is keyed by an id and an origin
 * point, and holds a bitmap serialized into a stream. TryRecord saves the pixel store's current
 * cellBitmap into a matching or new entry, and TryRestore loads a matching entry back into
 * cellBitmap. Both move the hit to index 0, so the tail holds the least recently used entry.
 * Capacity2 bounds the list, and Trim, eviction and Dispose free every entry they drop.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

using Elrevia.Vcl;
using DelphiObjects;
namespace CellSync
{
	internal class PixelHistoryList : TList
	{
		[ComVisible(false)]
		[CLSCompliant(false)]
		public class PixelHistoryListFactory : TList.TListClass
		{
			public static new PixelHistoryListFactory Instance;

			public PixelHistoryListFactory()
			{
				base.FInstanceTypeHandle = typeof(PixelHistoryList).TypeHandle;
				base.FClassParent = TList.TListClass.SharedInstance;
			}

			static PixelHistoryListFactory()
			{
				PixelHistoryListFactory.Instance = new PixelHistoryListFactory();
				// Runs PixelHistoryList's static constructor, which in turn runs GisPixelStore's,
				// before the factory creates lists.
				RuntimeHelpers.RunClassConstructor(typeof(PixelHistoryList).TypeHandle);
			}

			public virtual object Create([In] LorlaRel.NDK.TGIS_PixelStore pixelStore)
			{
				object result = new PixelHistoryList(pixelStore);
				return result;
			}
		}

		internal int MaxCount;

		internal LorlaRel.NDK.TGIS_PixelStore PixelStore;

		public PixelHistoryList([In] LorlaRel.NDK.TGIS_PixelStore _pixelStore)
		{
			PixelStore = _pixelStore;
			// Default capacity of 15; later changes go through Capacity2, which trims any excess.
			MaxCount = 15;
		}

		static PixelHistoryList()
		{
			RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisPixelStore).TypeHandle);
		}

		internal void Trim([In] int count)
		{
			if (count < 0)
			{
				MaxCount = 0;
			}
			else
			{
				MaxCount = count;
			}
			// Example: with Count 20 and count 15, lastIndex is 19 and stopIndex becomes 14 after
			// the decrement, so indexes 19 down to 15 are freed and deleted, leaving 15. Nothing
			// is removed when Count is already within the limit, and a negative count was clamped
			// to 0.
			int lastIndex = base.Count - 1;
			checked
			{
				int index;
				int stopIndex = this.Capacity2;
				index = lastIndex;
				if (stopIndex <= index)
				{
					stopIndex--;
					do
					{
						DelphiObjectBase entry = base[index] as DelphiObjectBase;
						entry.FreeInstance();
						// Deleting from the tail keeps the lower indexes still to be visited
						// valid.
						Delete(index);
						index--;
					}
					while (index != stopIndex);
				}
			}
		}

		internal void MoveToFront([In] int index)
		{
			// Index 0 is already the front, so nothing moves.
			if (index != 0)
			{
				DelphiObjectBase entry = base[index] as DelphiObjectBase;
				Delete(index);
				base.Insert(0, entry);
			}
		}

		public override void Dispose()
		{
			// The flag makes a second Dispose a no-op, so entries are never freed twice.
			if (!this.Disposed_)
			{
				int firstIndex = 0;
				checked
				{
					int endIndex = base.Count - 1;
					int index = firstIndex;
					if (endIndex >= index)
					{
						endIndex++;
						do
						{
							DelphiObjectBase entry = base[index] as DelphiObjectBase;
							entry.FreeInstance();
							index++;
						}
						while (index != endIndex);
					}
				}
				base.Dispose();
				this.Disposed_ = true;
			}
		}

		public bool TryRestore([In] int id, [In] TPoint origin)
		{
			DelphiObjectBase entry;
			bool result = false;
			checked
			{
				int firstIndex = 0;
				int endIndex = base.Count - 1;
				int index = firstIndex;
				if (endIndex >= index)
				{
					endIndex++;
					do
					{
						entry = base[index] as DelphiObjectBase;
						if (entry.Index == id && entry.Origin.X == origin.X && entry.Origin.Y == origin.Y)
						{
							// The current bitmap is freed and replaced by a fresh one, loaded from
							// the entry's stream after rewinding it so reading starts at the
							// beginning.
							PixelStore.cellBitmap.Free();
							PixelStore.cellBitmap = new TBitmap();
							entry.Stream.Position = 0L;
							PixelStore.cellBitmap.LoadFromStream((TStream)entry.Stream);
							MoveToFront(index);
							result = true;
							break;
						}
						index++;
					}
					while (index != endIndex);
				}
			}
			return result;
		}

		public bool TryRecord([In] int id, [In] TPoint origin)
		{
			PointData.PointRecord key;
			key.Point = origin;
			key.Id = id;
			bool result = false;
			checked
			{
				int firstIndex = 0;
				int endIndex = base.Count - 1;
				int index = firstIndex;
				if (endIndex >= index)
				{
					endIndex++;
					do
					{
						DelphiObjectBase entry = base[index] as DelphiObjectBase;
						if (entry.Index == key.Id && entry.Origin.X == key.Point.X && entry.Origin.Y == key.Point.Y)
						{
							// A hit overwrites the entry with the current bitmap and returns true.
							// A false result means a new entry was added instead.
							PixelHistoryList.StoreEntry(this, ref key, entry);
							result = true;
							MoveToFront(index);
							return result;
						}
						index++;
					}
					while (index != endIndex);
				}
				// At capacity the tail entry, the least recently used, is freed and dropped before
				// the new one goes in at the front. For example, with 15 entries and Capacity2 of
				// 15, the entry at index 14 is evicted.
				if (base.Count > 0 && base.Count >= this.Capacity2)
				{
					DelphiObjectBase oldest = base[base.Count - 1] as DelphiObjectBase;
					oldest.FreeInstance();
					Delete(base.Count - 1);
				}
				DelphiObjectBase newEntry = new DelphiObjectBase();
				PixelHistoryList.StoreEntry(this, ref key, newEntry);
				base.Insert(0, newEntry);
			}
			return result;
		}

		[System.ComponentModel.Browsable(false)]
		public int Capacity2
		{
			get
			{
				int result = MaxCount;
				return result;
			}
			[param: In]
			set
			{
				// Setting goes through Trim, so lowering the value frees surplus tail entries at
				// once, and negative values become 0.
				Trim(value);
			}
		}

		private static void StoreEntry([In] PixelHistoryList list, [In] ref PointData.PointRecord key, [In] DelphiObjectBase entry)
		{
			checked
			{
				// Rekeys the entry, then empties its stream before saving, so no bytes from an
				// older, larger bitmap remain.
				entry.Index = key.Id;
				entry.Origin.X = key.Point.X;
				entry.Origin.Y = key.Point.Y;
				((TStream)entry.Stream).Size = 0L;
				list.PixelStore.cellBitmap.SaveToStream((TStream)entry.Stream);
			}
		}
	}
}
