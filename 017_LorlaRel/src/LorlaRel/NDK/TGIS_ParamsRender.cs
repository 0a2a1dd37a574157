/*
 * Holds the settings for value-driven symbolization of vector layers. These are an expression
 * query, a list of chart queries split from a colon-separated string, two sets of value ranges
 * with zone counts, and start and end sizes and colors for each set. Every setter first calls
 * prepareParams to pick the object to write to. That object is this instance, or a shared copy
 * when the parent section has a shape. The setter changes a field only when the new value differs,
 * and then calls Touch. Assign copies settings from another instance, LoadFromIni and SaveToIni
 * persist them under the same keys, and Dispose frees the owned query objects.
 */
namespace LorlaRel.NDK
{
    using System ;
    using System.Runtime.InteropServices    ;
    using System.ComponentModel    ;

    using Elrevia.Vcl        ;
    using LorlaRel.NDK.Units;

    
    /// <summary>
    ///   Render parameters for vector layers.
    /// </summary>
    /// <remarks>
    ///   Using this class you may declare a graduated symbolization,
    ///   by which the render style is driven by the value of an expression.
    ///   You may set color and size of symbols representing values between
    ///   <see cref="MinVal"/> and <see cref="MaxVal"/>.
    /// </remarks>
    [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisParams")]
    public class TGIS_ParamsRender : TGIS_ParamsVector, IDisposable
    {
        /// <summary>
        /// Prepared query built from the Expression text. It is null when the expression is empty,
        /// and this instance owns it: setExpression and Dispose free it.
        /// </summary>
        internal TGIS_SqlQuery ExpressionQuery ;
        /// <summary>
        /// The chart string last accepted by setChart. It becomes empty when no segment had a
        /// non-empty filter, and it is null until setChart first runs, because the constructor does
        /// not set it.
        /// </summary>
        internal string ChartText ;
        /// <summary>
        /// Holds one TGIS_SqlQuery per colon-separated chart segment, in the order they appear in
        /// the string. setChart builds it through AddChartQuery, and this instance frees each entry
        /// and the list itself.
        /// </summary>
        internal TList ChartList ;
        /// <summary>
        /// Backing stores for the public properties. The setters change them and call Touch, while
        /// the constructor and assignInternal write them directly without Touch.
        /// </summary>
        internal double MinValueStore ;
        internal double MaxValueStore ;
        internal int ZoneCountValue ;
        internal double MinValueExStore ;
        internal double MaxValueExStore ;
        internal int ZoneCountExValue ;
        internal int DefaultSizeValue ;
        /// <summary>
        /// Colors are kept as TColor, and each getter converts them to System.Drawing.Color through
        /// GisDefs.ConvertColor on every read.
        /// </summary>
        internal TColor DefaultColorValue ;
        internal int StartSizeValue ;
        internal int EndSizeValue ;
        internal TColor StartColorValue ;
        internal TColor EndColorValue ;
        internal int StartSizeExValue ;
        internal int EndSizeExValue ;
        internal TColor StartColorExValue ;
        internal TColor EndColorExValue ;
        internal int RoundValue ;
        /// <summary>
        /// Set once Dispose has freed the owned objects, so that a later call to Dispose frees
        /// nothing twice.
        /// </summary>
        protected internal bool Disposed_ ;

        /// <summary>
        /// Class descriptor that ties TGIS_ParamsRender to its parent descriptor, VectorInstance,
        /// and creates new instances through the parameterless constructor.
        /// </summary>
        [ComVisible(false)]
        [CLSCompliant(false)]
        public class RenderClassInfo : TGIS_ParamsVector.VectorClassInfo
        {
    
            /// <summary>
            /// Single descriptor, created by the static constructor below.
            /// </summary>
            public static RenderClassInfo Instance ;
            public RenderClassInfo()
            {
                    FInstanceTypeHandle = typeof( TGIS_ParamsRender ).TypeHandle;
                    FClassParent = TGIS_ParamsVector.VectorClassInfo.VectorInstance;
            }

            /// <summary>
            /// Builds the descriptor and then forces the static constructor of TGIS_ParamsRender to
            /// run. That constructor in turn forces the static initialization of GisParams.
            /// </summary>
            static RenderClassInfo ()
            {
                    Instance = new RenderClassInfo();
                    System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( TGIS_ParamsRender ).TypeHandle);
            }

            /// <summary>
            /// Returns a new object that holds the constructor defaults, not a copy of any existing
            /// settings.
            /// </summary>
            override public object CreateInstance()
            { return new TGIS_ParamsRender() ; }
        }

        /// <summary>
        /// Sets the defaults. Ranges and zone counts start at zero, and both size sets start at 1
        /// and end at 480. Every default color passes through GisDefs.GisSafeColor before it is
        /// stored, and Round starts at zero digits.
        /// </summary>
        public TGIS_ParamsRender()
            : base(  )
        {
            {
                MinValueStore = 0;
                MaxValueStore = 0;
                ZoneCountValue = 0;
                MinValueExStore = 0;
                MaxValueExStore = 0;
                ZoneCountExValue = 0;
                DefaultSizeValue = -268435455;
                DefaultColorValue = (TColor) 16382457;
                StartSizeValue = 1;
                EndSizeValue= 480;
                DefaultSizeValue = 120;
                StartColorValue = GisDefs.GisSafeColor((TColor) 16777215);
                EndColorValue = GisDefs.GisSafeColor((TColor) 32768);
                DefaultColorValue = GisDefs.GisSafeColor((TColor) 8388608);
                StartSizeExValue = 1;
                EndSizeExValue = 480;
                StartColorExValue = GisDefs.GisSafeColor((TColor) 255);
                EndColorExValue = GisDefs.GisSafeColor((TColor) 16777215);
                RoundValue = 0;
            }
        }

        /// <summary>
        /// Makes sure the static initialization of the GisParams unit has run before this class is
        /// used.
        /// </summary>
        static TGIS_ParamsRender()
        {
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
                typeof( LorlaRel.NDK.Units.GisParams ).TypeHandle ) ;
        }

