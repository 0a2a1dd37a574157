/*
 * Implements a string-to-string dictionary and a small event-args class that carries a name. The
 * dictionary hashes each key with a CRC-32 table into an array of buckets, and each bucket holds a
 * growable array of key/value pairs. Add, Find, Remove and the Data indexer all go through
 * FindItem, which hashes the key with HashFor and scans one bucket. On a miss, FindItem passes the
 * computed bucket index to AddItem. The bucket array, HashMask and the case mode are shared state,
 * and changing the bucket count or the case mode rebuilds every bucket through Rehash.
 */
using System;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using Elrevia.Delphi;

namespace LorlaRel.NDK
{
    [TUnitName("LorlaRel.NDK.GisDefs")]
    public class TGIS_HashStringList : IDisposable
    {
        /// <summary>
        /// Set to BucketCount - 1 in ResizeBuckets; HashFor ANDs the CRC with it to pick a bucket,
        /// so 256 buckets give mask 255 and the low 8 bits of the CRC decide.
        /// </summary>
        internal uint HashMask = default;
        internal TGIS_HashStr[] Buckets;
        internal int BucketCount;
        internal bool IsLoaded;
        /// <summary>
        /// True only while Clear runs; the finally block in Clear resets it.
        /// </summary>
        internal bool IsClearing;
        internal bool CaseSensitiveMode = default;
        protected internal bool Disposed_ = default;

        /// <summary>
        /// Lookup table for the byte-wise CRC in HashFor. The field initializer allocates it and
        /// the constructor fills it.
        /// </summary>
        internal int[] CrcTable = new int[256];

        public TGIS_HashStringList()
        {
            // Runs before the CRC table is filled. This works only because Buckets is still null,
            // so Rehash returns without calling HashFor.
            HashLevel = 8;
            int index;
            index = 0;
            // Builds the standard reflected CRC-32 table: for each byte value, eight rounds shift
            // right and XOR in 0xEDB88320 whenever the low bit was 1.
            do
            {
                CrcTable[index] = index;
                int bit;
                bit = 8;
                do
                {
                    if ((CrcTable[index] & 1) != 0)
                    {
                        // The uint cast makes the shift logical, so the sign bit of the int entry
                        // is not copied into the high bits.
                        CrcTable[index] = (int)((uint)CrcTable[index] >> 1) ^ unchecked((int)
                          0xEDB88320);
                    }
                    else
                    {
                        CrcTable[index] = (int)((uint)CrcTable[index] >> 1);
                    }
                    bit--;
                } while (bit!=0);
                index++;
            } while (index!=256);
            CaseSensitiveMode = true;
        }

        /// <summary>
        /// Returns an empty string for an absent key, so a missing key and an empty value look the
        /// same; Find tells them apart.
        /// </summary>
        internal string GetData([In] string key)
        {
            string Result = default;
            int _hash;
            int _index;
            bool found;
            found = FindItem(key, out _hash, out _index);
            if (found)
            {
                Result = Hashs[_hash].Items[_index].Data;
            }
            else
            {
                Result = "";
            }
            return Result;
        }

        internal void SetData([In] string key, [In] string value)
        {
            int _hash;
            int _index;
            bool found;
            found = FindItem(key, out _hash, out _index);
            if (found)
            {
                Hashs[_hash].Items[_index].Data = value;
            }
            else
            {
                // On a miss, FindItem still reports the bucket the key hashes to, so the pair is
                // appended there without hashing again.
                AddItem(_hash, key, value);
            }
        }

        /// <summary>
        /// Treats value as an exponent, not a count: values below 8 become 8, and HashLevel = 10
        /// feeds 2^10 = 1024 to baj. The no-change test compares value with BucketCount itself.
        /// </summary>
        internal void ResizeBuckets([In] int value)
        {
            if (value != BucketCount)
            {
                double level;
                double count;
                level = Math.Max(8, value);
                count = Math.Pow(2.0, level);
                this.BucketCount = (int)Elrevia.Delphi.Units.System.baj(count);
                // Keeps the old array so Rehash can still read every existing pair after Buckets
                // is replaced.
                TGIS_HashStr[] oldBuckets = Buckets;
                // Existing entries are redistributed under the new mask.
                Array.Resize(ref Buckets, BucketCount);
                // Must be set before Rehash, because HashFor uses the mask to place each re-added
                // key.
                this.HashMask = (uint)(BucketCount - 1);
                Rehash(oldBuckets);
            }
        }

