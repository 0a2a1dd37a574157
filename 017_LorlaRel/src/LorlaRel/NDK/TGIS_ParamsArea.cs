/*
 * Holds the drawing parameters for filled areas: fill colour, bitmap and pattern inherited from
 * the feature base, plus a fill symbol with size, gap and rotation, and an outline with pen style,
 * an extended style string, bitmap, pattern and its own symbol, gap and rotation. Each setter
 * first asks prepareParams which object to change. A parameter set attached to a shape therefore
 * writes into a lazily created copy held by its parent section rather than into itself, and Touch
 * is called only when the stored value really differs. Assign, LoadFromIni and SaveToIni move the
 * whole state between instances or an ini object. The nested AreaFactory ties the type into the
 * feature descriptor hierarchy and builds default instances.
 */
namespace LorlaRel.NDK
{
    using System;





    using System.ComponentModel;

    using System.Runtime.InteropServices;



    [global::Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisParams")]
    public class TGIS_ParamsArea 
        :
            TGIS_ParamsFeature
    {

        /// <summary>
        /// Fill symbol.
        /// </summary>
        internal TGIS_SymbolAbstract symbolValue;
        /// <summary>
        /// Symbol size.
        /// </summary>
        internal int symbolSizeValue;
        /// <summary>
        /// Symbol rotation angle.
        /// </summary>
        internal double symbolRotateValue;
        /// <summary>
        /// Spacing between symbols.
        /// </summary>
        internal int symbolGapValue;
        /// <summary>
        /// Outline pen style; Empty string means default.
        /// </summary>
        internal string outlineStyleExValue;
        /// <summary>
        /// Outline fill symbol.
        /// </summary>
        internal TGIS_SymbolAbstract outlineSymbolValue;
        /// <summary>
        /// Spacing between symbols.
        /// </summary>
        internal int outlineSymbolGapValue;
        /// <summary>
        /// Symbol rotation angle.
        /// </summary>
        internal double outlineSymbolRotateValue;

        /// <summary>
        /// Sets the defaults a new area starts with: a solid gray fill with no bitmap, no fill
        /// symbol, symbol size and gap of 120 with no rotation, and a solid black outline one unit
        /// wide with no extended style, bitmap or symbol. The fields are written directly rather
        /// than through the setters, so construction triggers no prepareParams redirection and no
        /// Touch.
        /// </summary>
        public TGIS_ParamsArea()
            : base()
        {
            base.SmartSizeValue = -1;
            base.ColorValue = global::System.Drawing.Color.Gray;
            base.BitmapImage = null;
            base.PatternStyle = TGIS_BrushStyle.gisBsSolid;

            symbolValue = null;
            symbolSizeValue = 120;
            symbolGapValue = 120;
            symbolRotateValue = 0;
            OutlineStyleValue = TGIS_PenStyle.gisPsSolid;
            outlineStyleExValue = "";
            base.OutlineWidthValue = 1;
            OutlineColorValue = global::System.Drawing.Color.Black;
            OutlineBitmapImage = null;
            OutlinePatternStyle = TGIS_BrushStyle.gisBsSolid;
            outlineSymbolValue = null;
            outlineSymbolGapValue = 0;
            outlineSymbolRotateValue = 0;
        }
        /// <summary>
        /// Class constructor.
        /// </summary>
        static TGIS_ParamsArea()
        {
            // Forces the static constructor of the GisParams unit class to run before any
            // TGIS_ParamsArea is used; RunClassConstructor does nothing if that constructor has
            // already run.
            global::System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisParams).TypeHandle);
        }