        /// <summary>
        /// Returns the text of the held query, or an empty string when no query exists, which is
        /// the case whenever the expression was set to null or empty.
        /// </summary>
        protected internal string getExpression(
        )
        {
            return
                (
                    ( this.ExpressionQuery != null
                    ) ? ( (string)(
                        this.ExpressionQuery.Query )
                        ) : ( (string)(
                        "" )
                        )
                )
                ;
        }

        /// <summary>
        /// Replaces the expression query when the text changes. The old query is freed first, and a
        /// new one is created and prepared only for non-empty text, so an empty value leaves no
        /// query. Touch is called only on a change. For example, setting "" while no query exists
        /// changes nothing and does not Touch.
        /// </summary>
        protected internal void setExpression(
             string _value
        )
        {
            TGIS_ParamsRender prm;
            prm = (TGIS_ParamsRender)( this.prepareParams()) ;

            {
                // When a query exists, an ordinal comparison decides, with null treated as empty.
                // When none exists, any non-empty value counts as a change.
                if (
                    ( prm.ExpressionQuery != null
                    ) ? ( string.CompareOrdinal(
                        _value ?? "" , prm.ExpressionQuery.Query ?? "" ) != 0
                        ) : ( ! string.IsNullOrEmpty( _value )
                        )
                   )
                {
                   	// GisDefs.FreeObject takes a ref object, so the typed field is passed through
                   	// a temporary and then reassigned from it.
                   	object tmpDisposableObject1 = prm.ExpressionQuery ;
                  	GisDefs.FreeObject( ref tmpDisposableObject1 ) ;
                  	prm.ExpressionQuery = tmpDisposableObject1 as TGIS_SqlQuery;
                    if (
                        ! string.IsNullOrEmpty( _value )
                       )
                    {
                        // Prepare has no catch around it here. If it throws, the exception leaves
                        // the method with the new query already in the field and Touch not called.
                        prm.ExpressionQuery = new TGIS_SqlQuery();
                        prm.ExpressionQuery.Prepare(
                            _value ) ;
                    }
    
                    prm.Touch(
                        ) ;
                }
            }
        }

        /// <summary>
        /// Rebuilds the chart queries when the text changes. It frees the old queries and their
        /// list, then scans the new string one character at a time: each ':' ends a segment, which
        /// goes to AddChartQuery. For example, "A&gt;1:B&gt;2" gives two queries and keeps the
        /// text. A lone ":" gives one query with the fixed fallback filter, leaves ChartText empty,
        /// and still calls Touch.
        /// </summary>
        protected internal void setChart(
             string _value
        )
        {
            // A scratch record that carries the current segment's filter text and query into
            // AddChartQuery and is reused for each segment.
            App.Querying.QueryRecord
                chartRecord = default( App.Querying.QueryRecord ) ;
            
            {
                int index ;
                char chr ;
                int lastIndex ;
                TGIS_ParamsRender prm = (TGIS_ParamsRender)(
                     prepareParams()) ;
                   
                // Nothing is rebuilt and Touch is not called when the text is unchanged, with null
                // and empty treated as equal.
                if (
                     string.CompareOrdinal(
                     prm.ChartText ?? "", _value ?? "" ) != 0
                    )
                { 
                    bool anyValid ;
                    if (
                        prm.ChartList != null
                       )
                    { 
                       	{
                           // Counted loop over the old list that frees each query. The guard skips
                           // the loop body entirely when the list is empty.
                           lastIndex = prm.ChartList.Count - 1 ;
                           index = 0 ;
                           if ( lastIndex >= index )
                           {
                                do
                                {   chartRecord.Query = prm.ChartList[ index ] as TGIS_SqlQuery  ;
                               	   object tmpDisposableObject1 = chartRecord.Query ;
                               	   GisDefs.FreeObject( ref tmpDisposableObject1 ) ;
                               	   chartRecord.Query = tmpDisposableObject1 as TGIS_SqlQuery;

                                    index = index + 1;
                                } while ( index <= lastIndex );
                                
                           }
                       	}
                       	// The list is freed after its entries, since its entries are reached
                       	// through it.
                       	object tmpDisposableObject2 = prm.ChartList ;
                       	GisDefs.FreeObject( ref tmpDisposableObject2 ) ;
                       	prm.ChartList = tmpDisposableObject2 as TList;
                    }
                    
                    // Becomes true only if AddChartQuery reports at least one segment with a
                    // non-empty filter.
                    anyValid = false;
                    if (
                         ! string.IsNullOrEmpty( _value )
                        )
                    { 
                        // A new list is created only for non-empty text, and AddChartQuery relies
                        // on it existing when it adds queries.
                        prm.ChartList = new Elrevia.Vcl.TList(
                            ) ;
                        chartRecord.Filter = (
                             "" ) ;
                        int length = (
                             _value!=null?_value.Length:0 );
	            		// The index runs from 1 to the length of the text, and each character is
	            		// read at index minus 1.
	            		lastIndex = length;
                        index = 1 ;
                        if ( lastIndex >= index )
                        {
                             do
                             { chr = _value[( index ) - 1];
    
                                // A colon closes the current segment. Any other character is
                                // appended to the filter being built.
                                if (
                                    ( chr == ':'
                                    )
                                   )
                                {   bool added=AddChartQuery (
                                         ref chartRecord ,prm );
                                         anyValid |= added;
                                }
                                else
                                { chartRecord.Filter = (
                                        chartRecord.Filter + chr );
                                    }index = index + 1;
                             } while ( index <= lastIndex );
                            
                        }
                        
                        // A final segment with no trailing colon is added only when its text is
                        // non-empty, so "A>1:" yields just one query.
                        if (
                             ! string.IsNullOrEmpty( chartRecord.Filter )
                            )
                        {
                              bool added=AddChartQuery (
                                   ref chartRecord ,prm );
                                   anyValid |= added;
                        }
                    }
                    
                    // The chart text is kept only when at least one segment was valid. Otherwise
                    // it is reset to empty, although ChartList may still hold fallback queries.
                    if (
                         anyValid
                        )
                    { prm.ChartText = (
                            _value );
                    }
                    else
                    { prm.ChartText = (
                            "" ) ;
                    }
                    
                    prm.Touch(
                        ) ;
                }
                
            }
        }

