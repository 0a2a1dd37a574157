/*
 * Holds the drawing settings shared by feature parameter types: legend flag, smart size and its
 * field, fill color, fill bitmap and pattern, and outline style, width, color, bitmap and pattern.
 * The values live in internal fields behind public properties. Each setter goes through a set*
 * helper that writes into the object returned by prepareParams and calls Touch, in most helpers
 * only when the value really changes. Bitmaps are kept as TGIS_Bitmap wrappers that are freed with
 * FreeObject before being replaced, and the getters unwrap them. Assign copies every value from
 * another TGIS_ParamsFeature and then hands the source on to the base class.
 */
using System;

using System.Drawing;
using System.Runtime.InteropServices;
using LorlaRel.NDK;

namespace LorlaRel.NDK
{
    /// <summary>
    /// Base parameters class. Not intended to be used in application but as
    /// common class for specialized implementations.
    /// </summary>
    [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisParams")]
    public abstract class TGIS_ParamsFeature : LorlaRel.NDK.TGIS_ParamsVector, System.IDisposable
    {
        #region internal
        /// <summary>
        /// Writes to the object returned by prepareParams rather than to this instance directly,
        /// and calls Touch only when the stored flag differs, so setting the same value twice marks
        /// nothing as changed.
        /// </summary>
        protected internal void setShowLegend([In] bool _value)
        {
            LorlaRel.NDK.TGIS_ParamsFeature val = 
                (LorlaRel.NDK.TGIS_ParamsFeature)prepareParams();
            if (val.ShowLegendFlag != _value)
            {
                val.ShowLegendFlag = _value;
                val.Touch();
            }
        }

        /// <summary>
        /// Uses the same change test as setShowLegend: a stored 0 set to 0 leaves Touch uncalled,
        /// while 0 set to 24 stores 24 and calls Touch.
        /// </summary>
        protected internal void setSmartSize([In] int _value)
        {
            LorlaRel.NDK.TGIS_ParamsFeature val = 
                (LorlaRel.NDK.TGIS_ParamsFeature)prepareParams();
            if (val.SmartSizeValue != _value)
            {
                val.SmartSizeValue = _value;
                val.Touch();
            }
        }

        /// <summary>
        /// The names are compared with bdb, and only a nonzero result counts as a change; a zero
        /// result keeps the old name and skips Touch.
        /// </summary>
        protected internal void setSmartSizeField([In] string _value)
        {
            LorlaRel.NDK.TGIS_ParamsFeature val = 
                (LorlaRel.NDK.TGIS_ParamsFeature)prepareParams();
            if (Elrevia.Delphi.Units.System.bdb(val.SmartSizeFieldName, _value) != 0)
            {
                val.SmartSizeFieldName = _value;
                val.Touch();
            }
        }

        /// <summary>
        /// The argument passes through GisSafeColor and then ConvertColor before both the
        /// comparison and the store, so the change test uses the normalized form and not the raw
        /// argument; an argument that normalizes to the stored color causes no Touch.
        /// </summary>
        protected internal void setColor([In] System.Drawing.Color _value)
        {
            LorlaRel.NDK.TGIS_ParamsFeature val = 
                (LorlaRel.NDK.TGIS_ParamsFeature)prepareParams();
            if ((System.Drawing.Color)val.ColorValue != 
                LorlaRel.NDK.Units.GisDefs.ConvertColor(LorlaRel.NDK.Units.GisDefs.GisSafeColor(_value)))
            {
                val.ColorValue = LorlaRel.NDK.Units.GisDefs.ConvertColor(
                    LorlaRel.NDK.Units.GisDefs.GisSafeColor(_value));
                val.Touch();
            }
        }

        /// <summary>
        /// Applies the same normalize-then-compare rule as setColor to the outline color.
        /// </summary>
        protected internal void setOutlineColor([In] System.Drawing.Color _value)
        {
            LorlaRel.NDK.TGIS_ParamsFeature val = 
                (LorlaRel.NDK.TGIS_ParamsFeature)prepareParams();
            if ((System.Drawing.Color)val.OutlineColorValue != 
                LorlaRel.NDK.Units.GisDefs.ConvertColor(LorlaRel.NDK.Units.GisDefs.GisSafeColor(_value)))
            {
                val.OutlineColorValue = LorlaRel.NDK.Units.GisDefs.ConvertColor(
                    LorlaRel.NDK.Units.GisDefs.GisSafeColor(_value));
                val.Touch();
            }
        }

        /// <summary>
        /// Always replaces the fill bitmap and always calls Touch, even when the same image is
        /// passed again. The old wrapper is released first; a null argument leaves the field as
        /// FreeObject left it, and a non-null image gets a new TGIS_Bitmap wrapper.
        /// </summary>
        protected internal void setBitmap([In] System.Drawing.Bitmap _value)
        {
            LorlaRel.NDK.TGIS_ParamsFeature val = 
                (LorlaRel.NDK.TGIS_ParamsFeature)prepareParams();
            System.Object bitmapObject = val.BitmapImage;
            // FreeObject takes its argument by reference, so the local is written back to the
            // field afterwards; the as-cast keeps the field in step with whatever FreeObject left
            // in the local.
            LorlaRel.NDK.Units.GisDefs.FreeObject(ref bitmapObject);
            val.BitmapImage = bitmapObject as LorlaRel.NDK.TGIS_Bitmap;
            if (_value != null)
            {
                val.BitmapImage = new LorlaRel.NDK.TGIS_Bitmap(
                    (System.Drawing.Image)(System.Object)_value);
            }
            val.Touch();
        }

        /// <summary>
        /// Unwraps this instance's stored TGIS_Bitmap; with no wrapper it returns null instead of
        /// dereferencing it.
        /// </summary>
        protected internal System.Drawing.Bitmap getBitmap()
        {
            System.Drawing.Bitmap result;
            if (BitmapImage == null)
            {
                result = null;
            }
            else
            {
                result = BitmapImage.Bitmap;
            }
            return result;
		}

        /// <summary>
        /// Changes the fill pattern only on a real difference, so Touch fires once per actual
        /// change.
        /// </summary>
        protected internal void setPattern([In] LorlaRel.NDK.TGIS_BrushStyle _value)
        {
            LorlaRel.NDK.TGIS_ParamsFeature val = 
                (LorlaRel.NDK.TGIS_ParamsFeature)prepareParams();
            if (val.PatternStyle != _value)
            {
                val.PatternStyle = _value;
                val.Touch();
            }
        }

        /// <summary>
        /// Same change-only rule for the outline pen style.
        /// </summary>
        protected internal void setOutlineStyle([In] TGIS_PenStyle _value)
        {
            LorlaRel.NDK.TGIS_ParamsFeature val = 
                (LorlaRel.NDK.TGIS_ParamsFeature)prepareParams();
            if (val.OutlineStyleValue != _value)
            {
                val.OutlineStyleValue = _value;
                val.Touch();
            }
        }

        /// <summary>
        /// Stores the width as given, with no range check; for example a stored 0 set to 2 stores 2
        /// and calls Touch.
        /// </summary>
        protected internal void setOutlineWidth([In] int _value)
        {
            LorlaRel.NDK.TGIS_ParamsFeature val = 
                (LorlaRel.NDK.TGIS_ParamsFeature)prepareParams();
            if (val.OutlineWidthValue != _value)
            {
                val.OutlineWidthValue = _value;
                val.Touch();
            }
        }

        /// <summary>
        /// Unlike setBitmap, this calls Touch before the old outline wrapper is released and the
        /// new one is built, and it calls it whether or not anything changes.
        /// </summary>
        protected internal void setOutlineBitmap([In] Bitmap _value)
        {
            LorlaRel.NDK.TGIS_ParamsFeature val = 
                (LorlaRel.NDK.TGIS_ParamsFeature)prepareParams();
            val.Touch();
            System.Object outlineBitmapObject = val.OutlineBitmapImage;
            LorlaRel.NDK.Units.GisDefs.FreeObject(ref outlineBitmapObject);
            val.OutlineBitmapImage = outlineBitmapObject as LorlaRel.NDK.TGIS_Bitmap;
            if (_value != null)
            {
                val.OutlineBitmapImage = new LorlaRel.NDK.TGIS_Bitmap(
                    (System.Drawing.Image)(System.Object)_value);
            }
        }

        /// <summary>
        /// Applies the same unwrap-or-null rule as getBitmap to the outline wrapper.
        /// </summary>
        protected internal Bitmap getOutlineBitmap()
        {
            Bitmap result;
            if (OutlineBitmapImage == null)
            {
                result = null;
            }
            else
            {
                result = OutlineBitmapImage.Bitmap;
            }
            return result;
		}

        /// <summary>
        /// Same change-only rule for the outline brush pattern.
        /// </summary>
        protected internal void setOutlinePattern([In] LorlaRel.NDK.TGIS_BrushStyle _value)
        {
            LorlaRel.NDK.TGIS_ParamsFeature val = 
                (LorlaRel.NDK.TGIS_ParamsFeature)prepareParams();
            if (val.OutlinePatternStyle != _value)
            {
                val.OutlinePatternStyle = _value;
                val.Touch();
            }
        }

        /// <summary>
        /// A TGIS_ParamsFeature source has its settings read through its public getters and written
        /// straight into this instance's fields, bypassing the set* helpers. No Touch is called,
        /// and the colors are stored as the source already holds them, with no second GisSafeColor
        /// pass. A source of any other type copies nothing at this level.
        /// </summary>
        internal override void assignInternal(
            [In] System.MarshalByRefObject _source)
        {
            if (_source is LorlaRel.NDK.TGIS_ParamsFeature)
            {
                ShowLegendFlag = ((LorlaRel.NDK.TGIS_ParamsFeature)_source).ShowLegend;
                SmartSizeValue = ((LorlaRel.NDK.TGIS_ParamsFeature)_source).SmartSize;
                SmartSizeFieldName = ((LorlaRel.NDK.TGIS_ParamsFeature)_source).SmartSizeField;
                ColorValue = ((LorlaRel.NDK.TGIS_ParamsFeature)_source).Color;
                // When the source has a fill bitmap, the current wrapper is freed and a new
                // TGIS_Bitmap is built around the source's Bitmap. When the source has none, the
                // current wrapper is freed and not replaced, so the target ends up without a fill
                // bitmap, like the source.
                if (((LorlaRel.NDK.TGIS_ParamsFeature)_source).Bitmap != null)
                {
                    if (BitmapImage != null)
                    {
                        System.Object __tmp1 = BitmapImage;
                        LorlaRel.NDK.Units.GisDefs.FreeObject(ref __tmp1);
                        BitmapImage = __tmp1 as LorlaRel.NDK.TGIS_Bitmap;
                    }
                    BitmapImage = new LorlaRel.NDK.TGIS_Bitmap(
                        (System.Drawing.Image)(System.Object)(
                            (LorlaRel.NDK.TGIS_ParamsFeature)_source).Bitmap);
                }
                else
                {
                    System.Object __tmp2 = BitmapImage;
                    LorlaRel.NDK.Units.GisDefs.FreeObject(ref __tmp2);
                    BitmapImage = __tmp2 as LorlaRel.NDK.TGIS_Bitmap;
                }
                PatternStyle = ((LorlaRel.NDK.TGIS_ParamsFeature)_source).Pattern;
                OutlineStyleValue = ((LorlaRel.NDK.TGIS_ParamsFeature)_source).OutlineStyle;
                OutlineWidthValue = ((LorlaRel.NDK.TGIS_ParamsFeature)_source).OutlineWidth;
                OutlineColorValue = ((LorlaRel.NDK.TGIS_ParamsFeature)_source).OutlineColor;
                // Applies the same free-then-rewrap or free-only rule to the outline bitmap.
                if (((LorlaRel.NDK.TGIS_ParamsFeature)_source).OutlineBitmap != null)
                {
                    if (OutlineBitmapImage != null)
                    {
                        System.Object __tmp3 = OutlineBitmapImage;
                        LorlaRel.NDK.Units.GisDefs.FreeObject(ref __tmp3);
                        OutlineBitmapImage = __tmp3 as LorlaRel.NDK.TGIS_Bitmap;
                    }
                    OutlineBitmapImage = new LorlaRel.NDK.TGIS_Bitmap(
                        (System.Drawing.Image)(System.Object)(
                            (LorlaRel.NDK.TGIS_ParamsFeature)_source).OutlineBitmap);
                }
                else
                {
                    System.Object __tmp4 = OutlineBitmapImage;
                    LorlaRel.NDK.Units.GisDefs.FreeObject(ref __tmp4);
                    OutlineBitmapImage = __tmp4 as LorlaRel.NDK.TGIS_Bitmap;
                }
                OutlinePatternStyle = ((LorlaRel.NDK.TGIS_ParamsFeature)_source).OutlinePattern;
            }
            // Runs for every source, including one that failed the type test above.
            base.assignInternal(_source);
        }

        /// <summary>
        /// Backing fields for the public properties: the set* helpers write them on the
        /// prepareParams target, while the getters and assignInternal use this instance.
        /// </summary>
        internal bool ShowLegendFlag;
        internal int SmartSizeValue;
        internal string SmartSizeFieldName;
        internal System.Drawing.Color ColorValue;
        internal LorlaRel.NDK.TGIS_Bitmap BitmapImage;
        internal LorlaRel.NDK.TGIS_BrushStyle PatternStyle;
        internal TGIS_PenStyle OutlineStyleValue;
        internal int OutlineWidthValue;
        internal System.Drawing.Color OutlineColorValue;
        internal LorlaRel.NDK.TGIS_Bitmap OutlineBitmapImage;
        internal LorlaRel.NDK.TGIS_BrushStyle OutlinePatternStyle;
        /// <summary>
        /// Set by the first Dispose call so that later calls skip releasing the images.
        /// </summary>
        protected internal bool Disposed_;
        #endregion internal

        #region  sys

        /// <summary>
        /// Free the instance.
        /// </summary>
        virtual public void Dispose()
        {
            // The guard makes Dispose run its body once: the first call frees the images and sets
            // Disposed_, and any later call does nothing.
            if (!Disposed_)
            {
                // Frees the System.Drawing.Bitmap objects returned by the Bitmap and OutlineBitmap
                // getters, which are the images inside the wrappers; a missing wrapper makes the
                // getter return null, and that image is skipped.
                if (Bitmap != null)
                {
                    Elrevia.Delphi.TObjectHelper.Free(Bitmap);
                }
                if (OutlineBitmap != null)
                {
                    Elrevia.Delphi.TObjectHelper.Free(OutlineBitmap);
                }
                Disposed_ = true;
            }
        }

        /// <summary>
        /// Default constructor.
        /// </summary>
        public TGIS_ParamsFeature()
        {
        }

        /// <summary>
        /// Standard initialization.
        /// </summary>
        static TGIS_ParamsFeature()
        {
            // Forces the class constructor of the GisParams unit type to run before this type is
            // used, so its static state is set up first.
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
                typeof(LorlaRel.NDK.Units.GisParams).TypeHandle);
        }

        /// <summary>
        /// Copies the parameters from the source.
        /// </summary>
        override public void Assign(System.MarshalByRefObject _source)
        {
            // Copies into the object returned by prepareParams, the same target the set* helpers
            // write to, rather than into this directly.
            LorlaRel.NDK.TGIS_ParamsFeature target =
                (LorlaRel.NDK.TGIS_ParamsFeature)prepareParams();
            target.assignInternal(_source);
        }

        /// <summary>
        /// Describes this type for the class registry: it records the type handle and links to the
        /// vector descriptor as its parent. Its static constructor builds the single Instance and
        /// then forces TGIS_ParamsFeature's own static constructor, which in turn starts the
        /// GisParams unit.
        /// </summary>
        [System.CLSCompliant(false)]
        [System.Runtime.InteropServices.ComVisible(false)]
        public class FeatureDescriptor : LorlaRel.NDK.TGIS_ParamsVector.VectorClassInfo
        {
            public static LorlaRel.NDK.TGIS_ParamsFeature.FeatureDescriptor Instance;
            public FeatureDescriptor()
            {
                FInstanceTypeHandle = typeof(
                    LorlaRel.NDK.TGIS_ParamsFeature).TypeHandle;
                FClassParent = LorlaRel.NDK.TGIS_ParamsVector.VectorClassInfo.VectorInstance;
            }
            static FeatureDescriptor()
            {
                Instance = new LorlaRel.NDK.TGIS_ParamsFeature.FeatureDescriptor();
                System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
                    typeof(LorlaRel.NDK.TGIS_ParamsFeature).TypeHandle);
            }
            /// <summary>
            /// Returns null, since the described type is abstract and the descriptor does not
            /// create an object of it.
            /// </summary>
            public override object CreateInstance()
            {
                object result = null;
                return result;
            }
        }
        #endregion sys