        /// <summary>
        /// Starts from a fresh, empty array and re-adds every pair under the current case mode and
        /// mask. AddItem appends without a lookup, so keys that now compare equal, such as "a" and
        /// "A" after switching to case-insensitive, both remain, and FindItem returns the first.
        /// </summary>
        private void Rehash(TGIS_HashStr[] oldBuckets)
        {
            // Null only before the first sizing from the constructor, when there is nothing to
            // move.
            if (oldBuckets == null)
            {
                return;
            }
            Buckets = new TGIS_HashStr[BucketCount];
            for (int i = 0; i < oldBuckets.Length; i++)
            {
                for (int j = 0; j < oldBuckets[i].Count; j++)
                {
                    string key = oldBuckets[i].Items[j].Item;
                    AddItem(HashFor(key), key, oldBuckets[i].Items[j].Data);
                }
            }
        }

        /// <summary>
        /// Runs a table-driven CRC-32 that starts from 0 and skips the final inversion, then masks
        /// the result to a bucket index. Case-insensitive mode uppercases the key first, so "abc"
        /// and "ABC" land together. A null or empty key hashes to 0.
        /// </summary>
        protected internal int HashFor([In] string _item)
        {
            int Result = default;
            string UpperItem;
            if (CaseSensitiveMode)
            {
                UpperItem = _item;
            }
            else if (_item!=null)
            {
                UpperItem = _item.ToUpper();
            }
            else
            {
                UpperItem = "";
            }
            Result = 0;
            int position = 1;
            int stop = UpperItem!=null ? UpperItem.Length : 0;
            if (stop >= position)
            {
                stop++;
                do
                {
                    // Only the low byte of each UTF-16 character enters the CRC, so 'A' (0x41) and
                    // U+0141 feed the same value.
                    int tableIndex = (UpperItem[position - 1] ^ Result) & 0xFF;
                    Result = (int)((uint)Result >> 8) ^ CrcTable[tableIndex];
                    position++;
                } while (position!=stop);
            }
            Result &= (int)HashMask;
            return Result;
        }

        /// <summary>
        /// Scans the key's bucket in order and returns true with the position of the first match.
        /// _hash is set even on a miss so callers can insert, while _index stays 0. CompareText is
        /// used when case-insensitive and bdb otherwise, with 0 meaning equal.
        /// </summary>
        protected internal bool FindItem([In] string _item, out int _hash, out int _index)
        {
            int index;
            int stop;
            bool Result = false;
            _index = 0;
            _hash = HashFor(_item);
            ref TGIS_HashStr bucket = ref Buckets[_hash];
            index = 0;
            // An empty bucket gives stop = -1 and skips the scan; the do/while body would
            // otherwise run once on index 0.
            stop = bucket.Count - 1;
            if (stop >= index)
            {
                stop++;
                do
                {
                    if (!CaseSensitiveMode)
                    {
                        if (Elrevia.Vcl.Units.SysUtils.CompareText(bucket.Items[index].Item, _item)==0)
                        {
                            _index = index;
                            Result = true;
                            break;
                        }
                    }
                    else if (Elrevia.Delphi.Units.System.bdb(bucket.Items[index].Item, _item)==0)
                    {
                        _index = index;
                        Result = true;
                        break;
                    }
                    index++;
                } while (index!=stop);
            }
            return Result;
        }

        /// <summary>
        /// Appends without checking for an existing key and returns _data. A full array grows by 4
        /// up to 8 slots, by 16 up to 64, and by a quarter after that: capacities run 0, 4, 8, 12,
        /// 28, 44, 60, 76, 95.
        /// </summary>
        protected internal string AddItem([In] int _hash, [In] string _item, [In] string _data)
        {
            string Result = default;
            int capacity;
            int growth;
            ref TGIS_HashStr bucket = ref Hashs[_hash];
            capacity = bucket.Items != null ? bucket.Items.Length : 0;
            if (bucket.Count == capacity)
            {
                if (capacity > 0x40)
                {
                    growth = capacity / 4;
                }
                else if (capacity > 8)
                {
                    growth = 16;
                }
                else
                {
                    growth = 4;
                }
                Array.Resize(ref bucket.Items, capacity + growth);
            }
            ref TGIS_HashStrItem entry = ref bucket.Items[bucket.Count];
            entry.Item = _item;
            entry.Data = _data;
            bucket.Count = bucket.Count + 1;
            Result = _data;
            return Result;
        }