        /// <summary>
        /// Turns one segment into a query and appends it to the list in params. It returns true
        /// only for a non-empty filter, and that is still true when Prepare fails and the fallback
        /// filter is used. For an empty filter it returns false. If the list has fewer than two
        /// entries, the fixed fallback filter is still prepared and added; otherwise it returns
        /// early.
        /// </summary>
        private static bool AddChartQuery(
             ref App.Querying.QueryRecord _record ,
             TGIS_ParamsRender _params
        )
        {
            TList list = _params.ChartList ;
            bool result ;

            // Clears the query first, so that the early return below hands the list a null query
            // instead of the previous segment's query.
            _record.Query = null ;
            try
            {
                if (
                     string.IsNullOrEmpty( _record.Filter )
                    )
                {
                    result = false ;
                    // Example: with zero or one entry already in the list, an empty segment still
                    // produces a fallback query. From the third empty case on, no query is
                    // prepared.
                    if ( list.Count < 2 )
                    {
                        _record.Filter = TextHelpers.DecodeBase64Unicode( "MAA=" ) ;
                    }
                    else
                    {
                        return result ;
                    }
                }
                else
                {
                    result = true ;
                }

                _record.Query = new TGIS_SqlQuery() ;
                try
                {
                    // Prepare may throw on filter text it cannot parse. The catch below then
                    // prepares the same query object with the fallback filter instead.
                    _record.Query.Prepare(
                        _record.Filter ) ;
                }
                catch ( Exception )
                {
                    // If this Prepare also throws, the exception propagates, but only after the
                    // finally block has run.
                    _record.Query.Prepare(
                        TextHelpers.DecodeBase64Unicode( "MAA=" ) ) ;
                }
            }
            finally
            {
                // The finally block runs on every exit, including the early return and any
                // exception. It always appends the current query and clears the filter, so the
                // next segment starts empty.
                list.Add( _record.Query ) ;
                _record.Filter = "" ;
            }

            return result ;
        }

        /// <summary>
        /// Sets the lower bound on the object that prepareParams returns, and calls Touch only when
        /// the value changes.
        /// </summary>
        protected internal void setMinVal(
             double _value
        )
        {
            TGIS_ParamsRender prm;
            prm = (TGIS_ParamsRender)( this.prepareParams()) ;

            {
                // This is an exact comparison of doubles. A NaN never compares equal, so assigning
                // NaN always counts as a change and calls Touch.
                if (
                    prm.MinValueStore != (
                        _value
                       ) )
                   {
                    prm.MinValueStore = (
                        _value ) ;
                    prm.Touch(
                        ) ;
                }
            }
        }

        /// <summary>
        /// Same pattern for the upper bound, and no check keeps it above MinVal.
        /// </summary>
        protected internal void setMaxVal(
             double _value
        )
        {
            TGIS_ParamsRender prm;
            prm = (TGIS_ParamsRender)( this.prepareParams()) ;

            {
                if (
                    prm.MaxValueStore != (
                        _value
                       ) )
                   {
                    prm.MaxValueStore = (
                        _value ) ;
                    prm.Touch(
                        ) ;
                }
            }
        }

        /// <summary>
        /// Stores the zone count as given, with no range check, so zero or negative values are
        /// kept.
        /// </summary>
        protected internal void setZones(
             int       _value
        )
        {
            TGIS_ParamsRender prm;
            prm = (TGIS_ParamsRender)( this.prepareParams()) ;

            {
                if (
                    prm.ZoneCountValue != (
                        _value
                       ) )
                   {
                    prm.ZoneCountValue = (
                        _value ) ;
                    prm.Touch(
                        ) ;
                }
            }
        }

        /// <summary>
        /// Lower bound of the second value range, with the same change-and-Touch pattern.
        /// </summary>
        protected internal void setMinValEx(
             double _value
        )
        {
            TGIS_ParamsRender prm;
            prm = (TGIS_ParamsRender)( this.prepareParams()) ;

            {
                if (
                    prm.MinValueExStore != (
                        _value
                       ) )
                   {
                    prm.MinValueExStore = (
                        _value ) ;
                    prm.Touch(
                        ) ;
                }
            }
        }

        /// <summary>
        /// Upper bound of the second range, and nothing checks it against MinValEx.
        /// </summary>
        protected internal void setMaxValEx(
             double _value
        )
        {
            TGIS_ParamsRender prm;
            prm = (TGIS_ParamsRender)( this.prepareParams()) ;

            {
                if (
                    prm.MaxValueExStore != (
                        _value
                       ) )
                   {
                    prm.MaxValueExStore = (
                        _value ) ;
                    prm.Touch(
                        ) ;
                }
            }
        }

        /// <summary>
        /// Zone count of the second set, stored without any range check.
        /// </summary>
        protected internal void setZonesEx(
             int       _value
        )
        {
            TGIS_ParamsRender prm;
            prm = (TGIS_ParamsRender)( this.prepareParams()) ;

            {
                if (
                    prm.ZoneCountExValue != (
                        _value
                       ) )
                   {
                    prm.ZoneCountExValue = (
                        _value ) ;
                    prm.Touch(
                        ) ;
                }
            }
        }

        /// <summary>
        /// Stores the default size as given, and Touches only when it differs.
        /// </summary>
        protected internal void setSizeDefault(
             int       _value
        )
        {
            TGIS_ParamsRender prm;
            prm = (TGIS_ParamsRender)( this.prepareParams()) ;

            {
                if (
                    prm.DefaultSizeValue != (
                        _value
                       ) )
                   {
                    prm.DefaultSizeValue = (
                        _value ) ;
                    prm.Touch(
                        ) ;
                }
            }
        }

