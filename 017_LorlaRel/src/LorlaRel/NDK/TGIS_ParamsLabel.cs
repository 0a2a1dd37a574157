/*
 * Holds the parameters for drawing feature labels within the shared-parameters scheme of its base
 * class. Every setter first calls target(), which calls prepareParams. When this object sits in a
 * section vector bound to a shape, writes go to a label copy held by that section's shared params,
 * made once on first use; otherwise they go to this object. A setter stores a value and calls
 * Touch only when the value differs, so Serial counts real changes. LoadFromIni and SaveToIni map
 * each property, including the inherited fill, outline and smart-size ones, to one ini key.
 * LabelFactory supplies the class metadata that builds new instances.
 */
namespace LorlaRel.NDK
{
    using System;
    using System.ComponentModel;
    using System.Runtime.InteropServices;
    using LorlaRel.NDK.Units;

    /// <summary>
    /// Label parameters: the text (field or fixed value), its font, placement and frame.
    /// </summary>
    [global::Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisParams")]
    public class TGIS_ParamsLabel
        :
            TGIS_ParamsFeature
    {
        /// <summary>
        /// Backing fields for the properties at the end of the class. assignInternal copies into
        /// them directly without Touch, while the setters reach them only through target().
        /// </summary>
        internal bool visibleValue;
        internal bool allocatorValue;
        internal bool duplicatesValue;
        internal string fieldValue;
        internal string valueValue;
        internal global::System.Drawing.Font fontValue;
        internal global::System.Drawing.Color fontColorValue;
        internal int widthValue;
        internal int heightValue;
        internal TGIS_LabelPositions positionValue;
        internal TGIS_LabelAlignment alignmentValue;
        internal double rotateValue;

        /// <summary>
        /// The inherited fill is set to solid white with no bitmap, and the outline to a solid
        /// black pen of width 1. The label is also kept out of the legend.
        /// </summary>
        public TGIS_ParamsLabel()
            : base()
        {
            base.SmartSizeValue = 0;
            base.ColorValue = global::System.Drawing.Color.White;
            base.BitmapImage = null;
            base.PatternStyle = TGIS_BrushStyle.gisBsSolid;
            OutlineStyleValue = TGIS_PenStyle.gisPsSolid;
            base.OutlineWidthValue = 1;
            OutlineColorValue = global::System.Drawing.Color.Black;
            OutlineBitmapImage = null;
            OutlinePatternStyle = TGIS_BrushStyle.gisBsSolid;
            ShowLegendFlag = false;

            // The label's own defaults: visible, with allocator and duplicates flags on, and no
            // field or fixed text. The font is 8-point generic sans-serif in black, the box is
            // 1440 by 320, the position is up-right, the alignment is single, and there is no
            // rotation.
            visibleValue = true;
            allocatorValue = true;
            duplicatesValue = true;
            fieldValue = "";
            valueValue = "";
            fontValue = new global::System.Drawing.Font( global::System.Drawing.FontFamily.GenericSansSerif, 8f );
            fontColorValue = global::System.Drawing.Color.Black;
            widthValue = 1440;
            heightValue = 320;
            positionValue = TGIS_LabelPositions.gisLabelPositionUpRight;
            alignmentValue = TGIS_LabelAlignment.gisLabelAlignmentSingle;
            rotateValue = 0;
        }
        /// <summary>
        /// Class constructor.
        /// </summary>
        static TGIS_ParamsLabel()
        {
            // Runs the GisParams unit's class constructor before this class is first used.
            global::System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisParams).TypeHandle);
        }

        /// <summary>
        /// Returns the object that writes must go to. It may be a shared copy rather than this
        /// instance.
        /// </summary>
        private TGIS_ParamsLabel target()
        {
            return prepareParams() as TGIS_ParamsLabel;
        }

