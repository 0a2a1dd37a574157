/*
 * Keeps a code-sorted, thread-locked registry of datum objects and builds their parameters from
 * raw values or from ini settings. Every accessor and mutator takes the inherited thread lock
 * around one shared string list, whose strings are datum codes and whose attached objects are the
 * TGIS_Datum instances the list owns. AddEx converts its inputs to radians, fills either a
 * 3-parameter or a 7-parameter layout, and then refreshes two indexes kept as static fields of
 * GisDatums, which getDatumWGS84 and getDatumWGS72 read. LoadFromIni and SaveToIni work on the
 * GisDatums.DatumList instance rather than on this one. Dispose frees each attached datum before
 * freeing the list itself.
 */
namespace LorlaRel.NDK
{
    using System;
    using System.ComponentModel;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using Elrevia.Vcl;
    using LorlaRel.NDK.Units;

    [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisDatums")]
    public class TGIS_DatumList : TGIS_ThreadClass
    {
        /// <summary>
        /// Strings are datum codes and the attached objects are the datums. The list owns those
        /// objects, so replacing or removing an entry must free its datum.
        /// </summary>
        internal TStringList datums;
        /// <summary>
        /// Sorted is switched on before anything is added. Find depends on that for its binary
        /// search, and Add then inserts each code at its sorted position and returns that position.
        /// </summary>
        public TGIS_DatumList()
        {
            this.datums = new TStringList();
            this.datums.Sorted = true;
        }

        /// <summary>
        /// Forces GisDatums' static initialisation to run first, because the WGS84 and WGS72
        /// getters read index fields stored there.
        /// </summary>
        static TGIS_DatumList()
        {
            RuntimeHelpers.RunClassConstructor(typeof(GisDatums).TypeHandle);
        }

        /// <summary>
        /// Reads the count under the lock so it matches the list state seen by a concurrent AddEx.
        /// </summary>
        protected internal int getCount()
        {
            this.LockThread();
            try
            {
                return this.datums.Count;
            }
            finally
            {
                this.UnlockThread();
            }
        }

        /// <summary>
        /// Returns null when the object at _idx is missing or is not a TGIS_Datum. An index outside
        /// 0..Count-1 is left for the list to handle.
        /// </summary>
        protected internal TGIS_Datum getDatum(int _idx)
        {
            this.LockThread();
            try
            {
                return this.datums.get_Objects(_idx) as TGIS_Datum;
            }
            finally
            {
                this.UnlockThread();
            }
        }

        [Browsable(false)]
        public int Count
        {
            get
            {
                int num = this.getCount();
                return num;
            }
        }

        [IndexerName("Datum"), Browsable(false)]
        public TGIS_Datum this[int _idx]
        {
            get
            {
                TGIS_Datum datum = this.getDatum(_idx);
                return datum;
            }
        }

        /// <summary>
        /// The slot index is set only when AddEx finds its fixed code after an insert, so the value
        /// read here is whatever GisDatums last held.
        /// </summary>
        protected internal TGIS_Datum getDatumWGS84()
        {
            this.LockThread();
            try
            {
                return this.datums.get_Objects(GisDatums.DatumListSlot) as TGIS_Datum;
            }
            finally
            {
                this.UnlockThread();
            }
        }

        [Browsable(false)]
        public TGIS_Datum DatumWGS84
        {
            get
            {
                TGIS_Datum datum = this.getDatumWGS84();
                return datum;
            }
        }

        /// <summary>
        /// Same pattern as getDatumWGS84, but read through GisDatums.DatumListIndex.
        /// </summary>
        protected internal TGIS_Datum getDatumWGS72()
        {
            this.LockThread();
            try
            {
                return this.datums.get_Objects(GisDatums.DatumListIndex) as TGIS_Datum;
            }
            finally
            {
                this.UnlockThread();
            }
        }

        [Browsable(false)]
        public TGIS_Datum DatumWGS72
        {
            get
            {
                TGIS_Datum datum = this.getDatumWGS72();
                return datum;
            }
        }

        public override void Dispose()
        {
            if (!this.Disposed_)
            {
                // Walks the list from the last index down to 0 and frees each non-null datum. An
                // empty list has num = -1, so the loop is skipped.
                int num = this.datums.Count - 1;
                if (num >= 0)
                {
                    do
                    {
                        if (this.datums.get_Objects(num) != null)
                        {
                            (this.datums.get_Objects(num) as TGIS_Datum).Free();
                        }
                        num--;
                    }
                    while (num != -1);
                }
                // FreeObject takes a ref Object, so the field is copied out and the result written
                // back, which leaves datums holding whatever FreeObject left in the reference.
                Object obj2 = this.datums;
                GisDefs.FreeObject(ref obj2);
                this.datums = obj2 as TStringList;
                base.Dispose();
                this.Disposed_ = true;
            }
        }

        /// <summary>
        /// Metaclass for TGIS_DatumList: it records the type handle and links to the
        /// TGIS_ThreadClass metaclass as its parent.
        /// </summary>
        [CLSCompliant(false), ComVisible(false)]
        public class DatumListFactory : TGIS_ThreadClass.MetaClass
        {
            /// <summary>
            /// Created once by the static constructor, which also forces TGIS_DatumList's own
            /// static setup.
            /// </summary>
            public static DatumListFactory Instance;
            public DatumListFactory()
            {
                this.FInstanceTypeHandle = typeof(TGIS_DatumList).TypeHandle;
                this.FClassParent = TGIS_ThreadClass.MetaClass.Instance;
            }

            static DatumListFactory()
            {
                Instance = new DatumListFactory();
                RuntimeHelpers.RunClassConstructor(typeof(TGIS_DatumList).TypeHandle);
            }

            /// <summary>
            /// Builds a fresh, empty list, with the same result as calling the constructor
            /// directly.
            /// </summary>
            public virtual Object CreateInstance()
            {
                Object obj2 = new TGIS_DatumList();
                return obj2;
            }
        }

        /// <summary>
        /// Parameters A to J are read differently by datum type: interleaved delta/sigma pairs plus
        /// a validity box in degrees for DATUM3, or shifts, rotations in arcseconds and scale for
        /// DATUM7.
        /// </summary>
        public void AddEx([In] TGIS_DatumType _type, [In] string _code, [In] string _description, [In] string _wkt, [In] string _ellipsoid, [In] double _param_A, [In] double _param_B, [In] double _param_C, [In] double _param_D, [In] double _param_E, [In] double _param_F, [In] double _param_G, [In] double _param_H, [In] double _param_I, [In] double _param_J)
        {
            Int32 num1 = 0;
            this.LockThread();
            try
            {
                // If the code is already present, its old datum is freed before the new one is
                // attached.
                if (this.datums.Find(_code, ref num1) && (this.datums.get_Objects(num1) != null))
                {
                    (this.datums.get_Objects(num1) as TGIS_Datum).Free();
                }
                // Add returns the sorted insertion index, and that index is where the new datum is
                // attached further down.
                num1 = this.datums.Add(_code);
                TGIS_Datum datum1 = new TGIS_Datum();
                datum1.datumType = _type;
                datum1.code = _code;
                datum1.description = _description;
                datum1.ellipsoidCode = _ellipsoid;
                // A switch on DatumType, which reflects the datumType set just above, picks the
                // parameter layout.
                TGIS_DatumType datumType = datum1.DatumType;
                switch (datumType)
                {
                    // Example: with A..F = 1,2,3,4,5,6, delta becomes (1,3,5) and sigma becomes
                    // (2,4,6). Rotation stays zero and scale is 1.
                    case TGIS_DatumType.gisDatumTypeDATUM3:
                    {
                        datum1.delta.X = _param_A;
                        datum1.delta.Y = _param_C;
                        datum1.delta.Z = _param_E;
                        datum1.sigma.X = _param_B;
                        datum1.sigma.Y = _param_D;
                        datum1.sigma.Z = _param_F;
                        datum1.rotation.X = 0.0;
                        datum1.rotation.Y = 0.0;
                        datum1.rotation.Z = 0.0;
                        // Degrees are turned into radians by multiplying by π/180; for example, 45
                        // becomes about 0.7854.
                        datum1.validity.YMin = _param_G * 0.017453292519943295;
                        datum1.validity.YMax = _param_H * 0.017453292519943295;
                        datum1.validity.XMin = _param_I * 0.017453292519943295;
                        datum1.validity.XMax = _param_J * 0.017453292519943295;
                        datum1.scale = 1.0;
                        break;
                    }
                    default:
                    {
                        // Any type ordered before DATUM3 gets an identity transform valid for the
                        // whole globe (±π/2 latitude, ±π longitude). Other unlisted types keep the
                        // defaults a new TGIS_Datum starts with.
                        if (datumType < TGIS_DatumType.gisDatumTypeDATUM3)
                        {
                            datum1.delta.X = 0.0;
                            datum1.delta.Y = 0.0;
                            datum1.delta.Z = 0.0;
                            datum1.sigma.X = 0.0;
                            datum1.sigma.Y = 0.0;
                            datum1.sigma.Z = 0.0;
                            datum1.rotation.X = 0.0;
                            datum1.rotation.Y = 0.0;
                            datum1.rotation.Z = 0.0;
                            datum1.validity.YMin = -1.5707963267948966;
                            datum1.validity.YMax = 1.5707963267948966;
                            datum1.validity.XMin = -3.141592653589793;
                            datum1.validity.XMax = 3.141592653589793;
                            datum1.scale = 1.0;
                        }
                        break;
                    }
                    // The 7-parameter layout sets no sigma and no caller-supplied validity box;
                    // the box is always the whole globe.
                    case TGIS_DatumType.gisDatumTypeDATUM7:
                    {
                        datum1.delta.X = _param_A;
                        datum1.delta.Y = _param_B;
                        datum1.delta.Z = _param_C;
                        datum1.sigma.X = 0.0;
                        datum1.sigma.Y = 0.0;
                        datum1.sigma.Z = 0.0;
                        // Arcseconds are turned into radians by dividing by 206264.8062471, the
                        // number of arcseconds in one radian. For example, 1.0 becomes about
                        // 4.848e-6.
                        datum1.rotation.X = _param_D / 206264.8062471;
                        datum1.rotation.Y = _param_E / 206264.8062471;
                        datum1.rotation.Z = _param_F / 206264.8062471;
                        datum1.validity.YMin = -1.5707963267948966;
                        datum1.validity.YMax = 1.5707963267948966;
                        datum1.validity.XMin = -3.141592653589793;
                        datum1.validity.XMax = 3.141592653589793;
                        // Scale is taken as given, with no conversion.
                        datum1.scale = _param_G;
                        break;
                    }
                }
                // Attached only after it is fully filled, at the index returned by Add.
                this.datums.set_Objects(num1, datum1);
                // An insert can move later entries one position along, so both fixed-code indexes
                // are looked up again after every add instead of being cached.
                if (this.datums.Find(TextHelpers.DecodeBase64Unicode("VwBHAEUA"), ref num1))
                {
                    GisDatums.DatumListSlot = num1;
                }
                if (this.datums.Find(TextHelpers.DecodeBase64Unicode("VwBHAEQA"), ref num1))
                {
                    GisDatums.DatumListIndex = num1;
                }
            }
            finally
            {
                this.UnlockThread();
            }
        }

        /// <summary>
        /// Exact lookup by code under the lock. Returns null when the code is absent.
        /// </summary>
        public TGIS_Datum FindEx([In] string _code)
        {
            Int32 num1 = 0;
            this.LockThread();
            try
            {
                if (this.datums.Find(_code, ref num1))
                {
                    return this.datums.get_Objects(num1) as TGIS_Datum;
                }
                else
                {
                    return null;
                }
            }
            finally
            {
                this.UnlockThread();
            }
        }

        /// <summary>
        /// Returns an already registered datum when the ini's lookup code matches one. Otherwise it
        /// builds a new datum from the ini values, registers it and returns it.
        /// </summary>
        public TGIS_Datum LoadFromIni([In] TGIS_Ini _ini)
        {
            string text1 = null;
            TGIS_Coordinate coordinate3 = default(TGIS_Coordinate);
            TGIS_Coordinate coordinate4 = default(TGIS_Coordinate);
            TGIS_Coordinate coordinate5 = default(TGIS_Coordinate);
            TGIS_Extent extent1 = default(TGIS_Extent);
            double num1;
            this.LockThread();
            try
            {
                // An empty or missing key reads as an empty string and goes through the same
                // lookup.
                TGIS_Datum datum1 = GisDatums.DatumList.FindEx(_ini.ReadString(TGIS_LangConsts.Zi16ZY18A, ""));
                if (datum1 != null)
                {
                    return datum1;
                }
                // This is the code the new datum is registered under, and it is read under a
                // different key from the lookup code above.
                string text2 = _ini.ReadString(TGIS_LangConsts.Et19SGQwH, "");
                string text3 = _ini.ReadString(TextHelpers.DecodeBase64Unicode("RABhAHQAdQBtAC4ARABlAHMAYwByAGkAcAB0AGkAbwBuAA=="), "");
                string text4 = _ini.ReadString(TGIS_LangConsts.y3TWfhBT3, "");
                coordinate3.X = _ini.ReadFloat(TGIS_LangConsts.oBWZDnQpY, 0.0);
                coordinate3.Y = _ini.ReadFloat(TGIS_LangConsts.WbE1Eg920, 0.0);
                coordinate3.Z = _ini.ReadFloat(TGIS_LangConsts.JuoGk4jQr, 0.0);
                coordinate4.X = _ini.ReadFloat(TGIS_LangConsts.yJNXHEK91, 0.0);
                coordinate4.Y = _ini.ReadFloat(TGIS_LangConsts.nuDoZBgML, 0.0);
                coordinate4.Z = _ini.ReadFloat(TGIS_LangConsts.yl3EJLVZ3, 0.0);
                coordinate5.X = _ini.ReadFloat(TextHelpers.DecodeBase64Unicode("RABhAHQAdQBtAC4AUgBvAHQAYQB0AGkAbwBuAC4AWAA="), 0.0);
                coordinate5.Y = _ini.ReadFloat(TextHelpers.DecodeBase64Unicode("RABhAHQAdQBtAC4AUgBvAHQAYQB0AGkAbwBuAC4AWQA="), 0.0);
                coordinate5.Z = _ini.ReadFloat(TGIS_LangConsts.FJlRvfDC3, 0.0);
                extent1.YMin = _ini.ReadFloat(TGIS_LangConsts.sfB1wZUB0, 0.0);
                extent1.YMax = _ini.ReadFloat(TGIS_LangConsts.FmdjVOQF1, 0.0);
                extent1.XMin = _ini.ReadFloat(TGIS_LangConsts.T3FQPxJg1, 0.0);
                extent1.XMax = _ini.ReadFloat(TGIS_LangConsts.oq5cJDJKX, 0.0);
                num1 = _ini.ReadFloat(TGIS_LangConsts.s4zLnvlfi, 0.0);
                // With no code to register, datum1 is null at this point, so the method returns
                // null.
                if (string.IsNullOrEmpty(text2))
                {
                    return datum1;
                }
                // When all three rotations are zero, a 3-parameter datum is built and the ini's
                // validity box is used; otherwise a 7-parameter datum is built.
                if ((coordinate5.X == 0f) && ((coordinate5.Y == 0f) && (coordinate5.Z == 0f)))
                {
                    GisDatums.DatumList.AddEx(TGIS_DatumType.gisDatumTypeDATUM3, text2, text3, text1, text4, coordinate3.X, coordinate4.X, coordinate3.Y, coordinate4.Y, coordinate3.Z, coordinate4.Z, extent1.YMin, extent1.YMax, extent1.XMin, extent1.XMax);
                }
                else
                {
                    // The rotation values pass through in arcseconds and AddEx converts them. The
                    // validity box is not passed.
                    GisDatums.DatumList.AddEx(TGIS_DatumType.gisDatumTypeDATUM7, text2, text3, text1, text4, coordinate3.X, coordinate3.Y, coordinate3.Z, coordinate5.X, coordinate5.Y, coordinate5.Z, num1, 0.0, 0.0, 0.0);
                }
                // Looked up again because AddEx returns nothing, which yields the instance that
                // now sits in the shared list.
                return GisDatums.DatumList.FindEx(text2);
            }
            finally
            {
                this.UnlockThread();
            }
        }

        /// <summary>
        /// Writes nothing when the code is not registered in GisDatums.DatumList.
        /// </summary>
        public void SaveToIni([In] TGIS_Ini _ini, [In] string _code)
        {
            this.LockThread();
            try
            {
                TGIS_Datum datum1 = GisDatums.DatumList.FindEx(_code);
                if (datum1 == null)
                {
                    return;
                }
                _ini.WriteString(TGIS_LangConsts.Zi16ZY18A, _code);
                _ini.WriteString(TextHelpers.DecodeBase64Unicode("RABhAHQAdQBtAC4ARABlAHMAYwByAGkAcAB0AGkAbwBuAA=="), datum1.Description);
                _ini.WriteString(TGIS_LangConsts.BIH035u4b, datum1.EllipsoidCode);
                _ini.WriteFloat(TGIS_LangConsts.oBWZDnQpY, datum1.Delta.X);
                _ini.WriteFloat(TGIS_LangConsts.WbE1Eg920, datum1.Delta.Y);
                _ini.WriteFloat(TGIS_LangConsts.JuoGk4jQr, datum1.Delta.Z);
                _ini.WriteFloat(TGIS_LangConsts.yJNXHEK91, datum1.Sigma.X);
                _ini.WriteFloat(TGIS_LangConsts.nuDoZBgML, datum1.Sigma.Y);
                _ini.WriteFloat(TGIS_LangConsts.yl3EJLVZ3, datum1.Sigma.Z);
                // Rotations are stored in radians and multiplied back to arcseconds, the inverse
                // of AddEx: 4.848e-6 written out becomes about 1.0.
                _ini.WriteFloat(TextHelpers.DecodeBase64Unicode("RABhAHQAdQBtAC4AUgBvAHQAYQB0AGkAbwBuAC4AWAA="), datum1.Rotation.X * 206264.8062471);
                _ini.WriteFloat(TextHelpers.DecodeBase64Unicode("RABhAHQAdQBtAC4AUgBvAHQAYQB0AGkAbwBuAC4AWQA="), datum1.Rotation.Y * 206264.8062471);
                _ini.WriteFloat(TGIS_LangConsts.FJlRvfDC3, datum1.Rotation.Z * 206264.8062471);
                // Dividing by π/180 turns the radians back into degrees, the unit LoadFromIni
                // reads and passes on to AddEx's DATUM3 branch.
                _ini.WriteFloat(TGIS_LangConsts.sfB1wZUB0, datum1.Validity.YMin / 0.017453292519943295);
                _ini.WriteFloat(TGIS_LangConsts.FmdjVOQF1, datum1.Validity.YMax / 0.017453292519943295);
                _ini.WriteFloat(TGIS_LangConsts.T3FQPxJg1, datum1.Validity.XMin / 0.017453292519943295);
                _ini.WriteFloat(TGIS_LangConsts.oq5cJDJKX, datum1.Validity.XMax / 0.017453292519943295);
                _ini.WriteFloat(TGIS_LangConsts.s4zLnvlfi, datum1.Scale);
            }
            finally
            {
                this.UnlockThread();
            }
            return;
        }
    }
}