        /// <summary>
        /// Converts the stored TColor to a System.Drawing.Color on every read.
        /// </summary>
        protected internal System.Drawing.Color getColorDefault(
        )
        {
            return
                (
                    GisDefs.ConvertColor( DefaultColorValue )
                )
                ;
        }

        /// <summary>
        /// The input is converted to TColor before the comparison. Two Color values that convert to
        /// the same TColor therefore count as no change and do not Touch.
        /// </summary>
        protected internal void setColorDefault(
             System.Drawing.Color _value
        )
        {
            TGIS_ParamsRender prm;
            prm = (TGIS_ParamsRender)( this.prepareParams()) ;

            TColor color =
                GisDefs.ConvertColor( _value ) ;
            
            {
                if (
                    prm.DefaultColorValue != (
                        color
                       ) )
                   {
                    prm.DefaultColorValue = (
                        color ) ;
                    prm.Touch(
                        ) ;
                }
            }
        }

        /// <summary>
        /// Smallest symbol size. No check keeps it at or below EndSize.
        /// </summary>
        protected internal void setStartSize(
             int       _value
        )
        {
            TGIS_ParamsRender prm;
            prm = (TGIS_ParamsRender)( this.prepareParams()) ;

            {
                if (
                    prm.StartSizeValue != (
                        _value
                       ) )
                   {
                    prm.StartSizeValue = (
                        _value ) ;
                    prm.Touch(
                        ) ;
                }
            }
        }

        /// <summary>
        /// Largest symbol size, stored as given.
        /// </summary>
        protected internal void setEndSize(
             int       _value
        )
        {
            TGIS_ParamsRender prm;
            prm = (TGIS_ParamsRender)( this.prepareParams()) ;

            {
                if (
                    prm.EndSizeValue != (
                        _value
                       ) )
                   {
                    prm.EndSizeValue = (
                        _value ) ;
                    prm.Touch(
                        ) ;
                }
            }
        }

        /// <summary>
        /// Converts the stored start color on each read.
        /// </summary>
        protected internal System.Drawing.Color getStartColor(
        )
        {
            return
                (
                    GisDefs.ConvertColor( StartColorValue )
                )
                ;
        }

        /// <summary>
        /// Compares in TColor terms after conversion, like the other color setters.
        /// </summary>
        protected internal void setStartColor(
             System.Drawing.Color _value
        )
        {
            TGIS_ParamsRender prm;
            prm = (TGIS_ParamsRender)( this.prepareParams()) ;

            TColor color =
                GisDefs.ConvertColor( _value ) ;
            
            {
                if (
                    prm.StartColorValue != (
                        color
                       ) )
                   {
                    prm.StartColorValue = (
                        color ) ;
                    prm.Touch(
                        ) ;
                }
            }
        }

        /// <summary>
        /// Converts the stored end color on each read.
        /// </summary>
        protected internal System.Drawing.Color getEndColor(
        )
        {
            return
                (
                    GisDefs.ConvertColor( EndColorValue )
                )
                ;
        }

        /// <summary>
        /// Stores the converted end color and calls Touch only on a change.
        /// </summary>
        protected internal void setEndColor(
             System.Drawing.Color _value
        )
        {
            TGIS_ParamsRender prm;
            prm = (TGIS_ParamsRender)( this.prepareParams()) ;

            TColor color =
                GisDefs.ConvertColor( _value ) ;
            
            {
                if (
                    prm.EndColorValue != (
                        color
                       ) )
                   {
                    prm.EndColorValue = (
                        color ) ;
                    prm.Touch(
                        ) ;
                }
            }
        }

        /// <summary>
        /// Smallest size in the second set, with no ordering check against EndSizeEx.
        /// </summary>
        protected internal void setStartSizeEx(
             int       _value
        )
        {
            TGIS_ParamsRender prm;
            prm = (TGIS_ParamsRender)( this.prepareParams()) ;

            {
                if (
                    prm.StartSizeExValue != (
                        _value
                       ) )
                   {
                    prm.StartSizeExValue = (
                        _value ) ;
                    prm.Touch(
                        ) ;
                }
            }
        }

        /// <summary>
        /// Largest size in the second set, stored as given.
        /// </summary>
        protected internal void setEndSizeEx(
             int       _value
        )
        {
            TGIS_ParamsRender prm;
            prm = (TGIS_ParamsRender)( this.prepareParams()) ;

            {
                if (
                    prm.EndSizeExValue != (
                        _value
                       ) )
                   {
                    prm.EndSizeExValue = (
                        _value ) ;
                    prm.Touch(
                        ) ;
                }
            }
        }

        /// <summary>
        /// Converts the stored start color of the second set on each read.
        /// </summary>
        protected internal System.Drawing.Color getStartColorEx(
        )
        {
            return
                (
                    GisDefs.ConvertColor( StartColorExValue )
                )
                ;
        }

        /// <summary>
        /// Converts the input to TColor and stores it on the prepared object only when it differs.
        /// </summary>
        protected internal void setStartColorEx(
             System.Drawing.Color _value
        )
        {
            TGIS_ParamsRender prm;
            prm = (TGIS_ParamsRender)( this.prepareParams()) ;

            TColor color =
                GisDefs.ConvertColor( _value ) ;
            
            {
                if (
                    prm.StartColorExValue != (
                        color
                       ) )
                   {
                    prm.StartColorExValue = (
                        color ) ;
                    prm.Touch(
                        ) ;
                }
            }
        }

        /// <summary>
        /// Converts the stored end color of the second set on each read.
        /// </summary>
        protected internal System.Drawing.Color getEndColorEx(
        )
        {
            return
                (
                    GisDefs.ConvertColor( EndColorExValue )
                )
                ;
        }