        /// <summary>
        /// This setter and the ones below follow one pattern: resolve the target, compare, then
        /// store and Touch only on a change. Setting the current value leaves Serial unchanged.
        /// </summary>
        protected internal void setVisible([In]bool _value)
        {
            TGIS_ParamsLabel l = target();
            if (l.visibleValue != _value) { l.visibleValue = _value; l.Touch(); }
        }

        protected internal void setAllocator([In]bool _value)
        {
            TGIS_ParamsLabel l = target();
            if (l.allocatorValue != _value) { l.allocatorValue = _value; l.Touch(); }
        }

        protected internal void setDuplicates([In]bool _value)
        {
            TGIS_ParamsLabel l = target();
            if (l.duplicatesValue != _value) { l.duplicatesValue = _value; l.Touch(); }
        }

        protected internal void setField([In]string _value)
        {
            TGIS_ParamsLabel l = target();
            // string.Compare treats null as less than any string and two nulls as equal, so
            // replacing "" with null counts as a change and stores null.
            if (string.Compare(l.fieldValue, _value) != 0) { l.fieldValue = _value; l.Touch(); }
        }

        protected internal void setValue([In]string _value)
        {
            TGIS_ParamsLabel l = target();
            if (string.Compare(l.valueValue, _value) != 0) { l.valueValue = _value; l.Touch(); }
        }

        protected internal void setFont([In]global::System.Drawing.Font _value)
        {
            TGIS_ParamsLabel l = target();
            // A null font is ignored. object.Equals defers to Font.Equals, and when the fonts
            // differ a clone is kept so the target does not share the caller's instance.
            if (_value != null && !object.Equals(l.fontValue, _value))
            {
                l.fontValue = (global::System.Drawing.Font)_value.Clone();
                l.Touch();
            }
        }

        protected internal void setFontColor([In]global::System.Drawing.Color _value)
        {
            TGIS_ParamsLabel l = target();
            // The value is passed through GisSafeColor and then ConvertColor before the
            // comparison, so the stored color is that converted value. Color equality also
            // compares names, so a named color and an unnamed one with the same ARGB count as
            // different.
            global::System.Drawing.Color c = GisDefs.ConvertColor(GisDefs.GisSafeColor(_value));
            if (l.fontColorValue != c) { l.fontColorValue = c; l.Touch(); }
        }

        protected internal void setWidth([In]int _value)
        {
            TGIS_ParamsLabel l = target();
            if (l.widthValue != _value) { l.widthValue = _value; l.Touch(); }
        }

        protected internal void setHeight([In]int _value)
        {
            TGIS_ParamsLabel l = target();
            if (l.heightValue != _value) { l.heightValue = _value; l.Touch(); }
        }

        protected internal void setPosition([In]TGIS_LabelPositions _value)
        {
            TGIS_ParamsLabel l = target();
            if (l.positionValue != _value) { l.positionValue = _value; l.Touch(); }
        }

        protected internal void setAlignment([In]TGIS_LabelAlignment _value)
        {
            TGIS_ParamsLabel l = target();
            if (l.alignmentValue != _value) { l.alignmentValue = _value; l.Touch(); }
        }

        protected internal void setRotate([In]double _value)
        {
            TGIS_ParamsLabel l = target();
            // A NaN value never equals the stored one, so setting NaN stores it and calls Touch
            // every time.
            if (l.rotateValue != _value) { l.rotateValue = _value; l.Touch(); }
        }

        internal override TGIS_ParamsVector prepareParams()
        {
            TGIS_ParamsSectionVector vector;
            TGIS_ParamsVector pv;

            // Redirection happens only when Parent is set and its section has a shape; in every
            // other case this object is returned.
            if ( Parent != null && ((TGIS_ParamsSection)(Parent as TGIS_ParamsSectionVector)).shape != null )
            {
                vector = GetSharedParams();

                // The first write for this shape copies the current values into a new label object
                // and parents it to the shared vector. Later writes reuse vector.labels. The copy
                // has no parent while CreateCopy runs, so its own Assign resolves to itself.
                if (object.Equals(vector.labels, null))
                {
                    pv = this.CreateCopy() as TGIS_ParamsLabel;
                    pv.Parent = vector;
                    vector.labels = (TGIS_ParamsLabel)pv;
                }
                else
                {
                    pv = vector.labels;
                }

                return pv;
            }

            return this;
        }

