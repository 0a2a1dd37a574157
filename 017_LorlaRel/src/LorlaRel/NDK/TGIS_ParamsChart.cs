/*
 * Holds the parameters for drawing a chart on a feature: its style, its size, a legend string and
 * a list of numeric values. The values live in the ValuesInternal array and are exposed as the
 * Values string. getValues builds that string by formatting each number, and setValues parses it
 * by splitting on ':' and passing each token to storeValue. As with the area parameters, changes
 * go through prepareParams, so an instance attached to a shape edits a lazily created shared copy,
 * and Touch follows only real differences. ChartFactory creates default instances for the feature
 * descriptor hierarchy.
 */
namespace LorlaRel.NDK
{
    using System;





    using System.ComponentModel;

    using System.Runtime.InteropServices;



    [global::Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisParams")]
    public partial class TGIS_ParamsChart 
        :
            TGIS_ParamsFeature
    {
        /// <summary>
        /// Fields behind Style, Size and Legend; the constructor sets only style and size, so
        /// legendValue starts as null.
        /// </summary>
        internal TGIS_ChartStyle styleValue;
        internal int sizeValue;
        internal string legendValue;

        /// <summary>
        /// Holds the parsed chart values; setValues replaces the array, and getValues reads null as
        /// no values.
        /// </summary>
        public double[] ValuesInternal;

        /// <summary>
        /// A new chart defaults to the pie style with size 250 and no values.
        /// </summary>
        public TGIS_ParamsChart()
            : base()
        {
            styleValue = TGIS_ChartStyle.gisChartStylePie;
            sizeValue = 250;
        }

        static TGIS_ParamsChart()
        {
            global::System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisParams).TypeHandle);
        }


        protected internal void setStyle([In]TGIS_ChartStyle _value)
        {
            // Same redirect-and-compare pattern as the other setters: both the change and the
            // Touch land on the object returned by prepareParams.
            TGIS_ParamsChart l = prepareParams() as TGIS_ParamsChart;

            if (l.styleValue != _value)
            {
                l.styleValue = _value;
                l.Touch();
            }
        }


        protected internal void setSize([In]int _value)
        {
            TGIS_ParamsChart l = prepareParams() as TGIS_ParamsChart;

            if (l.sizeValue != _value)
            {
                l.sizeValue = _value;
                l.Touch();
            }
        }



        /// <summary>
        /// Builds the string from ValuesInternal, formatting each number with DotFloatToStr and
        /// placing the decoded separator string between neighbours but not before the first value.
        /// A null or empty array gives an empty string.
        /// </summary>
        protected internal string getValues()
        {
            string Result;
            int i;

            Result = "";
            int count = ValuesInternal != null ? ValuesInternal.Length : 0;
            for (i = 0; i < count; i++)
            {
                if (i > 0)
                    Result += TextHelpers.DecodeBase64Unicode("OgA=");
                Result += LorlaRel.NDK.Units.GisDefs.DotFloatToStr(ValuesInternal[i]);
            }

            return Result;
        }

        /// <summary>
        /// Nothing happens unless bdb reports that the new string differs from the current Values.
        /// The buffer carries the target chart in RuubiQy8j, the index of the next value in
        /// VaIn2a5xN and the current token in KxrPTtNWU. Trace for "1:2:3": tokens 1 and 2 are
        /// stored at indexes 0 and 1, the trailing 3 is stored after the loop at index 2,
        /// storeValue returns true there, and the three values are kept.
        /// </summary>
        protected internal void setValues([In]string _value)
        {
            ChartParsing.ChartParseBuffer buffer = default(ChartParsing.ChartParseBuffer);
            TGIS_ParamsChart p;
            char c;
            bool i = false;
            bool fatalread;

            p = prepareParams() as TGIS_ParamsChart;
            buffer.RuubiQy8j = p;

            if (global::Elrevia.Delphi.Units.System.bdb(p.Values, _value) != 0)
            {
                buffer.VaIn2a5xN = 0;
                buffer.KxrPTtNWU = "";

                int length = _value != null ? _value.Length : 0;
                for (int pos = 0; pos < length; pos++)
                {
                    c = _value[pos];
                    if ( c == ':' )
                    {
                        fatalread = storeValue( ref buffer );
                        i |= fatalread;
                    }
                    else
                        buffer.KxrPTtNWU = buffer.KxrPTtNWU + global::System.Convert.ToChar(c);
                }

                // A token left after the last ':' is stored here; a string ending in ':' leaves an
                // empty token, which is not stored.
                if ((buffer.KxrPTtNWU != null ? buffer.KxrPTtNWU.Length : 0 ) > 0)
                {
                    fatalread = storeValue( ref buffer );
                    i |= fatalread;
                }

                // If no storeValue call returned true, meaning no token at index 2 or later parsed
                // as a number, the array is replaced by an empty one; for "1:2" both parsed values
                // are dropped.
                if (!i)
                {
                    buffer.RuubiQy8j.ValuesInternal = new double[0];
                }

                // Touch runs once after parsing, whether the values were kept or cleared.
                buffer.RuubiQy8j.Touch();
            }
        }