        /// <summary>
        /// Same conversion and compare-then-Touch steps as the other color setters.
        /// </summary>
        protected internal void setEndColorEx(
             System.Drawing.Color _value
        )
        {
            TGIS_ParamsRender prm;
            prm = (TGIS_ParamsRender)( this.prepareParams()) ;

            TColor color =
                GisDefs.ConvertColor( _value ) ;
            
            {
                if (
                    prm.EndColorExValue != (
                        color
                       ) )
                   {
                    prm.EndColorExValue = (
                        color ) ;
                    prm.Touch(
                        ) ;
                }
            }
        }

        /// <summary>
        /// Digit count for the legend, stored without a range check.
        /// </summary>
        protected internal void setRound(
             int       _value
        )
        {
            TGIS_ParamsRender prm;
            prm = (TGIS_ParamsRender)( this.prepareParams()) ;

            {
                if (
                    prm.RoundValue != (
                        _value
                       ) )
                   {
                    prm.RoundValue = (
                        _value ) ;
                    prm.Touch(
                        ) ;
                }
            }
        }

        /// <summary>
        /// Picks the object that setters write to. If the parent section has a shape, writes go to
        /// the render settings of the section from GetSharedParams, which are created on first use
        /// as a copy of this instance with their parent set to that section. Otherwise this
        /// instance is returned.
        /// </summary>
        internal override TGIS_ParamsVector prepareParams(
        )
        {
            TGIS_ParamsSectionVector section;
            TGIS_ParamsVector result;

            if (
                this.Parent!=null && ((TGIS_ParamsSection)((Parent as TGIS_ParamsSectionVector))).shape!=null
               )
            {
                section = GetSharedParams() ;
                if ( section.render == null )
                {
                    // The copy starts from the current values, so the first write changes only one
                    // setting on the copy and leaves this instance unchanged.
                    result = CreateCopy() as TGIS_ParamsRender ;
                    result.Parent = section ;
                    section.render = (TGIS_ParamsRender)result ;
                }
                else
                {
                    result = section.render ;
                }
            }
            else
            {
                // With no parent, or a parent section without a shape, writes go straight to this
                // instance.
                result = this ;
            }

            return
                result
                ;
        }

        /// <summary>
        /// Copies every render setting from a TGIS_ParamsRender source by reading its public
        /// properties. Expression and Chart go through their setters, so new queries are prepared
        /// from the source text instead of sharing the source's objects. The other values are
        /// written directly to the fields without Touch. The base class copy runs for every source,
        /// whatever its type.
        /// </summary>
        internal override void assignInternal(
             System.MarshalByRefObject _source
        )
        {
            if (
                _source is TGIS_ParamsRender
               )
            {
                TGIS_ParamsRender src = _source as TGIS_ParamsRender ;

                // The Expression setter calls prepareParams on this object, so in a section with a
                // shape the text can land on the shared copy.
                this.Expression = (
                        src.Expression );
                this.Chart = (
                        src.Chart );
                this.MinValueStore =
                    (
                        src.MinVal );
                this.MaxValueStore =
                    (
                        src.MaxVal );
                this.ZoneCountValue =
                    (
                        src.Zones );
                this.MinValueExStore =
                    (
                        src.MinValEx );
                this.MaxValueExStore =
                    (
                        src.MaxValEx );
                this.ZoneCountExValue =
                    (
                        src.ZonesEx );
                this.DefaultSizeValue =
                    (
                        src.SizeDefault );
                // The source's colors come back as System.Drawing.Color and are converted again to
                // TColor before they are stored.
                this.DefaultColorValue = (
                        GisDefs.ConvertColor
                        (
                            src.ColorDefault
                    ) );
                this.StartSizeValue =
                    (
                        src.StartSize );
                this.EndSizeValue =
                    (
                        src.EndSize );
                this.StartColorValue = (
                        GisDefs.ConvertColor
                        (
                            src.StartColor
                    ) );
                this.EndColorValue = (
                        GisDefs.ConvertColor
                        (
                            src.EndColor
                    ) );
                this.StartSizeExValue =
                    (
                        src.StartSizeEx );
                this.EndSizeExValue =
                    (
                        src.EndSizeEx );
                this.StartColorExValue = (
                        GisDefs.ConvertColor
                        (
                            src.StartColorEx
                    ) );
                this.EndColorExValue = (
                        GisDefs.ConvertColor
                        (
                            src.EndColorEx
                    ) );
                this.RoundValue =
                    (
                        src.Round );
            }

            base.assignInternal (
                 _source ) ;
        }

        /// <summary>
        /// Frees each chart query, then the chart list, then the expression query, and finally sets
        /// Disposed_. A second call does nothing.
        /// </summary>
        public virtual void Dispose()
        {
            int index;
            int lastIndex;
            TGIS_SqlQuery query;

            {
                if (
                     ! this.Disposed_
                   )
                   {
                    if (
                        this.ChartList != null
                       )
                       {
                        // Counted loop over the chart list, guarded so that an empty list skips
                        // the body.
                        lastIndex = this.ChartList.Count - 1 ;
                        index = 0;
	                	{
	                	   if ( lastIndex >= ( index ) )
	                	   {
	                	        do
	                	        {
	                	           	query = this.ChartList[ index ] as TGIS_SqlQuery ;
	                	           	object tmpQuery = query;
	                	           	GisDefs.FreeObject( ref tmpQuery ) ;
	                	           	query = tmpQuery as TGIS_SqlQuery;
	                	            index = index + 1 ;
	                	        }
	                	        while ( index <= lastIndex ) ;
	                	   }
	                	}
                    }
                    // The list and the expression query are freed whether or not a chart list
                    // existed.
                    object tmpDisposableObject1 = this.ChartList ;
                    GisDefs.FreeObject( ref tmpDisposableObject1 ) ;
                    this.ChartList = tmpDisposableObject1 as TList;

                    object tmpDisposableObject2 = this.ExpressionQuery ;
                    GisDefs.FreeObject( ref tmpDisposableObject2 ) ;
                    this.ExpressionQuery = tmpDisposableObject2 as TGIS_SqlQuery;

                    this.Disposed_ =
                        true ;

                }
            }
        }