        #region TGIS_ParamsFeature

        /// <summary>
        /// Assigns a bitmap to a Bitmap property.
        /// </summary>
        /// <param name="_source">
        /// source
        /// 
        /// <para>
        /// source
        /// </para>
        /// </param>
        public void AssignBitmap(
                LorlaRel.NDK.TGIS_Bitmap _source)
        {
            // object.Equals decides whether anything happens, so passing the wrapper already held,
            // or null while none is held, does nothing. Otherwise the old wrapper is freed and a
            // new TGIS_Bitmap is built from the source, so the stored object is not the caller's.
            // Unlike the Bitmap setter, this writes to this instance directly and does not call
            // Touch.
            LorlaRel.NDK.TGIS_Bitmap val = _source;
            if (!object.Equals(val, BitmapImage))
            {
                if (BitmapImage != null)
                {
                    System.Object __tmp1 = BitmapImage;
                    LorlaRel.NDK.Units.GisDefs.FreeObject(ref __tmp1);
                    BitmapImage = __tmp1 as LorlaRel.NDK.TGIS_Bitmap;
                }
                BitmapImage = new LorlaRel.NDK.TGIS_Bitmap(val);
            }
        }

        /// <summary>
        /// Gets a TGIS_Bitmap type.
        /// </summary>
        public LorlaRel.NDK.TGIS_Bitmap RestoreBitmap()
        {
            // Returns the stored wrapper itself, not a copy; it stays owned by this object and is
            // freed by a later Bitmap set, AssignBitmap or Assign.
            LorlaRel.NDK.TGIS_Bitmap result = BitmapImage;
            return result;
        }