        /// <summary>
        /// Set the value for property Symbol.
        /// </summary>
        /// <param name="_value">Symbol</param>
        protected internal void setSymbol([In]TGIS_SymbolAbstract _value)
        {
            // prepareParams may return an object other than this, namely the shared copy for a
            // shape, so both the change and the Touch go to l; in that case this instance's own
            // field keeps its old value, and the Symbol getter on this instance still returns it.
            TGIS_ParamsArea l = prepareParams() as TGIS_ParamsArea;

            // object.Equals tolerates null on either side, so setting null when no symbol is set
            // causes no Touch; two non-null symbols are compared with the symbol's own Equals.
            if (!object.Equals(l.symbolValue, _value))
            {
                l.symbolValue = _value;
                l.Touch();
            }
        }


        /// <summary>
        /// Set the value for property SymbolSize.
        /// </summary>
        /// <param name="_value">Symbol size</param>
        protected internal void setSymbolSize([In]int _value)
        {
            TGIS_ParamsArea l = prepareParams() as TGIS_ParamsArea;

            // Touch is called only on a real change; for example, setting SymbolSize to 120 on a
            // freshly constructed, unattached instance leaves it untouched.
            if (l.symbolSizeValue != _value)
            {
                l.symbolSizeValue = _value;
                l.Touch();
            }
        }


        /// <summary>
        /// Set the value for property SymbolRotate.
        /// </summary>
        /// <param name="_value">Symbol rotation angle</param>
        protected internal void setSymbolRotate([In]double _value)
        {
            TGIS_ParamsArea l = prepareParams() as TGIS_ParamsArea;

            // Rotation uses exact floating-point inequality, so any difference, however small,
            // counts as a change, and setting NaN counts as a change every time because NaN never
            // equals itself.
            if (l.symbolRotateValue != _value)
            {
                l.symbolRotateValue = _value;
                l.Touch();
            }
        }



        /// <summary>
        /// Set the value for property SymbolGap.
        /// </summary>
        /// <param name="_value">Spacing between symbols</param>
        protected internal void setSymbolGap([In]int _value)
        {
            TGIS_ParamsArea l = prepareParams() as TGIS_ParamsArea;

            if (l.symbolGapValue != _value)
            {
                l.symbolGapValue = _value;
                l.Touch();
            }
        }




        /// <summary>
        /// Set the value for property OutlineStyleEx.
        /// </summary>
        /// <param name="_value">Outline pen style; Empty string means default</param>
        protected internal void setOutlineStyleEx([In]string _value)
        {
            TGIS_ParamsArea l = prepareParams() as TGIS_ParamsArea;

            // The old and new style strings are compared through bdb, and any nonzero result is
            // treated as a difference that stores the new string and calls Touch.
            if (global::Elrevia.Delphi.Units.System.bdb(l.outlineStyleExValue, _value) != 0)
            {
                l.outlineStyleExValue = _value;
                l.Touch();
            }
        }


        /// <summary>
        /// Set the value for property OutlineSymbol.
        /// </summary>
        /// <param name="_value">Outline fill symbol</param>
        protected internal void setOutlineSymbol([In]TGIS_SymbolAbstract _value)
        {
            TGIS_ParamsArea l = prepareParams() as TGIS_ParamsArea;

            // Same null-tolerant comparison as setSymbol, applied to the outline symbol.
            if (!object.Equals(l.outlineSymbolValue, _value))
            {
                l.outlineSymbolValue = _value;
                l.Touch();
            }
        }



        /// <summary>
        /// Set the value for property OutlineSymbolGap.
        /// </summary>
        /// <param name="_value">Spacing between symbols</param>
        protected internal void setOutlineSymbolGap([In]int _value)
        {
            TGIS_ParamsArea l = prepareParams() as TGIS_ParamsArea;

            if (l.outlineSymbolGapValue != _value)
            {
                l.outlineSymbolGapValue = _value;
                l.Touch();
            }
        }




        /// <summary>
        /// Set the value for property OutlineSymbolRotate.
        /// </summary>

        protected internal void setOutlineSymbolRotate([In]double _value)
        {
            TGIS_ParamsArea l = prepareParams() as TGIS_ParamsArea;

            if (l.outlineSymbolRotateValue != _value)
            {
                l.outlineSymbolRotateValue = _value;
                l.Touch();
            }
        }


