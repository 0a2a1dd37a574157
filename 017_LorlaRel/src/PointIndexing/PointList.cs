/*
 * Keeps GeoPointRecord entries in a TList ordered by point X, then Y, and reports which index
 * values are stored at a given point. AddOrUpdate finds the slot by linear scan, and GetValuesAt
 * stops at the first larger X, so it finds every match only while that order holds.
 */
using System;
using System.Runtime.InteropServices;
using Elrevia.Delphi;
using Elrevia.Delphi.System;
using Elrevia.Vcl;
using LorlaRel.NDK;
namespace PointIndexing
{
	internal class PointList : TList
	{
		/// <summary>
		/// The Disposed_ flag lets repeated calls reach base.Dispose only once.
		/// </summary>
		public override void Dispose()
		{
			if (!Disposed_)
			{
				base.Dispose();
				Disposed_ = true;
			}
		}
		
		[System.CLSCompliant(false)]
		[ComVisible(false)]
		public class PointListMetaclass : TList.TListClass
		{
			public static PointListMetaclass Instance = new PointListMetaclass();
			public PointListMetaclass()
			{
				FInstanceTypeHandle = typeof(PointList).TypeHandle;
				FClassParent = TList.TListClass.SharedInstance;
			}
			public virtual System.Object CreateInstance()
			{
				System.Object Result = new PointList();
				return Result;
			}
		}
		
		public void AddOrUpdate(TGIS_Point b, int c)
		{
			int d;
			int e;
			int i;
			int p;
			// i stays -1 when no entry sorts at or after b, which means append. It becomes -2 when
			// the slot already holds the same point with the same index, so nothing is added.
			// Example: with X values 1 and 3, adding X 2 stops at position 1 and inserts there.
			i = -1;
			p = 0;
			e = this.Count - 1;
			d = p;
			GisInterop.GeoPointRecord n = new GisInterop.GeoPointRecord();
			if (e >= d)
			{
				e++;
				do
				{
					n = (GisInterop.GeoPointRecord)this[d];
					if (n.Point.X >= b.X)
					{
						if (n.Point.X == b.X)
						{
							if (n.Point.Y >= b.Y)
							{
								if (n.Index == c && n.Point.X == b.X && n.Point.Y == b.Y)
								{
									i = -2;
									break;
								}
								else
								{
									i = d;
									break;
								}
							}
						}
						else
						{
							i = d;
							break;
						}
					}
				} while (++d != e);
			}
			if (i > -2)
			{
				n.Point = b;
				n.Index = c;
				if (i < 0)
				{
					this.Add((Object)n);
				}
				else
				{
					this.Insert(i, (Object)n);
				}
			}
		}
		
		public void GetValuesAt(TGIS_Point b, ref TStrings c)
		{
			int f;
			int e;
			int i;
			int p;
			System.String s;
			p = 0;
			e = this.Count - 1;
			f = p;
			if (e >= f)
			{
				e++;
				do
				{
					GisInterop.GeoPointRecord n = (GisInterop.GeoPointRecord)this[f];
					if (n.Point.X >= b.X)
					{
						if (n.Point.X <= b.X)
						{
							if (n.Point.Y >= b.Y)
							{
								if (n.Point.Y == b.Y)
								{
									i = n.Index;
									s = System.Convert.ToString(i);
									c.Add(s);
								}
							}
						}
						else
						{
							break;
						}
					}
				} while (++f != e);
			}
		}
	}
}