        /// <summary>
        /// Assigns a Bitmap as OutlineBitmap.
        /// </summary>
        /// <param name="_source">
        /// source
        /// 
        /// <para>
        /// source
        /// </para>
        /// </param>
        public void AssignOutlineBitmap(
                LorlaRel.NDK.TGIS_Bitmap _source)
        {
            // Uses the same equality test and rewrap as AssignBitmap for the outline wrapper, also
            // without Touch.
            LorlaRel.NDK.TGIS_Bitmap val = _source;
            if (!object.Equals(val, OutlineBitmapImage))
            {
                if (OutlineBitmapImage != null)
                {
                    System.Object __tmp1 = OutlineBitmapImage;
                    LorlaRel.NDK.Units.GisDefs.FreeObject(ref __tmp1);
                    OutlineBitmapImage = __tmp1 as LorlaRel.NDK.TGIS_Bitmap;
                }
                OutlineBitmapImage = new LorlaRel.NDK.TGIS_Bitmap(val);
            }
        }

        /// <summary>
        /// Gets a OutlineBitmap field.
        /// </summary>
        public LorlaRel.NDK.TGIS_Bitmap RestoreOutlineBitmap()
        {
            // Returns the held outline wrapper itself, under the same ownership rule as
            // RestoreBitmap.
            LorlaRel.NDK.TGIS_Bitmap result = OutlineBitmapImage;
            return result;
        }

