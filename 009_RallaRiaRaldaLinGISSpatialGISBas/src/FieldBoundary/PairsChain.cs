using System;
using System.Collections;
using System.Globalization;

using RallaRia.Exceptions;

namespace RallaRia.RaldaLin.GIS.Spatial.GISBase.FieldBoundary
{
	#region Auxiliary Classes

	/// <summary>
	/// Helper class for thinning and polygon search
	/// </summary>
	internal class IntPair
	{
		/// <summary>
		/// First
		/// </summary>
		public int First;
		
		/// <summary>
		/// Second
		/// </summary>
		public int Second;

		/// <summary>
		/// constructor
		/// </summary>
		/// <param name="first"></param>
		/// <param name="second"></param>
		public IntPair(int first, int second)
		{
			First = first;
			Second = second;
		}

		/// <summary>
		/// Provides the hashcode required
		/// </summary>
		/// <returns></returns>
		public override int GetHashCode()
		{
			// Multiplying First by 37 before the XOR keeps (1,2) and (2,1) from hashing alike;
			// Equals compares both fields, so the pair can key the look-up table.
			return First * 37 ^ Second;
		}

		/// <summary>
		/// Returns true if the input object is equal to this one
		/// </summary>
		/// <param name="obj"></param>
		/// <returns></returns>
		public override bool Equals(object obj)
		{
			IntPair intPairEqual = obj as IntPair;

			//begin
			return (intPairEqual != null && 
					First == intPairEqual.First && 
					Second == intPairEqual.Second);
		}

		/// <summary>
		/// returns the message  
		/// </summary>
		/// <returns></returns>
		public override string ToString()
		{
			return string.Format(CultureInfo.InvariantCulture, "({0}, {1})", First, Second);
		}

		/// <summary>
		/// up
		/// </summary>
		/// <returns></returns>
		public IntPair Up()
		{
			return new IntPair(First+1, Second);
		}

		/// <summary>
		/// down
		/// </summary>
		/// <returns></returns>
		public IntPair Down()
		{
			return new IntPair(First-1, Second);
		}

		/// <summary>
		/// left
		/// </summary>
		/// <returns></returns>
		public IntPair Left()
		{
			return new IntPair(First, Second-1);
		}

		/// <summary>
		/// right
		/// </summary>
		/// <returns></returns>
		public IntPair Right()
		{
			return new IntPair(First, Second+1);
		}
	}
	#endregion


	/// <summary>
	/// Chain of nearby within the field boundary pixels.
	/// </summary>
	internal class PairsChain : ArrayList
	{
		/// <summary>
		/// map pointer to index
		/// </summary>
		private Hashtable _pair2Index = new Hashtable(16);

		/// <summary>
		/// Returns pair at a given index
		/// </summary>
		public IntPair this[int index]
		{
			// Indexing wraps around the chain, so -1 gives the last pair and Count gives the
			// first; an empty chain divides by zero and throws.
			get { return (IntPair)base[(index+Count)%Count]; }
		}


		/// <summary>
		/// Id assigned to chain
		/// </summary>
		private int _id = -1;
		public int Id
		{
			get { return _id; }
			set { _id = value; }
		}

		#region Polygon Search Support

		/// <summary>
		/// Adds pair and keeps it in the look-up table
		/// </summary>
		public override int Add(object value)
		{
			// Only IntPair values are accepted, so the look-up table stays in step with the list;
			// adding a pair that is already present throws from Hashtable.Add.
			IntPair tmp = value as IntPair;

			//begin
			if (tmp != null)
			{
				int index = base.Add(value);

				_pair2Index.Add(tmp, index);
				return index;
			}
			else
			{
				ExceptionManager.Throw(new ArgumentException());
				return -1;
			}
		}