        /// <summary>
        /// Resolves the target through prepareParams first, so in a section with a shape the copy
        /// lands on the shared render settings and not on this instance.
        /// </summary>
        public override void Assign(
             System.MarshalByRefObject _source
        )
        {
            TGIS_ParamsRender prm;
            prm = (TGIS_ParamsRender)( this.prepareParams()) ;

            prm.assignInternal (
                 _source ) ;
        }

        /// <summary>
        /// Reads each setting from the ini, passing the current value as the default, so a missing
        /// key keeps its value. Each result goes through its property setter, so every change
        /// follows prepareParams and calls Touch. The key names are decoded at runtime and must
        /// match those in SaveToIni.
        /// </summary>
        public override void LoadFromIni(
             TGIS_Ini _ini
        )
        {
            {
                this.Expression =
                    _ini.ReadString(
                     TextHelpers.DecodeBase64Unicode( "" ) ,
                    this.Expression ) ;
                // Assigning Chart rebuilds the chart queries only if the stored text differs from
                // the current one.
                this.Chart =
                    _ini.ReadString(
                     TextHelpers.DecodeBase64Unicode(
                    "UgBlAG4AZABlAHIALgBDAGgAYQByAHQA" ) ,
                    this.Chart ) ;
                this.MinVal =
                    _ini.ReadFloat(
                     TextHelpers.DecodeBase64Unicode(
                    "UgBlAG4AZABlAHIALgBNAGkAbgBWAGEAbAA=" ) ,
                    this.MinVal ) ;
                this.MaxVal =
                    _ini.ReadFloat(
                     TextHelpers.DecodeBase64Unicode(
                    "UgBlAG4AZABlAHIALgBNAGEAeABWAGEAbAA=" ) ,
                    this.MaxVal ) ;
                this.Zones =
                    _ini.ReadInteger(
                     TextHelpers.DecodeBase64Unicode(
                    "UgBlAG4AZABlAHIALgBaAG8AbgBlAHMA" ) ,
                    this.Zones ) ;
                this.MinValEx =
                    _ini.ReadFloat(
                     TextHelpers.DecodeBase64Unicode(
                    "UgBlAG4AZABlAHIALgBNAGkAbgBWAGEAbABFAHgA" ) ,
                    this.MinValEx ) ;
                this.MaxValEx =
                    _ini.ReadFloat(
                     TextHelpers.DecodeBase64Unicode(
                    "UgBlAG4AZABlAHIALgBNAGEAeABWAGEAbABFAHgA" ) ,
                    this.MaxValEx ) ;
                this.ZonesEx =
                    _ini.ReadInteger(
                     TextHelpers.DecodeBase64Unicode(
                    "UgBlAG4AZABlAHIALgBaAG8AbgBlAHMARQB4AA==" ) ,
                    this.ZonesEx ) ;
                this.SizeDefault =
                    _ini.ReadInteger(
                     TextHelpers.DecodeBase64Unicode( "" ) ,
                    this.SizeDefault ) ;
                // Colors go through ReadColor and then through the setter, which converts them to
                // TColor.
                this.ColorDefault =
                    _ini.ReadColor(
                     TextHelpers.DecodeBase64Unicode(
                    "UgBlAG4AZABlAHIALgBDAG8AbABvAHIARABlAGYAYQB1AGwAdAA=" ) ,
                    this.ColorDefault ) ;
                this.StartSize =
                    _ini.ReadInteger(
                     TextHelpers.DecodeBase64Unicode(
                    "UgBlAG4AZABlAHIALgBTAHQAYQByAHQAUwBpAHoAZQA=" ) ,
                    this.StartSize ) ;
                this.EndSize =
                    _ini.ReadInteger(
                     TextHelpers.DecodeBase64Unicode(
                    "UgBlAG4AZABlAHIALgBFAG4AZABTAGkAegBlAA==" ) ,
                    this.EndSize ) ;
                this.StartColor =
                    _ini.ReadColor(
                     TextHelpers.DecodeBase64Unicode(
                    "UgBlAG4AZABlAHIALgBTAHQAYQByAHQAQwBvAGwAbwByAA==" ) ,
                    this.StartColor ) ;
                this.EndColor =
                    _ini.ReadColor(
                     TextHelpers.DecodeBase64Unicode(
                    "UgBlAG4AZABlAHIALgBFAG4AZABDAG8AbABvAHIA" ) ,
                    this.EndColor ) ;
                this.StartSizeEx =
                    _ini.ReadInteger(
                     TextHelpers.DecodeBase64Unicode(
                    "UgBlAG4AZABlAHIALgBTAHQAYQByAHQAUwBpAHoAZQBFAHgA" ) ,
                    this.StartSizeEx ) ;
                this.EndSizeEx =
                    _ini.ReadInteger(
                     TextHelpers.DecodeBase64Unicode(
                    "UgBlAG4AZABlAHIALgBFAG4AZABTAGkAegBlAEUAeAA=" ) ,
                    this.EndSizeEx ) ;
                this.StartColorEx =
                    _ini.ReadColor(
                     TextHelpers.DecodeBase64Unicode(
                    "UgBlAG4AZABlAHIALgBTAHQAYQByAHQAQwBvAGwAbwByAEUAeAA=" ) ,
                    this.StartColorEx ) ;
                this.EndColorEx =
                    _ini.ReadColor(
                     TextHelpers.DecodeBase64Unicode(
                    "UgBlAG4AZABlAHIALgBFAG4AZABDAG8AbABvAHIARQB4AA==" ) ,
                    this.EndColorEx ) ;
                this.Round =
                    _ini.ReadInteger(
                     TextHelpers.DecodeBase64Unicode(
                    "UgBlAG4AZABlAHIALgBSAG8AdQBuAGQA" ) ,
                    this.Round ) ;
            }
        }