        internal override void assignInternal(global::System.MarshalByRefObject _source)
        {
            // Copies through the source's public getters, and the font is cloned rather than
            // shared. base.assignInternal runs for any source, so the inherited values are still
            // handled when the source is a different parameter class.
            if (_source is TGIS_ParamsLabel)
            {
                var source = _source as TGIS_ParamsLabel;

                visibleValue = source.Visible;
                allocatorValue = source.Allocator;
                duplicatesValue = source.Duplicates;
                fieldValue = source.Field;
                valueValue = source.Value;
                fontValue = (global::System.Drawing.Font)source.Font.Clone();
                fontColorValue = source.FontColor;
                widthValue = source.Width;
                heightValue = source.Height;
                positionValue = source.Position;
                alignmentValue = source.Alignment;
                rotateValue = source.Rotate;
            }
            base.assignInternal(_source);
        }

        public override void Assign( global::System.MarshalByRefObject _source)
        {
            // Assigning into shape-bound params fills the shared copy, not this object.
            target().assignInternal(_source);
        }

        /// <summary>
        /// Load TGIS_Params object properties from Ini object.
        /// </summary>
        /// <param name="_ini">Ini object to be loaded from</param>
        public override void LoadFromIni([In]TGIS_Ini _ini)
        {
            // Each read passes the current value as its default, so a missing key keeps it. Each
            // result goes through a property setter, so the value is redirected and touched only
            // on a change.
            Visible = _ini.ReadBoolean(GisResource.GIS_INI_LABEL_VISIBLE, Visible);
            Allocator = _ini.ReadBoolean(GisResource.GIS_INI_LABEL_ALLOCATOR, Allocator);
            Duplicates = _ini.ReadBoolean(GisResource.GIS_INI_LABEL_DUPLICATES, Duplicates);
            Field = _ini.ReadString(GisResource.GIS_INI_LABEL_FIELD, Field);
            Value = _ini.ReadString(GisResource.GIS_INI_LABEL_VALUE, Value);
            string fontName = _ini.ReadString(GisResource.GIS_INI_LABEL_FONTNAME, Font.Name);
            int fontSize = _ini.ReadInteger(GisResource.GIS_INI_LABEL_FONTSIZE, (int)Math.Round(Font.SizeInPoints));
            global::System.Drawing.FontStyle fontStyle = _ini.ReadFontStyle(GisResource.GIS_INI_LABEL_FONTSTYLE, Font.Style);
            // The font is stored as three keys and rebuilt only when one of them differs. A size
            // of 0 or less from the ini falls back to 8 points.
            if (string.Compare(fontName, Font.Name) != 0 || fontSize != (int)Math.Round(Font.SizeInPoints) || fontStyle != Font.Style)
            {
                Font = new global::System.Drawing.Font(fontName, fontSize > 0 ? fontSize : 8, fontStyle);
            }
            FontColor = _ini.ReadColor(GisResource.GIS_INI_LABEL_FONTCOLOR, FontColor);
            Width = _ini.ReadInteger(GisResource.GIS_INI_LABEL_WIDTH, Width);
            Height = _ini.ReadInteger(GisResource.GIS_INI_LABEL_HEIGHT, Height);
            Position = _ini.ReadPosition(GisResource.GIS_INI_LABEL_POSITION, Position);
            Alignment = _ini.ReadAlignment(GisResource.GIS_INI_LABEL_ALIGNMENT, Alignment);
            Rotate = _ini.ReadFloat(GisResource.GIS_INI_LABEL_ROTATE, Rotate);
            Color = _ini.ReadColor(GisResource.GIS_INI_LABEL_COLOR, Color);
            // The current bitmap is the default. Only a bitmap that differs from it is passed to
            // AssignBitmap, and that read bitmap is freed right after; an equal one is neither
            // assigned nor freed.
            TGIS_Bitmap oBitmap = _ini.ReadBitmap(GisResource.GIS_INI_LABEL_BITMAP, RestoreBitmap());
            if (!object.Equals(oBitmap, RestoreBitmap()))
            {
                AssignBitmap(oBitmap);
                object oFree = oBitmap;
                LorlaRel.NDK.Units.GisDefs.FreeObject(ref oFree);
            }
            Pattern = _ini.ReadPattern(GisResource.GIS_INI_LABEL_PATTERN, Pattern);
            OutlineStyle = _ini.ReadPen(GisResource.GIS_INI_LABEL_OUTLINESTYLE, OutlineStyle);
            OutlineWidth = _ini.ReadInteger(GisResource.GIS_INI_LABEL_OUTLINEWIDTH, OutlineWidth);
            OutlineColor = _ini.ReadColor(GisResource.GIS_INI_LABEL_OUTLINECOLOR, OutlineColor);
            oBitmap = _ini.ReadBitmap(GisResource.GIS_INI_LABEL_OUTLINEBITMAP, RestoreOutlineBitmap());
            if (!object.Equals(oBitmap, RestoreOutlineBitmap()))
            {
                AssignOutlineBitmap(oBitmap);
                object oFree = oBitmap;
                LorlaRel.NDK.Units.GisDefs.FreeObject(ref oFree);
            }
            OutlinePattern = _ini.ReadPattern(GisResource.GIS_INI_LABEL_OUTLINEPATTERN, OutlinePattern);
            SmartSize = _ini.ReadInteger(GisResource.GIS_INI_LABEL_SMARTSIZE, SmartSize);
            SmartSizeField = _ini.ReadString(GisResource.GIS_INI_LABEL_SMARTFIELD, SmartSizeField);
            ShowLegend = _ini.ReadBoolean(GisResource.GIS_INI_LABEL_SHOWLEGEND, ShowLegend);
        }
        /// <inheritdoc/>
        public override void SaveToIni([In]TGIS_Ini _ini)
        {
            // Writes the same keys that LoadFromIni reads, using this object's getters. The font
            // size is rounded to whole points with Math.Round, which rounds halves to even, so 8.5
            // is saved as 8 and 9.5 as 10.
            _ini.WriteBoolean(GisResource.GIS_INI_LABEL_VISIBLE, Visible);
            _ini.WriteBoolean(GisResource.GIS_INI_LABEL_ALLOCATOR, Allocator);
            _ini.WriteBoolean(GisResource.GIS_INI_LABEL_DUPLICATES, Duplicates);
            _ini.WriteString(GisResource.GIS_INI_LABEL_FIELD, Field);
            _ini.WriteString(GisResource.GIS_INI_LABEL_VALUE, Value);
            _ini.WriteString(GisResource.GIS_INI_LABEL_FONTNAME, Font.Name);
            _ini.WriteInteger(GisResource.GIS_INI_LABEL_FONTSIZE, (int)Math.Round(Font.SizeInPoints));
            _ini.WriteFontStyle(GisResource.GIS_INI_LABEL_FONTSTYLE, Font.Style);
            _ini.WriteColor(GisResource.GIS_INI_LABEL_FONTCOLOR, FontColor);
            _ini.WriteInteger(GisResource.GIS_INI_LABEL_WIDTH, Width);
            _ini.WriteInteger(GisResource.GIS_INI_LABEL_HEIGHT, Height);
            _ini.WritePosition(GisResource.GIS_INI_LABEL_POSITION, Position);
            _ini.WriteAlignment(GisResource.GIS_INI_LABEL_ALIGNMENT, Alignment);
            _ini.WriteFloat(GisResource.GIS_INI_LABEL_ROTATE, Rotate);
            _ini.WriteColor(GisResource.GIS_INI_LABEL_COLOR, Color);
            _ini.WriteBitmap(GisResource.GIS_INI_LABEL_BITMAP, RestoreBitmap());
            _ini.WritePattern(GisResource.GIS_INI_LABEL_PATTERN, Pattern);
            _ini.WritePen(GisResource.GIS_INI_LABEL_OUTLINESTYLE, OutlineStyle);
            _ini.WriteInteger(GisResource.GIS_INI_LABEL_OUTLINEWIDTH, OutlineWidth);
            _ini.WriteColor(GisResource.GIS_INI_LABEL_OUTLINECOLOR, OutlineColor);
            _ini.WriteBitmap(GisResource.GIS_INI_LABEL_OUTLINEBITMAP, RestoreOutlineBitmap());
            _ini.WritePattern(GisResource.GIS_INI_LABEL_OUTLINEPATTERN, OutlinePattern);
            _ini.WriteInteger(GisResource.GIS_INI_LABEL_SMARTSIZE, SmartSize);
            _ini.WriteString(GisResource.GIS_INI_LABEL_SMARTFIELD, SmartSizeField);
            _ini.WriteBoolean(GisResource.GIS_INI_LABEL_SHOWLEGEND, ShowLegend);
        }