        /// <summary>
        /// <para>
        /// Flag to show the feature in legend.
        /// </para>
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        public bool ShowLegend
        {
            [param: In]
            set
            {
                // Routed through setShowLegend so that only a real change calls Touch; the getter
                // reads this instance's field.
                setShowLegend(value);
                return;
            }

            get
            {
                bool result = ShowLegendFlag;
                return result;
            }

        }


        /// <summary>
        /// <para>
        /// Maximal size in pixels of shape in smart size mode. Value 0 indicate
        /// disabling the mode.
        /// </para>
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        public int SmartSize
        {
            [param: In]
            set
            {
                // Goes through setSmartSize, so reassigning the current size is a no-op.
                setSmartSize(value);
                return;
            }

            get
            {
                int result = SmartSizeValue;
                return result;
            }

        }


        /// <summary>
        /// <para>
        /// Field name which value will be displayed as a shape size in smart
        /// size mode. Value "" indicate disabling the mode.
        /// </para>
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        public string SmartSizeField
        {
            [param: In]
            set
            {
                // Goes through setSmartSizeField, which uses the bdb comparison to detect a
                // change.
                setSmartSizeField(value);
                return;
            }

            get
            {
                string result = SmartSizeFieldName;
                return result;
            }

        }


        /// <summary>
        /// Fill or pen color.
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        public System.Drawing.Color Color
        {
            [param: In]
            set
            {
                // The value is stored after GisSafeColor and ConvertColor, so reading Color back
                // returns the normalized value, not necessarily the argument.
                setColor(value);
                return;
            }

            get
            {
                System.Drawing.Color result = ColorValue;
                return result;
            }

        }