        /// <summary>
        /// Writes the same keys as LoadFromIni, in the same order. The values are read through the
        /// properties, so colors are written in converted form.
        /// </summary>
        public override void SaveToIni(
             TGIS_Ini _ini
        )
        {
            {
                _ini.WriteString (
                     TextHelpers.DecodeBase64Unicode( "" ) ,
                    this.Expression ) ;
                _ini.WriteString (
                     TextHelpers.DecodeBase64Unicode(
                    "UgBlAG4AZABlAHIALgBDAGgAYQByAHQA" ) ,
                    this.Chart ) ;
                _ini.WriteFloat (
                     TextHelpers.DecodeBase64Unicode(
                    "UgBlAG4AZABlAHIALgBNAGkAbgBWAGEAbAA=" ) ,
                    this.MinVal ) ;
                _ini.WriteFloat (
                     TextHelpers.DecodeBase64Unicode(
                    "UgBlAG4AZABlAHIALgBNAGEAeABWAGEAbAA=" ) ,
                    this.MaxVal ) ;
                _ini.WriteInteger (
                     TextHelpers.DecodeBase64Unicode(
                    "UgBlAG4AZABlAHIALgBaAG8AbgBlAHMA" ) ,
                    this.Zones ) ;
                _ini.WriteFloat (
                     TextHelpers.DecodeBase64Unicode(
                    "UgBlAG4AZABlAHIALgBNAGkAbgBWAGEAbABFAHgA" ) ,
                    this.MinValEx ) ;
                _ini.WriteFloat (
                     TextHelpers.DecodeBase64Unicode(
                    "UgBlAG4AZABlAHIALgBNAGEAeABWAGEAbABFAHgA" ) ,
                    this.MaxValEx ) ;
                _ini.WriteInteger (
                     TextHelpers.DecodeBase64Unicode(
                    "UgBlAG4AZABlAHIALgBaAG8AbgBlAHMARQB4AA==" ) ,
                    this.ZonesEx ) ;
                _ini.WriteInteger (
                     TextHelpers.DecodeBase64Unicode( "" ) ,
                    this.SizeDefault ) ;
                _ini.WriteColor (
                     TextHelpers.DecodeBase64Unicode(
                    "UgBlAG4AZABlAHIALgBDAG8AbABvAHIARABlAGYAYQB1AGwAdAA=" ) ,
                    this.ColorDefault ) ;
                _ini.WriteInteger (
                     TextHelpers.DecodeBase64Unicode(
                    "UgBlAG4AZABlAHIALgBTAHQAYQByAHQAUwBpAHoAZQA=" ) ,
                    this.StartSize ) ;
                _ini.WriteInteger (
                     TextHelpers.DecodeBase64Unicode(
                    "UgBlAG4AZABlAHIALgBFAG4AZABTAGkAegBlAA==" ) ,
                    this.EndSize ) ;
                _ini.WriteColor (
                     TextHelpers.DecodeBase64Unicode(
                    "UgBlAG4AZABlAHIALgBTAHQAYQByAHQAQwBvAGwAbwByAA==" ) ,
                    this.StartColor ) ;
                _ini.WriteColor (
                     TextHelpers.DecodeBase64Unicode(
                    "UgBlAG4AZABlAHIALgBFAG4AZABDAG8AbABvAHIA" ) ,
                    this.EndColor ) ;
                _ini.WriteInteger (
                     TextHelpers.DecodeBase64Unicode(
                    "UgBlAG4AZABlAHIALgBTAHQAYQByAHQAUwBpAHoAZQBFAHgA" ) ,
                    this.StartSizeEx ) ;
                _ini.WriteInteger (
                     TextHelpers.DecodeBase64Unicode(
                    "UgBlAG4AZABlAHIALgBFAG4AZABTAGkAegBlAEUAeAA=" ) ,
                    this.EndSizeEx ) ;
                _ini.WriteColor (
                     TextHelpers.DecodeBase64Unicode(
                    "UgBlAG4AZABlAHIALgBTAHQAYQByAHQAQwBvAGwAbwByAEUAeAA=" ) ,
                    this.StartColorEx ) ;
                _ini.WriteColor (
                     TextHelpers.DecodeBase64Unicode(
                    "UgBlAG4AZABlAHIALgBFAG4AZABDAG8AbABvAHIARQB4AA==" ) ,
                    this.EndColorEx ) ;
                _ini.WriteInteger (
                     TextHelpers.DecodeBase64Unicode(
                    "UgBlAG4AZABlAHIALgBSAG8AdQBuAGQA" ) ,
                    this.Round ) ;
            }
        }

        /// <summary>
        /// The getter reads this instance, while the setter writes to the object from
        /// prepareParams, which may be a shared copy. After a set, the getter may then still return
        /// the old text.
        /// </summary>
        [Browsable(false)]
        public string Expression
        {
            get 
            {
                return
                    getExpression
                    (
                    )
                    ;
            }
            set 
            {
                setExpression(
                     value ) ;
            }
        }

        /// <summary>
        /// Returns the owned query itself. setExpression and Dispose free it, so a reference kept
        /// elsewhere goes stale after either call.
        /// </summary>
        [Browsable(false)]
        public TGIS_SqlQuery ExpressionObj
        {
            get
            {
                return
                    this.ExpressionQuery ;
            }
        }

        /// <summary>
        /// Returns the owned list of chart queries, in segment order. It is replaced by setChart
        /// and freed by Dispose.
        /// </summary>
        [Browsable(false)]
        public TList ChartObj
        {
            get
            {
                return
                    this.ChartList ;
            }
        }

        /// <summary>
        /// Returns null before any chart has been set, and an empty string when the last chart text
        /// had no valid segment.
        /// </summary>
        [Browsable(false)]
        public string Chart
        {
            get 
            {
                return
                    this.ChartText ;
            }
            set 
            {
                setChart(
                     value ) ;
            }
        }

        /// <summary>
        ///   Value associated with minimum visualisation.
        /// </summary>
        [Browsable(false)]
        public double MinVal
        {
            get 
            {
                return
                    this.MinValueStore ;
            }
            // The write goes through setMinVal and may land on a shared copy, while the getter
            // above reads this instance's field.
            set 
            {
                setMinVal(
                     value ) ;
            }
        }