        /// <summary>
        /// Same copy-on-write choice as in the area parameters, using the section's chart slot: a
        /// shape-bound instance gets the shared copy, created from this one on first use, and any
        /// other instance returns itself.
        /// </summary>
        internal override TGIS_ParamsVector prepareParams()
        {
            TGIS_ParamsSectionVector vector;
            TGIS_ParamsVector pv;

            if (Parent != null && ((TGIS_ParamsSection)((Parent as TGIS_ParamsSectionVector))).shape != null)
            {
                vector = GetSharedParams();

                if (object.Equals(vector.chart, null))
                {
                    pv = this.CreateCopy() as TGIS_ParamsChart;
                    pv.Parent = vector;
                    vector.chart = (TGIS_ParamsChart)pv;
                }
                else
                {
                    pv = vector.chart;
                }

                return pv;
            }

            return this;
        }



        /// <summary>
        /// The values array is shared by reference with the source. setValues on either instance
        /// still cannot change the other's numbers, because storeValue allocates a new array before
        /// writing and an empty result is also a new array.
        /// </summary>
        internal override void assignInternal(global::System.MarshalByRefObject _source)
        {
            if (_source is TGIS_ParamsChart)
            {
                var source = _source as TGIS_ParamsChart;

                styleValue = source.Style;
                sizeValue = source.Size;
                ValuesInternal = source.ValuesInternal;
                legendValue = source.Legend;
            }
            base.assignInternal(_source);
        }

        /// <summary>
        /// Redirects through prepareParams before copying.
        /// </summary>
        public override void Assign(global::System.MarshalByRefObject _source)
        {
            TGIS_ParamsChart l = prepareParams() as TGIS_ParamsChart;

            l.assignInternal(_source);
        }



        /// <summary>
        /// Each value is read with the current one as its default and assigned through the property
        /// setters, so the Values string is parsed again by setValues.
        /// </summary>
        public override void LoadFromIni([In]TGIS_Ini _ini)
        {
            Style = _ini.ReadChart(TextHelpers.DecodeBase64Unicode(""), Style);
            Size = _ini.ReadInteger(TextHelpers.DecodeBase64Unicode("QwBoAGEAcgB0AC4AUwBpAHoAZQA="), Size);
            Values = _ini.ReadString(TextHelpers.DecodeBase64Unicode(""), Values);
            Legend = _ini.ReadString(TextHelpers.DecodeBase64Unicode("QwBoAGEAcgB0AC4ATABlAGcAZQBuAGQA"), Legend);
            ShowLegend = _ini.ReadBoolean(TextHelpers.DecodeBase64Unicode("QwBoAGEAcgB0AC4AUwBoAG8AdwBMAGUAZwBlAG4AZAA="), ShowLegend);
        }
        /// <inheritdoc/>
        public override void SaveToIni([In]TGIS_Ini _ini)
        {
            // Values is written as the string that getValues builds.
            _ini.WriteChart(TextHelpers.DecodeBase64Unicode(""), Style);
            _ini.WriteInteger(TextHelpers.DecodeBase64Unicode("QwBoAGEAcgB0AC4AUwBpAHoAZQA="), Size);
            _ini.WriteString(TextHelpers.DecodeBase64Unicode(""), Values);
            _ini.WriteString(TextHelpers.DecodeBase64Unicode("QwBoAGEAcgB0AC4ATABlAGcAZQBuAGQA"), Legend);
            _ini.WriteBoolean(TextHelpers.DecodeBase64Unicode("QwBoAGEAcgB0AC4AUwBoAG8AdwBMAGUAZwBlAG4AZAA="), ShowLegend);
        }



        /// <summary>
        /// Browsable(false) hides this property and the ones below from design-time property grids.
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        public TGIS_ChartStyle Style
        {
            get
            {
                return styleValue;
            }
            set
            {
                setStyle( value );
            }
        }


        [System.ComponentModel.Browsable(false)]
        public int Size
        {
            get
            {
                return sizeValue;
            }

            set
            {
                setSize( value );
            }
        }



        [System.ComponentModel.Browsable(false)]
        public string Values
        {
            get
            {
                return getValues();
            }
            set
            {
                setValues( value );
            }
        }