        /// <summary>
        /// The getters below return this object's fields, while the setters write to whatever
        /// target() returns.
        /// </summary>
        [Browsable(false)]
        public bool Visible { get { return visibleValue; } set { setVisible( value ); } }

        [Browsable(false)]
        public bool Allocator { get { return allocatorValue; } set { setAllocator( value ); } }

        [Browsable(false)]
        public bool Duplicates { get { return duplicatesValue; } set { setDuplicates( value ); } }

        [Browsable(false)]
        public string Field { get { return fieldValue; } set { setField( value ); } }

        [Browsable(false)]
        public string Value { get { return valueValue; } set { setValue( value ); } }

        [Browsable(false)]
        public global::System.Drawing.Font Font { get { return fontValue; } set { setFont( value ); } }

        [Browsable(false)]
        public global::System.Drawing.Color FontColor { get { return fontColorValue; } set { setFontColor( value ); } }

        [Browsable(false)]
        public int Width { get { return widthValue; } set { setWidth( value ); } }

        [Browsable(false)]
        public int Height { get { return heightValue; } set { setHeight( value ); } }

        [Browsable(false)]
        public TGIS_LabelPositions Position { get { return positionValue; } set { setPosition( value ); } }

        [Browsable(false)]
        public TGIS_LabelAlignment Alignment { get { return alignmentValue; } set { setAlignment( value ); } }