        /// <summary>
        /// Decides which object a modification should go to. With no Parent, or with a Parent
        /// section whose shape is null, the instance edits itself. Otherwise the section's shared
        /// params come from GetSharedParams. The first edit creates a copy of this instance,
        /// parents it to that section and stores it in the area slot, and later edits from any
        /// instance reach that same copy. Every setter and Assign route through here, so the copy
        /// is made on the first change, not on reads.
        /// </summary>
        internal override TGIS_ParamsVector prepareParams()
        {
            TGIS_ParamsSectionVector vector;
            TGIS_ParamsVector pv;

            if ( Parent != null && ((TGIS_ParamsSection)(Parent as TGIS_ParamsSectionVector)).shape != null )
            {
                vector = GetSharedParams();

                // A null area slot triggers the creation of the copy once per shared section;
                // afterwards the stored instance is reused.
                if (object.Equals(vector.area, null))
                {
                    pv = this.CreateCopy() as TGIS_ParamsArea;
                    pv.Parent = vector;
                    vector.area = (TGIS_ParamsArea)pv;
                }
                else
                {
                    pv = (TGIS_ParamsArea)vector.area;
                }

                return pv;
            }

            return this;
        }


        /// <summary>
        /// Copy params from another TGIS_Params object to current one. Any inherited
        /// TGIS_Params class which not overload this method will simply share the
        /// data between instances (reference types) to avoid duplication of resources.
        /// This method should provide the real copy for all inherited classes.
        /// </summary>
        /// <param name="_source">source TGIS_ParamsFeature from which copy the data</param>
        internal override void assignInternal(global::System.MarshalByRefObject _source)
        {
            // Only an area source contributes the area-specific fields. Values come through the
            // source's property getters, which return its own fields, so the symbol objects end up
            // shared by reference between the two instances. These fields are written directly, so
            // no Touch is called for them here.
            if (_source is TGIS_ParamsArea)
            {
                var source = _source as TGIS_ParamsArea;

                symbolValue = source.Symbol;
                symbolSizeValue = source.SymbolSize;
                symbolGapValue = source.SymbolGap;
                symbolRotateValue = source.SymbolRotate;
                outlineStyleExValue = source.OutlineStyleEx;
                outlineSymbolValue = source.OutlineSymbol;
                outlineSymbolGapValue = source.OutlineSymbolGap;
                outlineSymbolRotateValue = source.OutlineSymbolRotate;
            }
            // The base call runs for every source type, after the area fields, and handles the
            // inherited feature state.
            base.assignInternal(_source);
        }

        public override void Assign( global::System.MarshalByRefObject _source)
        {
            // Assign resolves the target through prepareParams first, so assigning to a
            // shape-bound instance fills the shared copy instead of this object.
            TGIS_ParamsArea l = prepareParams() as TGIS_ParamsArea;

            l.assignInternal(_source);
        }