		/// <summary>
		/// Adds pair and keeps it in the look-up table, if this pair is not in the chain.
		/// Returns the index of the added pair, or -1 if it was already present.
		/// </summary>
		public int AddIfNotExist(object value)
		{
			IntPair pair = value as IntPair;

			//begin
            if (pair != null)
            {
                int index = -1;
                
                // A pair already present is left alone, and -1 is returned to signal this.
                if (!_pair2Index.Contains(pair))
                {
                    index = base.Add(value);
                    _pair2Index.Add(pair, index);
                }

                return index;
            }
            else
            {
                ExceptionManager.Throw(new ArgumentException());
                return -1;
            }
		}

		/// <summary>
		/// Returns a look-up tables index of a given pair
		/// </summary>
		public int GetIndex(IntPair pair)
		{
			object tmp = _pair2Index[pair];

			//begin
			if (tmp == null)
			{
				return -1;
			}
			else
			{
				return (int)tmp;
			}
		}

		/// <summary>
		/// Removes pair
		/// </summary>
		public override void Remove(object obj)
		{
			// Removing shifts every later item down, so the stored indexes of those pairs are
			// renumbered afterwards.
			base.Remove(obj);

			IntPair pair = obj as IntPair;
            
            //begin
            if (pair != null)
			{
				_pair2Index.Remove(pair);
			}
			RebuildIndex();
		}

		/// <summary>
		/// Rebuilds the look-up table from the current order of the pairs
		/// </summary>
		private void RebuildIndex()
		{
			_pair2Index.Clear();
			for (int i=0; i<Count; i++)
			{
				_pair2Index[base[i]] = i;
			}
		}

		/// <summary>
		/// Dumps points of this chain
		/// </summary>
		public void Dump()
		{
			Console.WriteLine("Chain Dump id={0}; area = {1}", _id, GetSignedArea());
			for (int i=0; i<Count; i++)
			{
				Console.WriteLine("#{0}: {1}", i, this[i]);
			}
			Console.WriteLine("End of Chain Dump");
		}

		/// <summary>
		/// Reduce the chain by eliminating middle points of straight chain ends. 
		/// </summary>
		public void EliminateIntermediatePoints()
		{
			int deltaFirst = 0;
			int deltaSecond = 0;

			int eliminated = 0;

			//begin
			for (int i=1; i<Count; i++)
			{
				int currentDeltaFirst = this[i].First - this[i-1].First;
				int currentDeltaSecond = this[i].Second - this[i-1].Second;

				// Points are compared from the third point on, so the first step sets the
				// direction; the middle point of three collinear, evenly spaced points is dropped.
				if (i >= 2 && currentDeltaFirst == deltaFirst && currentDeltaSecond == deltaSecond)
				{
					eliminated++;
					// A First of -1 marks a point for removal; this relies on grid coordinates
					// never being negative.
					this[i-1].First = -1;		// mark for elimination
				}

				deltaFirst = currentDeltaFirst;
				deltaSecond = currentDeltaSecond;
			}

			// ==> Cleaning
			if (eliminated > 0)
			{
				int cntSubtract = 0;
				for (int i=0; i < Count; i++)
				{
					if (this[i].First < 0)
					{
						cntSubtract ++;
					}
					else
					{
						// Surviving points are compacted towards the front in order, and the tail
						// that is left over is cut off; the look-up table is rebuilt after
						// this.
						this[i - cntSubtract].First = this[i].First;
						this[i - cntSubtract].Second = this[i].Second;
					}
				}
				RemoveRange(Count - eliminated, eliminated);
				RebuildIndex();
			}
		}

		/// <summary>
		/// Computes twice signed area of polygon using the algorithm
		/// O(n) loops.
		/// If the output is negative -- the points in cyclic plus order
		/// otherwise -- they are in minus order. 
		/// </summary>
		public double GetSignedArea()
		{
			return GetSignedArea(0, Count);
		}

