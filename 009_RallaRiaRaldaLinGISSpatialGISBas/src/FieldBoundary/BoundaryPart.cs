/*
 * Finds and tidies stretches of a closed point chain that are candidates for straight
 * field-boundary segments. Each BoundaryPart is a window of Count indices starting at
 * StartingIndex that can wrap past the chain's end. ChkInclination tests whether the points of a
 * window stay close to, and on one side of, the line joining its ends. BoundaryParts drops windows
 * that overlap earlier ones, trims their ends and splits a wrap-around. Two comparers order parts
 * by length or by start.
 */
using System;
using System.Collections;
using RallaRia.RaldaLin.GIS.Spatial.GISBase;
using RallaRia.GISGeneral;

using RallaRia.Exceptions;

namespace RallaRia.RaldaLin.GIS.Spatial.GISBase.FieldBoundary
{
	internal class BoundaryPart
	{
		private PairsChain _chain;
		private int _startingIndex;
		private int _count;
			
		public BoundaryPart(PairsChain chain, int start, int count)
		{
			_chain = chain;
			_startingIndex = start;
			_count = count;
		}
		public PairsChain Chain
		{
			get { return _chain; }
		}
		public int StartingIndex
		{
			get { return _startingIndex; }
			set { _startingIndex = value; }
		}
		public int Count
		{
			get { return _count; }
			set { _count = value; }
		}
		public bool ChkInclination(FieldBoundaryGrid grid, double criticalValue, bool inDm)
		{
			// Both ends are reduced modulo the chain length. For example, start 8 and count 4 on a
			// 10-point chain give start 8 and end 1, so the loop checks indices 9 and 0.
			int start = StartingIndex % Chain.Count;
			int end = (StartingIndex + Count -1) % Chain.Count;
			
			double area= Chain.GetSignedArea(start, Count);
			// A window whose signed area has an absolute value above 2 is rejected before any
			// distance is checked.
			if (Math.Abs(area) > 2)
				return false;
			Coordinate coord1 = grid.GetPoint(Chain[start]);
			Coordinate coord2 = grid.GetPoint(Chain[end]);
			// These are the coefficients of the line through the two end points, so the signed
			// distance of (x, y) is (a·x + b·y + c) / sqrt(a² + b²).
			double a = (coord2.Y - coord1.Y);
			double b = (coord1.X-coord2.X);
			double c = (coord2.X * coord1.Y - coord1.X * coord2.Y);
			double sqrAB =  Math.Sqrt(a*a+b*b);
			bool valid = true;
			for (int i = (start+1)%Chain.Count; i != end; i = (i+1)%Chain.Count)
			{
				Coordinate pt = grid.GetPoint(Chain[i]);
				double distance = (a*pt.X+b*pt.Y+c)/sqrAB;
				// Each inner point must be at a distance from 0 up to, but not including,
				// criticalValue. If the two ends are at the same place, the division gives NaN or
				// ±infinity, which also fails. With Count 2 there are no inner points, so the
				// window is valid.
				if (double.IsNaN(distance) || distance >= criticalValue  || distance < 0)
				{
					valid = false;
					break;
				}
			}
			return valid;
		}
		public bool Overlap(BoundaryPart part2)
		{
			bool value = false;
			// Windows on different chains, and windows of 2 points or fewer, never count as
			// overlapping.
			if (Chain == part2.Chain && Count > 2 && part2.Count > 2)
			{
				int end = (StartingIndex + Count - 1) % Chain.Count;
				int end2 = (part2.StartingIndex + part2.Count - 1) % part2.Chain.Count;
				// Each end of one window, and that end shifted by one chain length, is tested
				// against the inside of the other window, in both directions. The windows overlap
				// if any end falls strictly inside the other window.
				value = !(((StartingIndex <= part2.StartingIndex ||
					StartingIndex >= part2.StartingIndex + part2.Count - 1) &&
					(StartingIndex+Chain.Count <= part2.StartingIndex ||
					StartingIndex+Chain.Count >= part2.StartingIndex + part2.Count - 1) &&
					(end <= part2.StartingIndex ||
					end >= part2.StartingIndex + part2.Count - 1) &&
					(end + Chain.Count <= part2.StartingIndex ||
					end+Chain.Count >= part2.StartingIndex + part2.Count - 1)) &&
					(( part2.StartingIndex <= StartingIndex ||
					part2.StartingIndex >= StartingIndex + Count - 1) &&
					(part2.StartingIndex + part2.Chain.Count <= StartingIndex ||
					part2.StartingIndex + part2.Chain.Count >= StartingIndex + Count -1)&&
					(end2 <= StartingIndex ||
					end2 >= StartingIndex + Count - 1)&&
					(end2+part2.Chain.Count <= StartingIndex ||
					end2 + part2.Chain.Count >= StartingIndex + Count - 1)));
			}
			return value;
		}
	}
	/// <summary>
	/// compares parts after count.
	/// </summary>
	internal class ComparerPart1: IComparer
	{
		public int Compare (object x, object y)
		{
			if (x is BoundaryPart && y is BoundaryPart)
			{
				BoundaryPart v = (BoundaryPart) x;
				BoundaryPart w = (BoundaryPart) y;
				// Puts longer parts first; parts of equal length are ordered by smaller start
				// index first.
				if (v.Count > w.Count) return -1;
				if (v.Count < w.Count) return 1;
				if (v.StartingIndex < w.StartingIndex) return -1;
				if (v.StartingIndex > w.StartingIndex) return 1;
				return 0;
			}
			ExceptionManager.Throw(new ArgumentException(Strings.NotBoundaryPart));
			return 0;
		}
	}
	/// <summary>
	/// compares parts after startIndex.
	/// </summary>
	internal class ComparerPart2: IComparer
	{
		public int Compare (object x, object y)
		{
			if (x is BoundaryPart && y is BoundaryPart)
			{
				BoundaryPart v = (BoundaryPart) x;
				BoundaryPart w = (BoundaryPart) y;
				// Puts larger start indices first, so the sort gives descending StartingIndex.
				if (v.StartingIndex <= w.StartingIndex)
				{
					if (v.StartingIndex >= w.StartingIndex)
						return 0;
					else
						return 1;
				}
				else
					return -1;
			}
			ExceptionManager.Throw(new ArgumentException(Strings.NotBoundaryPart));
			return 0;
		}
	}
	//////////////////////////////////////////////////////////////////////
	internal class BoundaryParts : ArrayList
	{
		public void Dump()
		{
			Console.WriteLine("Boundary Parts Dump:");
			foreach (BoundaryPart part in this) Console.WriteLine("start: {0}; count: {1}; (from {2} to {3})", part.StartingIndex, part.Count, part.Chain[part.StartingIndex], part.Chain[part.StartingIndex+part.Count-1]);
			Console.WriteLine("End of Parts");
		}
		public BoundaryParts RemoveOvelappedParts()
		{
			// A part that overlaps any earlier surviving part in the list gets Count 0. Earlier
			// entries therefore take priority.
			for (int i = 1; i < Count; i++)
			{
				BoundaryPart p1 = (BoundaryPart)this[i];
				if (p1.Count > 0)
				{
					for (int j = 0; j < i; j++)
					{
						BoundaryPart p2 = (BoundaryPart)this[j];
						if (p2.Count > 0 && p1.Overlap(p2))
						{
							p1.Count = 0;
							break;
						}
					}
				}
			}
			BoundaryParts newParts = new BoundaryParts();
			BoundaryPart newPart2 = null;
			foreach (BoundaryPart p in this)
			{
				// Drops one index from each end. For example, on a 10-point chain, start 8 and
				// count 5 become start 9 and count 3, and lastIndex is (9 + 3 - 1) mod 10 = 1.
				// Because 1 < 9, the part is split into index 9 alone and a new part at indices 0
				// to 1.
				if (p.Count > 2)
				{
					p.Count -= 2;
					p.StartingIndex = Modulus(p.StartingIndex+1, p.Chain.Count);
					int lastIndex = Modulus(p.StartingIndex + p.Count - 1, p.Chain.Count);
					if (lastIndex < p.StartingIndex)
					{
						newPart2 = new BoundaryPart(p.Chain, 0, lastIndex + 1);
						p.Count = p.Chain.Count -  p.StartingIndex;
					}
					newParts.Add(p);
				}
			}
			if (newPart2 != null)
			{
				newParts.Add(newPart2);
			}
			newParts.Sort(new ComparerPart2());
			return newParts;
		}

		/// <summary>
		/// Always returns a result in 0 to mod - 1, so -1 with mod 10 gives 9, where the % operator
		/// alone would give -1.
		/// </summary>
		private static int Modulus(int number, int mod)
		{
			int result = number % mod;
			if (result < 0)
				result += mod;
			return result;
		}
	}
}