        /// <summary>
        /// Bitmap that is a Pattern, if exist.
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        public System.Drawing.Bitmap Bitmap
        {
            [param: In]
            set
            {
                // Every set replaces the wrapper and calls Touch, even for an unchanged image; the
                // getter unwraps it or returns null.
                setBitmap(value);
                return;
            }

            get
            {
                System.Drawing.Bitmap result = getBitmap();
                return result;
            }

        }


        /// <summary>
        /// Fill pattern for region and as Bitmap property - for marker.
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        public LorlaRel.NDK.TGIS_BrushStyle Pattern
        {
            [param: In]
            set
            {
                // Goes through setPattern, so only a different style calls Touch.
                setPattern(value);
                return;
            }

            get
            {
                LorlaRel.NDK.TGIS_BrushStyle result = PatternStyle;
                return result;
            }

        }


        /// <summary>
        /// Pen outline style.
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        public TGIS_PenStyle OutlineStyle
        {
            [param: In]
            set
            {
                // Goes through setOutlineStyle with the same change-only rule.
                setOutlineStyle(value);
                return;
            }

            get
            {
                TGIS_PenStyle result = OutlineStyleValue;
                return result;
            }

        }


        /// <summary>
        /// Pen outline width.
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        public int OutlineWidth
        {
            [param: In]
            set
            {
                // Goes through setOutlineWidth; any int is accepted.
                setOutlineWidth(value);
                return;
            }

            get
            {
                int result = OutlineWidthValue;
                return result;
            }

        }