        /// <summary>
        /// Load TGIS_Params object properties from Ini object.
        /// </summary>
        /// <param name="_ini">Ini object to be loaded from</param>
        public override void LoadFromIni([In]TGIS_Ini _ini)
        {
            // Each key is read with the current value as its default, so a key missing from the
            // ini leaves that property as it was. Values are assigned through the property
            // setters, which brings prepareParams redirection and a Touch for each value that
            // changes.
            Color = _ini.ReadColor(TextHelpers.DecodeBase64Unicode("QQByAGUAYQAuAEMAbwBsAG8AcgA="), Color);
            // The bitmap is read into a temporary object, with the current bitmap as the default.
            // It is handed to AssignBitmap and then passed to FreeObject by reference, and
            // whatever reference FreeObject leaves is cast back into oBitmap.
            TGIS_Bitmap oBitmap = _ini.ReadBitmap(TextHelpers.DecodeBase64Unicode("QQByAGUAYQAuAEIAaQB0AG0AYQBwAA=="), RestoreBitmap());
            AssignBitmap(oBitmap);
            object oFree = oBitmap;
            LorlaRel.NDK.Units.GisDefs.FreeObject(ref oFree);
            oBitmap = oFree as TGIS_Bitmap;
            Pattern = _ini.ReadPattern(TextHelpers.DecodeBase64Unicode("QQByAGUAYQAuAFAAYQB0AHQAZQByAG4A"), Pattern);
            Symbol = _ini.ReadSymbol(TextHelpers.DecodeBase64Unicode("QQByAGUAYQAuAFMAeQBtAGIAbwBsAA=="), Symbol);
            SymbolSize = _ini.ReadInteger(TextHelpers.DecodeBase64Unicode("QQByAGUAYQAuAFMAeQBtAGIAbwBsAFMAaQB6AGUA"), SymbolSize);
            SymbolGap = _ini.ReadInteger(TextHelpers.DecodeBase64Unicode("QQByAGUAYQAuAFMAeQBtAGIAbwBsAEcAYQBwAA=="), SymbolGap);
            SymbolRotate = _ini.ReadFloat(TextHelpers.DecodeBase64Unicode("QQByAGUAYQAuAFMAeQBtAGIAbwBsAFIAbwB0AGEAdABlAA=="), SymbolRotate);
            OutlineStyle = _ini.ReadPen(TextHelpers.DecodeBase64Unicode("QQByAGUAYQAuAE8AdQB0AGwAaQBuAGUAUwB0AHkAbABlAA=="), OutlineStyle);
            OutlineWidth = _ini.ReadInteger(TextHelpers.DecodeBase64Unicode("QQByAGUAYQAuAE8AdQB0AGwAaQBuAGUAVwBpAGQAdABoAA=="), OutlineWidth);
            OutlineColor = _ini.ReadColor(TextHelpers.DecodeBase64Unicode("QQByAGUAYQAuAE8AdQB0AGwAaQBuAGUAQwBvAGwAbwByAA=="), OutlineColor);
            // Same read, assign and release sequence for the outline bitmap, reusing oBitmap and
            // oFree.
            oBitmap = _ini.ReadBitmap(TextHelpers.DecodeBase64Unicode("QQByAGUAYQAuAE8AdQB0AGwAaQBuAGUAQgBpAHQAbQBhAHAA"), RestoreOutlineBitmap());
            AssignOutlineBitmap(oBitmap);
            oFree = oBitmap;
            LorlaRel.NDK.Units.GisDefs.FreeObject(ref oFree);
            oBitmap = oFree as TGIS_Bitmap;
            OutlinePattern = _ini.ReadPattern(TextHelpers.DecodeBase64Unicode("QQByAGUAYQAuAE8AdQB0AGwAaQBuAGUAUABhAHQAdABlAHIAbgA="), OutlinePattern);
            OutlineSymbol = _ini.ReadSymbol(TextHelpers.DecodeBase64Unicode("QQByAGUAYQAuAE8AdQB0AGwAaQBuAGUAUwB5AG0AYgBvAGwA"), OutlineSymbol);
            OutlineSymbolGap = _ini.ReadInteger(TextHelpers.DecodeBase64Unicode("QQByAGUAYQAuAE8AdQB0AGwAaQBuAGUARwBhAHAA"), OutlineSymbolGap);
            OutlineSymbolRotate = _ini.ReadFloat(TextHelpers.DecodeBase64Unicode("QQByAGUAYQAuAE8AdQB0AGwAaQBuAGUAUgBvAHQAYQB0AGUA"), OutlineSymbolRotate);

            // The smart size settings and the legend flag come after the outline keys.
            SmartSize = _ini.ReadInteger(TextHelpers.DecodeBase64Unicode("QQByAGUAYQAuAFMAbQBhAHIAdABTAGkAegBlAA=="), SmartSize);
            SmartSizeField = _ini.ReadString(TextHelpers.DecodeBase64Unicode("QQByAGUAYQAuAFMAbQBhAHIAdABTAGkAegBlAEYAaQBlAGwAZAA="), SmartSizeField);
            ShowLegend = _ini.ReadBoolean(TextHelpers.DecodeBase64Unicode("QQByAGUAYQAuAFMAaABvAHcATABlAGcAZQBuAGQA"), ShowLegend);
        }
        /// <inheritdoc/>
        public override void SaveToIni([In]TGIS_Ini _ini)
        {
            // Writes each property under the same key string and in the same order that
            // LoadFromIni reads them, so a saved set loads back into the same properties; bitmaps
            // are written from RestoreBitmap and RestoreOutlineBitmap.
            _ini.WriteColor(TextHelpers.DecodeBase64Unicode("QQByAGUAYQAuAEMAbwBsAG8AcgA="), Color);
            _ini.WriteBitmap(TextHelpers.DecodeBase64Unicode("QQByAGUAYQAuAEIAaQB0AG0AYQBwAA=="), RestoreBitmap());
            _ini.WritePattern(TextHelpers.DecodeBase64Unicode("QQByAGUAYQAuAFAAYQB0AHQAZQByAG4A"), Pattern);
            _ini.WriteSymbol(TextHelpers.DecodeBase64Unicode("QQByAGUAYQAuAFMAeQBtAGIAbwBsAA=="), Symbol);
            _ini.WriteInteger(TextHelpers.DecodeBase64Unicode("QQByAGUAYQAuAFMAeQBtAGIAbwBsAFMAaQB6AGUA"), SymbolSize);
            _ini.WriteInteger(TextHelpers.DecodeBase64Unicode("QQByAGUAYQAuAFMAeQBtAGIAbwBsAEcAYQBwAA=="), SymbolGap);
            _ini.WriteFloat(TextHelpers.DecodeBase64Unicode("QQByAGUAYQAuAFMAeQBtAGIAbwBsAFIAbwB0AGEAdABlAA=="), SymbolRotate);
            _ini.WritePen(TextHelpers.DecodeBase64Unicode("QQByAGUAYQAuAE8AdQB0AGwAaQBuAGUAUwB0AHkAbABlAA=="), OutlineStyle);
            _ini.WriteInteger(TextHelpers.DecodeBase64Unicode("QQByAGUAYQAuAE8AdQB0AGwAaQBuAGUAVwBpAGQAdABoAA=="), OutlineWidth);
            _ini.WriteColor(TextHelpers.DecodeBase64Unicode("QQByAGUAYQAuAE8AdQB0AGwAaQBuAGUAQwBvAGwAbwByAA=="), OutlineColor);
            _ini.WriteBitmap(TextHelpers.DecodeBase64Unicode("QQByAGUAYQAuAE8AdQB0AGwAaQBuAGUAQgBpAHQAbQBhAHAA"), RestoreOutlineBitmap());
            _ini.WritePattern(TextHelpers.DecodeBase64Unicode("QQByAGUAYQAuAE8AdQB0AGwAaQBuAGUAUABhAHQAdABlAHIAbgA="), OutlinePattern);
            _ini.WriteSymbol(TextHelpers.DecodeBase64Unicode("QQByAGUAYQAuAE8AdQB0AGwAaQBuAGUAUwB5AG0AYgBvAGwA"), OutlineSymbol);
            _ini.WriteInteger(TextHelpers.DecodeBase64Unicode("QQByAGUAYQAuAE8AdQB0AGwAaQBuAGUARwBhAHAA"), OutlineSymbolGap);
            _ini.WriteFloat(TextHelpers.DecodeBase64Unicode("QQByAGUAYQAuAE8AdQB0AGwAaQBuAGUAUgBvAHQAYQB0AGUA"), OutlineSymbolRotate);

            _ini.WriteInteger(TextHelpers.DecodeBase64Unicode("QQByAGUAYQAuAFMAbQBhAHIAdABTAGkAegBlAA=="), SmartSize);
            _ini.WriteString(TextHelpers.DecodeBase64Unicode("QQByAGUAYQAuAFMAbQBhAHIAdABTAGkAegBlAEYAaQBlAGwAZAA="), SmartSizeField);
            _ini.WriteBoolean(TextHelpers.DecodeBase64Unicode("QQByAGUAYQAuAFMAaABvAHcATABlAGcAZQBuAGQA"), ShowLegend);
        }