		/// <summary>
		/// Computes twice signed area of polygon using the algorithm
		/// O(n) loops.
		/// If the output is negative -- the points in cyclic plus order
		/// otherwise -- they are in minus order. 
		/// </summary>
		public double GetSignedArea(int startIndex, int count)
		{
			double twiceArea = 0;
			
			//begin
			if (count >= 3)
			{
				// The shoelace sum uses Second as x and First as y. Worked example: unit square
				// (0,0),(0,1),(1,1),(1,0) gives a magnitude of 1.
				double firstFirst = this[startIndex].Second;
				double firstSecond = this[startIndex].First;

				double prevFirst = firstFirst;
				double prevSecond = firstSecond;

				// Indexes wrap around, so a run can start near the end of the chain and continue
				// from its start.
				for (int i=1; i<count; i++)
				{
					int ind = (startIndex+i) % Count;

					double first = this[ind].Second;
					double second = this[ind].First;

					twiceArea += (first - prevFirst) * (second + prevSecond);

					prevFirst = first;
					prevSecond = second;
				}
				twiceArea += (firstFirst - prevFirst) * (firstSecond + prevSecond);
			}
			return twiceArea / 2.0;
		}

		/// <summary>
		/// Extracting monotonous part of the chain starting at a given index
		/// Returns the length of the ending part
		/// </summary>
		public int ExtractMonotonousPart(int startingIndex)
		{
			int length = 0;

			/* 
			 * the sign of deltas
			 * delta can either change sign at the same time when the mono-thing start or
			 * before.
			 * we remember part that appears to be "right" after the start
			 * */
			int signDeltaFirst = 0;
			int signDeltaSecond = 0;

			int i;
			int index = 0;
			int prevIndex = 0;

			//begin
			for (i=0; i < Count; i++)
			{
				index = (startingIndex + i) % Count;
				// Deltas are taken only from the third point on, so the first step from the start
				// is not included in the sign check.
				if (i > 1)
				{
					int deltaFirst = this[index].Second - this[prevIndex].Second;
					int deltaSecond = this[index].First - this[prevIndex].First;

					int currSignDeltaFirst = Math.Sign(deltaFirst);
					int currSignDeltaSecond = Math.Sign(deltaSecond);

					if (signDeltaFirst == 0)
					{
						signDeltaFirst = currSignDeltaFirst;
					}

					if (signDeltaSecond == 0)
					{
						signDeltaSecond = currSignDeltaSecond;
					}

					//breaking sequence
					if (((currSignDeltaFirst != 0) && (currSignDeltaFirst != signDeltaFirst)) || 
						((currSignDeltaSecond != 0) && (currSignDeltaSecond != signDeltaSecond)))
					{
						break;
					}

					length = i ;
				}
				prevIndex = index;
			}

			// Runs shorter than 4 count as not monotonous and return 0.
			if (length < 4)
			{
				return 0;
			}
			else
			{
				return length;
			}
		}


		#region Extentent
		
		public ChainExtent GetExtent()
		{
			ChainExtent extent;
			// The chain must not be empty, because element 0 seeds the extent.
			extent.XMin = this[0].First;
			extent.XMax = extent.XMin;
			extent.YMin = this[0].Second;
			extent.YMax = extent.YMin;

			for (int i = 1; i < Count; ++i)
			{
				extent.XMin = Math.Min(extent.XMin, this[i].First);
				extent.XMax = Math.Max(extent.XMax, this[i].First);
				extent.YMin = Math.Min(extent.YMin, this[i].Second);
				extent.YMax = Math.Max(extent.YMax, this[i].Second);
			}

			return extent;
		}
		#endregion

		#endregion
	}


	/// <summary>
	/// Integer bounding extent of a chain
	/// </summary>
	internal struct ChainExtent
	{
		public int XMin;
		public int XMax;
		public int YMin;
		public int YMax;

		internal static ChainExtent GetExtentsUnion(ChainExtent extent1, ChainExtent extent2)
		{
			ChainExtent result = new ChainExtent();
			result.XMin = Math.Min(extent1.XMin, extent2.XMin);
			result.XMax = Math.Max(extent1.XMax, extent2.XMax);
			result.YMin = Math.Min(extent1.YMin, extent2.YMin);
			result.YMax = Math.Max(extent1.YMax, extent2.YMax);
			return result;
		}

		internal double GetArea()
		{
			// The values are widened to double before subtracting, so large coordinates cannot
			// overflow int.
			return ((double)XMax - XMin) * ((double)YMax - YMin);
		}
	}
}