        /// <summary>
        /// Pen outline color.
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        public System.Drawing.Color OutlineColor
        {
            [param: In]
            set
            {
                // Normalized like Color before it is stored, so the value read back can differ
                // from the one assigned.
                setOutlineColor(value);
                return;
            }

            get
            {
                System.Drawing.Color result = OutlineColorValue;
                return result;
            }

        }


        /// <summary>
        /// Bitmap that is a OutlineBitmap, if exist..
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        public System.Drawing.Bitmap OutlineBitmap
        {
            [param: In]
            set
            {
                // Setting null frees the outline wrapper and leaves none, and Touch is called in
                // every case.
                setOutlineBitmap(value);
                return;
            }

            get
            {
                System.Drawing.Bitmap result = getOutlineBitmap();
                return result;
            }

        }


        /// <summary>
        /// Fill outline pattern.
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        public LorlaRel.NDK.TGIS_BrushStyle OutlinePattern
        {
            [param: In]
            set
            {
                // Goes through setOutlinePattern, so only a different style calls Touch.
                setOutlinePattern(value);
                return;
            }

            get
            {
                LorlaRel.NDK.TGIS_BrushStyle result = OutlinePatternStyle;
                return result;
            }

        }
        #endregion TGIS_ParamsFeature
    }
}