        /// <summary>
        /// Browsable(false) on this property and the ones below hides them from design-time
        /// property grids. Each getter returns this instance's field, and each setter delegates to
        /// the matching set method.
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        public TGIS_SymbolAbstract Symbol
        {
            get
            {
                return symbolValue;
            }
            set
            {
                setSymbol( value );
            }
        }


        [System.ComponentModel.Browsable(false)]
        public int SymbolSize
        {
            get
            {
                return symbolSizeValue;
            }
            set
            {
                setSymbolSize( value );
            }
        }


        [System.ComponentModel.Browsable(false)]
        public int SymbolGap
        {
            get
            {
                return symbolGapValue;
            }
            set
            {
                setSymbolGap( value );
            }
        }


        [System.ComponentModel.Browsable(false)]
        public double SymbolRotate
        {
            get
            {
                return symbolRotateValue;
            }
            set
            {
                setSymbolRotate( value );
            }
        }



        [System.ComponentModel.Browsable(false)]
        public string OutlineStyleEx
        {
            get
            {
                return outlineStyleExValue;
            }

            set
            {
                setOutlineStyleEx( value );
            }
        }


        [System.ComponentModel.Browsable(false)]
        public TGIS_SymbolAbstract OutlineSymbol
        {
            get
            {
                return outlineSymbolValue;
            }
            set
            {
                setOutlineSymbol( value );
            }
        }