        /// <summary>
        /// Shifts the later pairs down one slot, keeping their order, and returns the removed
        /// value. The array keeps its capacity.
        /// </summary>
        protected internal string DeleteItem([In] int _hash, [In] int _index)
        {
            string Result = default;
            int index;
            int stop;
            ref TGIS_HashStr bucket = ref Hashs[_hash];
            Result = bucket.Items[_index].Data;
            index = _index + 1;
            stop = bucket.Count - 1;
            if (stop >= index)
            {
                stop++;
                do
                {
                    bucket.Items[index - 1] = bucket.Items[index];
                    index++;
                } while (index!=stop);
            }
            // Blanks the freed tail slot so it no longer holds the moved strings.
            bucket.Items[bucket.Count - 1].Item = "";
            bucket.Items[bucket.Count - 1].Data = "";
            bucket.Count = bucket.Count - 1;
            return Result;
        }

        protected internal TGIS_HashStr[] Hashs
        {
            get
            {
                TGIS_HashStr[] Result = Buckets;
                return Result;
            }
        }

        /// <summary>
        /// Disposed_ makes repeat calls do nothing. Only the pairs are released; the bucket array
        /// stays.
        /// </summary>
        public virtual void Dispose()
        {
            if (!Disposed_)
            {
                Clear();
                Disposed_ = true;
            }
        }

        /// <summary>
        /// Inserts or overwrites. A new key returns _data from AddItem, but an existing key has its
        /// value updated and returns null.
        /// </summary>
        public string Add([In]string _item, [In]string _data)
        {
            string Result = default;
            int _hash;
            int _index;
            bool found;
            found = FindItem(_item, out _hash, out _index);
            if (found)
            {
                Hashs[_hash].Items[_index].Data = _data;
            }
            else
            {
                Result = AddItem(_hash, _item, _data);
            }
            return Result;
        }

        /// <summary>
        /// Returns the removed value, or an empty string when the key is absent.
        /// </summary>
        public string Remove([In]string _item)
        {
            string Result = "";
            int _hash;
            int _index;
            bool found;
            found = FindItem(_item, out _hash, out _index);
            if (found)
            {
                Result = DeleteItem(_hash, _index);
            }
            return Result;
        }

        /// <summary>
        /// Deletes each bucket's pairs from last to first, so DeleteItem never has to shift, then
        /// drops the item arrays. BucketCount and the mask stay as they are.
        /// </summary>
        public void Clear()
        {
            IsClearing = true;
            try
            {
                int stop;
                int bucketIndex;
                int itemIndex;
                bucketIndex = 0;
                stop = BucketCount - 1;
                if (stop>=bucketIndex)
                {
                    stop++;
                    do
                    {
                        itemIndex = Hashs[bucketIndex].Count - 1;
                        if (itemIndex >= 0)
                        {
                            do
                            {
                                DeleteItem(bucketIndex, itemIndex);
                                itemIndex--;
                            } while (itemIndex!=-1);
                        }
                        Hashs[bucketIndex].Count = 0;
                        Hashs[bucketIndex].Items = null;
                        bucketIndex++;
                    } while (bucketIndex!=stop);
                }
            }
            finally
            {
                IsClearing = false;
            }
        }

        /// <summary>
        /// Unlike the indexer, reports whether the key exists; _data is empty on a miss.
        /// </summary>
        public bool Find([In]string _item, out string _data)
        {
            bool Result;
            int _hash;
            int _index;
            Result = FindItem(_item, out _hash, out _index);
            if (Result)
            {
                _data = Hashs[_hash].Items[_index].Data;
            }
            else
            {
                _data = "";
            }
            return Result;
        }

        /// <summary>
        /// The getter returns BucketCount, but the setter takes an exponent for ResizeBuckets, so
        /// writing back the value just read changes nothing.
        /// </summary>
        [Browsable(false)]
        public int HashLevel
        {
            get
            {
                int Result = BucketCount;
                return Result;
            }
            [param: In]
            set => ResizeBuckets(value);
        }

        /// <summary>
        /// Other .NET languages see this indexer as Data. Reading a missing key gives an empty
        /// string, and writing adds or overwrites.
        /// </summary>
        [IndexerName("Data"), Browsable(false)]
        public string this[[In]string _item]
        {
            get
            {
                string Result = GetData(_item);
                return Result;
            }
            [param: In]
            set => SetData(_item, value);
        }