        [Browsable(false)]
        public double Rotate { get { return rotateValue; } set { setRotate( value ); } }

        #region Next-gen .NET compatibility

        /// <inheritdoc/>
        [CLSCompliant(false)]
        [System.Runtime.InteropServices.ComVisible(false)]
        public class LabelFactory : TGIS_ParamsFeature.FeatureDescriptor
        {
            /// <summary>
            /// Global instance object.
            /// </summary>
            public static LabelFactory LabelInstance;

            public LabelFactory()
                : base()
            {
                // Metadata for TGIS_ParamsLabel, chained to the feature descriptor as its parent
                // class.
                FInstanceTypeHandle = typeof(TGIS_ParamsLabel).TypeHandle;
                FClassParent = TGIS_ParamsFeature.FeatureDescriptor.Instance;
            }

            static LabelFactory()
            {
                // Creates the global descriptor and then runs TGIS_ParamsLabel's class
                // constructor, which in turn runs the GisParams one.
                LabelInstance = new TGIS_ParamsLabel.LabelFactory();
                System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TGIS_ParamsLabel).TypeHandle);
            }

            public override object CreateInstance()
            {
                // Unlike the abstract base, this factory returns a new label that carries the
                // constructor defaults.
                return new TGIS_ParamsLabel();
            }
        }
        #endregion
    }
}