        /// <summary>
        ///   Value associated with maximum visualisation.
        /// </summary>
        [Browsable(false)]
        public double MaxVal
        {
            get 
            {
                return
                    this.MaxValueStore ;
            }
            // Like MinVal, the write goes to the object from prepareParams.
            set 
            {
                setMaxVal(
                     value ) ;
            }
        }

        /// <summary>
        ///   Number of zones for differentiating bubble symbols.
        /// </summary>
        [Browsable(false)]
        public int Zones
        {
            get 
            {
                return
                    this.ZoneCountValue ;
            }
            // No range check is applied to the zone count.
            set 
            {
                setZones(
                     value ) ;
            }
        }

        /// <summary>
        ///   Value associated with minimum visualisation for pie chart.
        /// </summary>
        [Browsable(false)]
        public double MinValEx
        {
            get 
            {
                return
                    this.MinValueExStore ;
            }
            // The write is routed through setMinValEx.
            set 
            {
                setMinValEx(
                     value ) ;
            }
        }

        /// <summary>
        ///   Value associated with maximum visualisation for pie chart.
        /// </summary>
        [Browsable(false)]
        public double MaxValEx
        {
            get 
            {
                return
                    this.MaxValueExStore ;
            }
            // The write is routed through setMaxValEx.
            set 
            {
                setMaxValEx(
                     value ) ;
            }
        }

        /// <summary>
        ///   Number of zones for differentiating pie chart symbols.
        /// </summary>
        [Browsable(false)]
        public int ZonesEx
        {
            get 
            {
                return
                    this.ZoneCountExValue ;
            }
            // The zone count is stored unchecked through setZonesEx.
            set 
            {
                setZonesEx(
                     value ) ;
            }
        }

        /// <summary>
        ///   The default size of symbol. Size for zones in classification mode.
        /// </summary>
        [Browsable(false)]
        public int SizeDefault
        {
            get 
            {
                return
                    this.DefaultSizeValue ;
            }
            // A change calls Touch only when the value differs.
            set 
            {
                setSizeDefault(
                     value ) ;
            }
        }

        /// <summary>
        ///   The default color of symbol (RGB).
        /// </summary>
        [Browsable(false)]
        public System.Drawing.Color ColorDefault
        {
            // Each read returns a freshly converted color.
            get 
            {
                return
                    getColorDefault
                    (
                    )
                    ;
            }
            // The value is converted to TColor before the comparison in setColorDefault.
            set 
            {
                setColorDefault(
                     value ) ;
            }
        }

        /// <summary>
        ///   Gives the smallest size of the symbol.
        /// </summary>
        [Browsable(false)]
        public int StartSize
        {
            get 
            {
                return
                    this.StartSizeValue ;
            }
            // Nothing keeps StartSize at or below EndSize.
            set 
            {
                setStartSize(
                     value ) ;
            }
        }

        /// <summary>
        ///   Gives the bigger size of the symbol.
        /// </summary>
        [Browsable(false)]
        public int EndSize
        {
            get 
            {
                return
                    this.EndSizeValue ;
            }
            // Stored unchecked through setEndSize.
            set 
            {
                setEndSize(
                     value ) ;
            }
        }

        /// <summary>
        ///   Gives the color of the first symbol (RGB). In case of classification it
        ///   corresponds to smallest value of the legend.
        /// </summary>
        [Browsable(false)]
        public System.Drawing.Color StartColor
        {
            get 
            {
                return
                    getStartColor
                    (
                    )
                    ;
            }
            // Routed through setStartColor, which compares the converted values.
            set 
            {
                setStartColor(
                     value ) ;
            }
        }

        /// <summary>
        ///   Gives the color of the last symbol (RGB). In case of classification it
        ///   corresponds to biggest value of the legend.
        /// </summary>
        [Browsable(false)]
        public System.Drawing.Color EndColor
        {
            get 
            {
                return
                    getEndColor
                    (
                    )
                    ;
            }
            // Routed through setEndColor.
            set 
            {
                setEndColor(
                     value ) ;
            }
        }

        /// <summary>
        ///   Gives the smallest size of the pie chart circle.
        /// </summary>
        [Browsable(false)]
        public int StartSizeEx
        {
            get 
            {
                return
                    this.StartSizeExValue ;
            }
            // Nothing keeps StartSizeEx at or below EndSizeEx.
            set 
            {
                setStartSizeEx(
                     value ) ;
            }
        }

        /// <summary>
        ///   Gives the biggest size of the pie chart circle.
        /// </summary>
        [Browsable(false)]
        public int EndSizeEx
        {
            get 
            {
                return
                    this.EndSizeExValue ;
            }
            // Stored unchecked through setEndSizeEx.
            set 
            {
                setEndSizeEx(
                     value ) ;
            }
        }

        /// <summary>
        ///   Gives the color of the first pie chart circle slice. In case of classification it
        ///   corresponds to smallest value of the legend.
        /// </summary>
        [Browsable(false)]
        public System.Drawing.Color StartColorEx
        {
            get 
            {
                return
                    getStartColorEx
                    (
                    )
                    ;
            }
            // Routed through setStartColorEx, which compares in TColor terms.
            set 
            {
                setStartColorEx(
                     value ) ;
            }
        }

        /// <summary>
        ///   Gives the color of the last pie chart circle slice. In case of classification it
        ///   corresponds to biggest value of the legend.
        /// </summary>
        [Browsable(false)]
        public System.Drawing.Color EndColorEx
        {
            get 
            {
                return
                    getEndColorEx
                    (
                    )
                    ;
            }
            // Routed through setEndColorEx.
            set 
            {
                setEndColorEx(
                     value ) ;
            }
        }

        /// <summary>
        ///   Number of digits after dot for legend.
        /// </summary>
        [Browsable(false)]
        public int Round
        {
            get 
            {
                return
                    this.RoundValue ;
            }
            // Negative values are stored as given, since setRound applies no range check.
            set 
            {
                setRound(
                     value ) ;
            }
        }
    }

}