        [System.ComponentModel.Browsable(false)]
        public string Legend
        {
            get
            {
                return legendValue;
            }
            set
            {
                setLegend( value );
            }
        }

        /// <summary>
        /// Grows the chart's array to index + 1 by allocating a new one and copying the existing
        /// values up to that length, then stores the current token at the index. An empty token
        /// stores 1.7e+308, and a token that DotStrToFloat rejects stores 0. Afterwards the token
        /// is cleared and the index moves on. The method returns true only when a token parses at
        /// index 2 or later; "4::x" stores 4, 1.7e+308 and 0, returning false each time.
        /// </summary>
        private static bool storeValue([In]ref ChartParsing.ChartParseBuffer b)
        {
            object ex = null;
            bool Result;

            Result = false;

            TGIS_ParamsChart chart = b.RuubiQy8j;
            double[] oldValues = chart.ValuesInternal;
            int newLength = b.VaIn2a5xN + 1;
            // The copy length is the smaller of the old and new lengths, so a longer array left
            // from earlier values is cut down to the current index + 1.
            double[] newValues = new double[newLength < 0 ? 0 : newLength];
            if (newLength > 0 && oldValues != null)
            {
                int count = oldValues.Length < newLength ? oldValues.Length : newLength;
                if (count > 0)
                    global::System.Array.Copy(oldValues, newValues, count);
            }

            chart.ValuesInternal = newValues;
            if (global::Elrevia.Delphi.Units.System.bdb(b.KxrPTtNWU, "") == 0)
            {
                b.RuubiQy8j.ValuesInternal[b.VaIn2a5xN] = 1.7e+308;
            }
            else
            {
                try
                {
                    b.RuubiQy8j.ValuesInternal[b.VaIn2a5xN] = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(b.KxrPTtNWU);
                    if (b.VaIn2a5xN >= 2)
                    {
                        Result = true;
                    }
                }
                catch (global::System.Exception _Ex)
                {
                    // A RuntimeWrappedException is unwrapped so that baf holds the thrown object
                    // itself, and only while the zero is stored.
                    ex = _Ex is global::System.Runtime.CompilerServices.RuntimeWrappedException ? (( global::System.Runtime.CompilerServices.RuntimeWrappedException )_Ex).WrappedException : _Ex;
                    global::Elrevia.Delphi.Units.System.baf = ex;
                    b.RuubiQy8j.ValuesInternal[b.VaIn2a5xN] = 0;
                    global::Elrevia.Delphi.Units.System.baf = null;
                }
            }
            b.KxrPTtNWU = "";
            b.VaIn2a5xN = b.VaIn2a5xN + 1;

            return Result;
        }
        private static bool appendLegendPart([In]ref ParsingHelpers.ChartLegendBuffer b, TGIS_ParamsChart c)
        {
            bool Result;

            Result = false;

            if (global::Elrevia.Delphi.Units.System.bdb(b.RuubiQy8j, "") != 0)
            {
                c.legendValue = c.legendValue + b.RuubiQy8j;
                if (b.VaIn2a5xN >= 2)
                {
                    Result = true;
                }
            }
            b.RuubiQy8j = "";
            b.VaIn2a5xN = b.VaIn2a5xN + 1;

            return Result;
        }


        #region Next-gen .NET compatibility

        /// <inheritdoc/>
        [CLSCompliant(false)]
        [System.Runtime.InteropServices.ComVisible(false)]
        public class ChartFactory : TGIS_ParamsFeature.FeatureDescriptor
        {
            /// <summary>
            /// Global instance object.
            /// </summary>
            public static ChartFactory Instance20;

            /// <summary>
            /// Class constructor.
            /// </summary>
            public ChartFactory()
                : base()
            {
                // The descriptor records TGIS_ParamsChart as the type it builds and names the
                // feature descriptor instance as its parent.
                FInstanceTypeHandle = typeof(TGIS_ParamsChart).TypeHandle;
                FClassParent = TGIS_ParamsFeature.FeatureDescriptor.Instance;
            }

            /// <summary>
            /// Class constructor.
            /// </summary>
            static ChartFactory()
            {
                // Publishes a single descriptor in Instance20, then forces TGIS_ParamsChart's
                // static constructor and, through it, the GisParams unit class.
                Instance20 = new TGIS_ParamsChart.ChartFactory();
                System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TGIS_ParamsChart).TypeHandle);
            }

            public override object CreateInstance()
            {
                // Returns a new pie chart of size 250 with no values, not attached to any section.
                return new TGIS_ParamsChart();
            }
        }
        #endregion
    }
}