        [System.ComponentModel.Browsable(false)]
        public int OutlineSymbolGap
        {
            get
            {
                return outlineSymbolGapValue;
            }
            set
            {
                setOutlineSymbolGap( value );
            }
        }


        [System.ComponentModel.Browsable(false)]
        public double OutlineSymbolRotate
        {
            get
            {
                return outlineSymbolRotateValue;
            }
            set
            {
                setOutlineSymbolRotate( value );
            }
        }



        #region Next-gen .NET compatibility

        /// <inheritdoc/>
        [CLSCompliant(false)]
        [System.Runtime.InteropServices.ComVisible(false)]
        public class AreaFactory : TGIS_ParamsFeature.FeatureDescriptor
        {
            /// <summary>
            /// Global instance object.
            /// </summary>
            public static AreaFactory Instance19;

            /// <summary>
            /// Class constructor.
            /// </summary>
            public AreaFactory()
                : base()
            {
                // The descriptor records TGIS_ParamsArea as the type it builds and names the
                // feature descriptor instance as its parent descriptor.
                FInstanceTypeHandle = typeof(TGIS_ParamsArea).TypeHandle;
                FClassParent = TGIS_ParamsFeature.FeatureDescriptor.Instance;
            }

            /// <summary>
            /// Class constructor.
            /// </summary>
            static AreaFactory()
            {
                // Publishes a single descriptor in Instance19, then forces TGIS_ParamsArea's own
                // static constructor, which in turn initialises the GisParams unit class.
                Instance19 = new TGIS_ParamsArea.AreaFactory();
                System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TGIS_ParamsArea).TypeHandle);
            }

            public override object CreateInstance()
            {
                // Returns a new instance with the constructor defaults, not attached to any
                // section.
                return new TGIS_ParamsArea();
            }
        }
        #endregion
    }
}