        [Browsable(false)]
        public bool CaseSensitive
        {
            get
            {
                bool Result = CaseSensitiveMode;
                return Result;
            }
            // Rehashes every pair, even when the value is unchanged, because a key's bucket
            // depends on whether it is uppercased first.
            set
            {
                CaseSensitiveMode = value;
                Rehash(Buckets);
            }
        }

        /// <summary>
        /// Free and the class-information members below all delegate to TObjectHelper.
        /// </summary>
        public void Free()
        {
            TObjectHelper.Free(this);
        }

        public ClassRef ClassType()
        {
            ClassRef Result = TObjectHelper.ClassType(this);
            return Result;
        }

        public static string ClassName(HashStringListClass Self)
        {
            string Result = TObjectHelper.ClassName(Self);
            return Result;
        }

        public static bool ClassNameIs(HashStringListClass Self, [In]string Name)
        {
            bool Result = TObjectHelper.ClassNameIs(Self, Name);
            return Result;
        }

        public static ClassRef ClassParent(HashStringListClass Self)
        {
            ClassRef Result = TObjectHelper.ClassParent(Self);
            return Result;
        }

        public static Type ClassInfo(HashStringListClass Self)
        {
            Type Result = TObjectHelper.ClassInfo(Self);
            return Result;
        }

        public static bool InheritsFrom(HashStringListClass Self, [In]ClassRef AClass)
        {
            bool Result = TObjectHelper.InheritsFrom(Self, AClass);
            return Result;
        }

        public static System.Reflection.MemberInfo MethodAddress(HashStringListClass Self, [In]string AName)
        {
            System.Reflection.MemberInfo Result = TObjectHelper.MethodAddress(Self, AName);
            return Result;
        }

        public static string MethodName(HashStringListClass Self, [In]System.Reflection.MemberInfo ACode)
        {
            string Result = TObjectHelper.MethodName(Self, ACode);
            return Result;
        }

        public object FieldAddress([In]string AName)
        {
            object Result = TObjectHelper.FieldAddress(this, AName);
            return Result;
        }

        public void Dispatch(ref object Message)
        {
            TObjectHelper.Dispatch(this, ref Message);
        }

        /// <summary>
        /// The static constructor creates the shared Instance, and CreateInstance returns a list
        /// built by the parameterless constructor.
        /// </summary>
        [CLSCompliant(false), ComVisible(false)]
        public class HashStringListClass : ClassRef
        {
            public static HashStringListClass Instance;

            public HashStringListClass()
            {
                FInstanceTypeHandle = typeof(TGIS_HashStringList).TypeHandle;
            }

            static HashStringListClass()
            {
                Instance = new HashStringListClass();
            }

            public virtual object CreateInstance()
            {
                object Result = new TGIS_HashStringList();
                return Result;
            }
        }
    }

    /// <summary>
    /// One pair stored in a bucket: Item is the key that FindItem compares, and Data is the value.
    /// Auto layout lets the runtime order the two fields.
    /// </summary>
    [StructLayout(LayoutKind.Auto)]
    public struct TGIS_HashStrItem
    {
        public string Item;
        public string Data;
    }

    /// <summary>
    /// Carries a single name, set at construction and readable only through Name.
    /// </summary>
    [TUnitName("LorlaRel.NDK.GisDefs")]
    public class TGIS_HelpEventArgs : EventArgs
    {
        internal string HelpName;

        public TGIS_HelpEventArgs([In]string _name)
        {
            HelpName = _name;
        }

        [Browsable(false)]
        public string Name
        {
            get
            {
                string Result = HelpName;
                return Result;
            }
        }

        /// <summary>
        /// CreateInstance builds the event arguments from the given name.
        /// </summary>
        [CLSCompliant(false), ComVisible(false)]
        public class HelpEventArgsClass : ClassRef
        {
            public static HelpEventArgsClass Instance;

            public HelpEventArgsClass()
            {
                FInstanceTypeHandle = typeof(TGIS_HelpEventArgs).TypeHandle;
            }

            static HelpEventArgsClass()
            {
                Instance = new HelpEventArgsClass();
            }

            public virtual object CreateInstance(string _name)
            {
                object Result = new TGIS_HelpEventArgs(_name);
                return Result;
            }
        }
    }
}
