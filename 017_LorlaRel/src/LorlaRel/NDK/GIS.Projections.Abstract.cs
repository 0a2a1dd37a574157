namespace LorlaRel.NDK
{
	using Elrevia.Delphi;
	using Elrevia.Delphi.Units;
	using System.Runtime.CompilerServices;
	using System;
	using System.ComponentModel;
	using System.Reflection;
	using System.Runtime.InteropServices;
	using Elrevia.Vcl.Units;
	using LorlaRel.NDK.Units;

	/// <summary>
	///   <para>
	///     Abstract class for projection families.
	///   </para>
	/// </summary>
	[TUnitName("LorlaRel.NDK.GisProjections")]
	public abstract class TGIS_ProjectionAbstract
	{
		#region Fields
			
			protected internal string FErrorMessage;
			
			protected internal int FErrorCnt;
		
			protected internal LorlaRel.NDK.TGIS_Datum FDatum;
			
			protected internal LorlaRel.NDK.TGIS_Ellipsoid FEllipsoid;
			
			protected internal double FScaleFactor;
			
			protected internal LorlaRel.NDK.TGIS_Point FFalseShift;
			
			protected internal LorlaRel.NDK.TGIS_Point FDelta;
			
			protected internal LorlaRel.NDK.TGIS_Point FOrigin;
			
			protected internal LorlaRel.NDK.TGIS_Point FStandardParallel;
			
			protected internal int FZone;
			
			protected internal LorlaRel.NDK.TGIS_Point FCenter;
			
			protected internal double FAzimuth;
		
			protected internal LorlaRel.NDK.TGIS_Point FPoint1;
		
			protected internal LorlaRel.NDK.TGIS_Point FPoint2;
		
			protected internal double opSemiMajor;
		
			protected internal double opSemiMinor;
		
			protected internal double opSemiMajorSq;
		
			protected internal double opSemiMinorSq;
		
			protected internal double opEcntrMajor;
		
			protected internal double opEcntrMajorSqrt;
		
			protected internal double opEcntrMinor;
		#endregion Fields                            
		
		#region Constructors
		
			/// <summary>
			/// Starts on WGS84 with a scale factor of 1.0 and all other parameters at zero. The op*
			/// fields stay at 0.0 until SetUp runs or a different datum is assigned, because
			/// datumChanged is not called here.
			/// </summary>
			public TGIS_ProjectionAbstract()
			{
				FDatum = LorlaRel.NDK.Units.GisDatums.DatumList.DatumWGS84;
				FEllipsoid = FDatum.Ellipsoid;
				FScaleFactor = 1.0;
				FFalseShift.X = 0.0;
				FFalseShift.Y = 0.0;
				FOrigin.X = 0.0;
				FOrigin.Y = 0.0;
				FStandardParallel.X = 0.0;
				FStandardParallel.Y = 0.0;
				FZone = 0;
				FCenter.X = 0.0;
				FCenter.Y = 0.0;
				FAzimuth = 0.0;
				FPoint1.X = 0.0;
				FPoint1.Y = 0.0;
				FPoint2.X = 0.0;
				FPoint2.Y = 0.0;
			}

			/// <summary>
			/// Forces the class constructor of the GisProjections unit to run first, so that unit's
			/// initialization is done before any projection is used.
			/// </summary>
			static TGIS_ProjectionAbstract()
			{
				RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisProjections).TypeHandle);
			}
		#endregion Constructors
											/// <summary>
		/// <para>
		/// Retrieve the error checking buffer.
		/// </para>
		/// </summary>
		protected internal string getErrorMessage()
		{
			// The buffer is cleared whenever FErrorCnt is zero, so text left from an earlier
			// setErrorMessage is returned only while the counter is non-zero.
			if ( FErrorCnt == 0 )
			{
				FErrorMessage = "";
			}
			string Result = FErrorMessage;
			return Result;
		}
										/// <summary>
		/// <para>
		/// Changes the value of Datum.
		/// </para>
		/// </summary>
		protected internal void setDatum( [In] TGIS_Datum _value )
		{
			// Compares with object.Equals, so assigning an equal datum does not call datumChanged
			// and does not refresh the op* fields.
			if ( ! object.Equals((object)Datum, (object)_value) )
			{
				FDatum = _value ;
				datumChanged();
			}
		}
								
		/// <summary>
		/// <para>
		/// Retrieves a list of supported parameters.
		/// </para>
		/// </summary>
		protected internal virtual TGIS_ProjectionParameterSet getParametersSet()
		{
			// The base type reports an empty parameter set; subclasses override this to list what
			// they use.
			TGIS_ProjectionParameterSet Result = (LorlaRel.NDK.TGIS_ProjectionParameterSet)0;
			return Result;
		}
										/// <summary>
		/// <para>
		/// Sets the string as the new error checking buffe message.
		/// </para>
		/// </summary>
		/// <param name="_msg">new buffer content</param>
		protected internal void setErrorMessage( [In] string _msg )
		{
			// While FErrorCnt is zero the previous text is dropped, so the new message replaces it
			// instead of being appended.
			if ( FErrorCnt == 0 )
			{
				FErrorMessage = "" ;
			}
			// An empty message clears the buffer. The append below then adds nothing.
			if ( ! Operators.StringNotEquals(_msg, "") )
			{
				FErrorMessage = "" ;
			}
			string str = FErrorMessage;
			// Puts a separator only between messages, never before the first one.
			if ( ((str != null) ? str.Length : 0) > 0 ) 
			{
				FErrorMessage = FErrorMessage + TextHelpers.DecodeBase64Unicode("DQA=");
			}
			FErrorMessage = FErrorMessage + _msg;
		}

		/// <summary>
		/// Copies the ellipsoid constants into the op* fields that projection code reads. Call it
		/// after every change to FDatum; the op* fields do not follow the ellipsoid by themselves.
		/// </summary>
		protected internal virtual void datumChanged()
		{
			FEllipsoid = FDatum.Ellipsoid;
			opSemiMajor = FEllipsoid.SemiMajor;
			opSemiMinor = FEllipsoid.SemiMinor;
			opSemiMajorSq = FEllipsoid.SemiMajorSq;
			opSemiMinorSq = FEllipsoid.SemiMinorSq;
			opEcntrMajor = FEllipsoid.EcntrMajor;
			opEcntrMajorSqrt = FEllipsoid.EcntrMajorSqrt;
			opEcntrMinor = FEllipsoid.EcntrMinor;
		}
										/// <summary>
		///   <para>
		///     Datum offset.
		///   </para>
		/// </summary>
		[Browsable(false)]
		public LorlaRel.NDK.TGIS_Point Delta
		{
			get
			{
                LorlaRel.NDK.TGIS_Point Result = FDelta;
				return Result;
			}
		}

		/// <summary>
		///   <para>
		///     To allow serialization projection have to be copied.
		///   </para>
		/// </summary>
		/// <returns>
		///   <para>
		///     Copy of this projection
		///   </para>
		/// </returns>
		public TGIS_ProjectionAbstract CreateCopy()
		{
			// The runtime type must have a public parameterless constructor, or
			// Activator.CreateInstance throws.
			TGIS_ProjectionAbstract Result = (TGIS_ProjectionAbstract)(Activator.CreateInstance(GetType()) as TGIS_ProjectionAbstract);
            // The copy's SetUp runs while the copy still has its default datum. Datum is assigned
            // afterwards, and the op* fields are recomputed only if that datum differs from the
            // default.
            Result.SetUp(this.Origin.X, this.Origin.Y, this.FalseShift.X, this.FalseShift.Y,
                         this.StandardParallel.X, this.StandardParallel.Y, this.Zone,
                         this.ScaleFactor, this.Center.X, this.Center.Y, this.Azimuth,
                         this.Point1.X, this.Point1.Y, this.Point2.X, this.Point2.Y);
            Result.Datum = this.Datum;
			return Result;
		}

		/// <summary>
		///   <para>
		///     Initializes the projection by specifying basic parameters.
		///   </para>
		/// </summary>
		/// <param name="_central_meridian">
		///   <para>
		///     central meridian
		///   </para>
		/// </param>
		/// <param name="_latitude_of_origin">
		///   <para>
		///     latitude of origin
		///   </para>
		/// </param>
		/// <param name="_false_easting">
		///   <para>
		///     false easting
		///   </para>
		/// </param>
		/// <param name="_false_northing">
		///   <para>
		///     false northing
		///   </para>
		/// </param>
		/// <param name="_standard_parallel_1">
		///   <para>
		///     standard parallel 1
		///   </para>
		/// </param>
		/// <param name="_standard_parallel_2">
		///   <para>
		///     standard parallel 2
		///   </para>
		/// </param>
		/// <param name="_zone">
		///   <para>
		///     id of UTM zone
		///   </para>
		/// </param>
		/// <param name="_scale_factor">
		///   <para>
		///     scale factor
		///   </para>
		/// </param>
		/// <param name="_longitude_of_center">
		///   <para>
		///     longitude of center (for Hotine Oblique Mercator)
		///   </para>
		/// </param>
		/// <param name="_latitude_of_center">
		///   <para>
		///     latitude of center (for Hotine Oblique Mercator)
		///   </para>
		/// </param>
		/// <param name="_azimuth">
		///   <para>
		///     azimuth (for Hotine Oblique Mercator)
		///   </para>
		/// </param>
		/// <param name="_longitude_of_point_1">
		///   <para>
		///     longitude of point 1 (for Hotine Oblique Mercator)
		///   </para>
		/// </param>
		/// <param name="_latitude_of_point_1">
		///   <para>
		///     latitude of point 1 (for Hotine Oblique Mercator)
		///   </para>
		/// </param>
		/// <param name="_longitude_of_point_2">
		///   <para>
		///     longitude of point 2 (for Hotine Oblique Mercator)
		///   </para>
		/// </param>
		/// <param name="_latitude_of_point_2">
		///   <para>
		///     latitude of point 2 (for Hotine Oblique Mercator)
		///   </para>
		/// </param>
		public virtual void SetUp( double _central_meridian,
								   double _latitude_of_origin,
								   double _false_easting,
								   double _false_northing,
								   double _standard_parallel_1,
								   double _standard_parallel_2,
								   int _zone,
								   double _scale_factor,
								   double _longitude_of_center,
								   double _latitude_of_center,
								   double _azimuth,
								   double _longitude_of_point_1,
								   double _latitude_of_point_1,
								   double _longitude_of_point_2,
								   double _latitude_of_point_2  )
		{
			// The base version stores none of the parameters and only refreshes the cached
			// ellipsoid values. Overrides keep the parameters they use.
			datumChanged();
		}

		/// <summary>
		///   <para>
		///     Transform coordinates from unprojected to projected.
		///   </para>
		/// </summary>
		/// <param name="_coords">
		///   <para>
		///     source coordinates
		///   </para>
		/// </param>
		/// <returns>
		///   <para>
		///     projected coordinates
		///   </para>
		/// </returns>
		public abstract TGIS_Coordinate Projected([In] TGIS_Coordinate _coords) ;

		
		/// <summary>
		///   <para>
		///     Transform coordinates from projected to unprojected.
		///   </para>
		/// </summary>
		/// <param name="_coords">
		///   <para>
		///     source coordinates
		///   </para>
		/// </param>
		/// <returns>
		///   <para>
		///     unprojected coordinates
		///   </para>
		/// </returns>
		public abstract TGIS_Coordinate Unprojected([In] TGIS_Coordinate _coords) ;

		/// <summary>
		/// <para>
		/// Retrieves projection abstract code.
		/// </para>
		/// </summary>
		protected internal abstract string getCode() ;
		/// <summary>
		/// <para>
		/// Retrieves a projection abstract description.
		/// </para>
		/// </summary>
		protected internal abstract string getDescription() ;
				/// <summary>
		///   <para>
		///     Restore state from ini
		///   </para>
		/// </summary>
		/// <param name="_ini">
		///   <para>
		///     ini file
		///   </para>
		/// </param>
		public void LoadFromIni( [ In ] TGIS_Ini _ini )
		{
			try
			{
				LorlaRel.NDK.TGIS_Datum datum;
				double central_meridian;
				double latitude_of_origin;
				double false_easting;
				double false_northing;
				double standard_parallel_1;
				double standard_parallel_2;
				int zone;
				double scale_factor;
				double longitude_of_center;
				double latitude_of_center;
				double azimuth;
				double longitude_of_point_1;
				double latitude_of_point_1;
				double longitude_of_point_2;
				double latitude_of_point_2;
                // The current Code is the default, so a missing key counts as a match. The stored
                // value is upper-cased before the exact comparison, so a match needs Code to be
                // upper case.
                string tmp1 = _ini.ReadString(TextHelpers.DecodeBase64Unicode("UAByAG8AagBlAGMAdABpAG8AbgAuAEMAbwBkAGUA"), Code);
				string code;
				if ( Operators.StringNotEquals(tmp1, null) )
				{
					code = tmp1.ToUpper();
				}
				else
				{
					code = "";
				}
				// Abort raises an exception. The catch below turns it into EGIS_Exception, so
				// loading stops before any parameter is read.
				if ( Operators.StringNotEquals(code, Code) )
				{
					SysUtils.Abort();
				}

				string tmp2 = _ini.ReadString(TextHelpers.DecodeBase64Unicode("UAByAG8AagBlAGMAdABpAG8AbgAuAEQAYQB0AHUAbQA="), Datum.Code);
				string sDatum;
				if ( Operators.StringNotEquals(tmp2, null) )
				{
					sDatum = tmp2.ToUpper();
				}
				else
				{
					sDatum = "";
				}
				// FindEx gives null for an unknown datum code. The load then aborts with the datum
				// unchanged.
				datum = LorlaRel.NDK.Units.GisDatums.DatumList.FindEx(sDatum);
				if ( datum == null )
				{
					SysUtils.Abort();
				}

                // The datum is assigned before the parameters are read. If a later read or SetUp
                // throws, this datum stays in place while the other parameters keep their old
                // values.
                Datum = datum;

				// Each read falls back to the current value, so a missing key leaves that
				// parameter as it was.
				central_meridian = 
					 _ini.ReadFloat(TextHelpers.DecodeBase64Unicode("UAByAG8AagBlAGMAdABpAG8AbgAuAEMAZQBuAHQAcgBhAGwATQBlAHIAaQBkAGkAYQBuAA=="), Origin.X);
				latitude_of_origin = 
					_ini.ReadFloat(TextHelpers.DecodeBase64Unicode("UAByAG8AagBlAGMAdABpAG8AbgAuAE8AcgBpAGcAaQBuAEwAYQB0AGkAdAB1AGQAZQA="), Origin.Y);
				false_easting = 
					_ini.ReadFloat(TextHelpers.DecodeBase64Unicode("UAByAG8AagBlAGMAdABpAG8AbgAuAEYAYQBsAHMAZQBFAGEAcwB0AGkAbgBnAA=="), FalseShift.X);
				false_northing = 
					_ini.ReadFloat(TextHelpers.DecodeBase64Unicode("UAByAG8AagBlAGMAdABpAG8AbgAuAEYAYQBsAHMAZQBOAG8AcgB0AGgAaQBuAGcA"), FalseShift.Y);
				standard_parallel_1 = 
					_ini.ReadFloat(TextHelpers.DecodeBase64Unicode("UAByAG8AagBlAGMAdABpAG8AbgAuAFMAdABhAG4AZABhAHIAZABQAGEAcgBhAGwAZQBsAGwAXwAxAA=="), StandardParallel.X);
				standard_parallel_2 = 
					_ini.ReadFloat(TextHelpers.DecodeBase64Unicode("UAByAG8AagBlAGMAdABpAG8AbgAuAFMAdABhAG4AZABhAHIAZABQAGEAcgBhAGwAZQBsAGwAXwAyAA=="), StandardParallel.Y);
				
				zone = _ini.ReadInteger(TextHelpers.DecodeBase64Unicode("UAByAG8AagBlAGMAdABpAG8AbgAuAFoAbwBuAGUA"), Zone);
				scale_factor = 
					_ini.ReadFloat(TextHelpers.DecodeBase64Unicode("UAByAG8AagBlAGMAdABpAG8AbgAuAFMAYwBhAGwAZQBGAGEAYwB0AG8AcgA="), ScaleFactor);
				longitude_of_center = 
					_ini.ReadFloat(TextHelpers.DecodeBase64Unicode("UAByAG8AagBlAGMAdABpAG8AbgAuAEwAbwBuAGcAaQB0AHUAZABlAE8AZgBDAGUAbgB0AGUAcgA="), Center.X);
				latitude_of_center = 
					_ini.ReadFloat(TextHelpers.DecodeBase64Unicode("UAByAG8AagBlAGMAdABpAG8AbgAuAEwAYQB0AGkAdAB1AGQAZQBPAGYAQwBlAG4AdABlAHIA"), Center.Y);
				azimuth = _ini.ReadFloat(TextHelpers.DecodeBase64Unicode("UAByAG8AagBlAGMAdABpAG8AbgAuAEEAegBpAG0AdQB0AGgA"), Azimuth);
				longitude_of_point_1 = 
					_ini.ReadFloat(TextHelpers.DecodeBase64Unicode("UAByAG8AagBlAGMAdABpAG8AbgAuAEwAbwBuAGcAaQB0AHUAZABlAE8AZgBQAG8AaQBuAHQAXwAxAA=="), Point1.X);
				latitude_of_point_1 = 
					_ini.ReadFloat(TextHelpers.DecodeBase64Unicode("UAByAG8AagBlAGMAdABpAG8AbgAuAEwAYQB0AGkAdAB1AGQAZQBPAGYAUABvAGkAbgB0AF8AMQA="), Point1.Y);

				longitude_of_point_2 = 
					_ini.ReadFloat(TextHelpers.DecodeBase64Unicode("UAByAG8AagBlAGMAdABpAG8AbgAuAEwAbwBuAGcAaQB0AHUAZABlAE8AZgBQAG8AaQBuAHQAXwAyAA=="), Point2.X);
				latitude_of_point_2 = 
					_ini.ReadFloat(TextHelpers.DecodeBase64Unicode("UAByAG8AagBlAGMAdABpAG8AbgAuAEwAYQB0AGkAdAB1AGQAZQBPAGYAUABvAGkAbgB0AF8AMgA="), Point2.Y);

				// Subclass SetUp overrides store the values. Exceptions from SetUp are caught and
				// wrapped like read failures.
				SetUp( central_meridian, 
				   latitude_of_origin, 
				   false_easting,
				   false_northing, 
				   standard_parallel_1,  
				   standard_parallel_2,  
				   zone,                
				   scale_factor,        
				   longitude_of_center,
				   latitude_of_center, 
				   azimuth,           
				   longitude_of_point_1,
				   latitude_of_point_1, 
				   longitude_of_point_2, 
				   latitude_of_point_2 );
			}
			catch (Exception tmp)
			{
				// Unwraps non-Exception throwables so the stored object is the original one.
				object exc = ((!(tmp is RuntimeWrappedException))?tmp:((RuntimeWrappedException)tmp).WrappedException);
				// The original failure is kept only in this global. The exception thrown below
				// does not carry it as an inner exception.
				Elrevia.Delphi.Units.System.baf = exc;
				// Every failure, including Abort on a code or datum mismatch, reaches the caller
				// as this one resource error.
				throw new EGIS_Exception(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_INI_PARAMS, "", 0);
			}
		}
		

		/// <summary>
		///   <para>
		///     Store state in ini
		///   </para>
		/// </summary>
		/// <param name="_ini">
		///   <para>
		///     ini file
		///   </para>
		/// </param>
		public void SaveToIni( [ In ] TGIS_Ini _ini )
		{
            // Keys and order must match LoadFromIni. Code is written as it is, and LoadFromIni
            // upper-cases it when reading it back.
            _ini.WriteString(TextHelpers.DecodeBase64Unicode("UAByAG8AagBlAGMAdABpAG8AbgAuAEMAbwBkAGUA"), Code);
            _ini.WriteString(TextHelpers.DecodeBase64Unicode("UAByAG8AagBlAGMAdABpAG8AbgAuAEQAYQB0AHUAbQA="), Datum.Code);
            _ini.WriteFloat(TextHelpers.DecodeBase64Unicode("UAByAG8AagBlAGMAdABpAG8AbgAuAEMAZQBuAHQAcgBhAGwATQBlAHIAaQBkAGkAYQBuAA=="), Origin.X);
            _ini.WriteFloat(TextHelpers.DecodeBase64Unicode("UAByAG8AagBlAGMAdABpAG8AbgAuAE8AcgBpAGcAaQBuAEwAYQB0AGkAdAB1AGQAZQA="), Origin.Y);
            _ini.WriteFloat(TextHelpers.DecodeBase64Unicode("UAByAG8AagBlAGMAdABpAG8AbgAuAEYAYQBsAHMAZQBFAGEAcwB0AGkAbgBnAA=="), FalseShift.X);
            _ini.WriteFloat(TextHelpers.DecodeBase64Unicode("UAByAG8AagBlAGMAdABpAG8AbgAuAEYAYQBsAHMAZQBOAG8AcgB0AGgAaQBuAGcA"), FalseShift.Y);
            _ini.WriteFloat(TextHelpers.DecodeBase64Unicode("UAByAG8AagBlAGMAdABpAG8AbgAuAFMAdABhAG4AZABhAHIAZABQAGEAcgBhAGwAZQBsAGwAXwAxAA=="), StandardParallel.X);
            _ini.WriteFloat(TextHelpers.DecodeBase64Unicode("UAByAG8AagBlAGMAdABpAG8AbgAuAFMAdABhAG4AZABhAHIAZABQAGEAcgBhAGwAZQBsAGwAXwAyAA=="), StandardParallel.Y);
            // Zone is the only integer value, and LoadFromIni reads it back with ReadInteger.
            _ini.WriteInteger(TextHelpers.DecodeBase64Unicode("UAByAG8AagBlAGMAdABpAG8AbgAuAFoAbwBuAGUA"), Zone);
            _ini.WriteFloat(TextHelpers.DecodeBase64Unicode("UAByAG8AagBlAGMAdABpAG8AbgAuAFMAYwBhAGwAZQBGAGEAYwB0AG8AcgA="), ScaleFactor);
            _ini.WriteFloat(TextHelpers.DecodeBase64Unicode("UAByAG8AagBlAGMAdABpAG8AbgAuAEwAbwBuAGcAaQB0AHUAZABlAE8AZgBDAGUAbgB0AGUAcgA="), Center.X);
            _ini.WriteFloat(TextHelpers.DecodeBase64Unicode("UAByAG8AagBlAGMAdABpAG8AbgAuAEwAYQB0AGkAdAB1AGQAZQBPAGYAQwBlAG4AdABlAHIA"), Center.Y);
            _ini.WriteFloat(TextHelpers.DecodeBase64Unicode("UAByAG8AagBlAGMAdABpAG8AbgAuAEEAegBpAG0AdQB0AGgA"), Azimuth);
            _ini.WriteFloat(TextHelpers.DecodeBase64Unicode("UAByAG8AagBlAGMAdABpAG8AbgAuAEwAbwBuAGcAaQB0AHUAZABlAE8AZgBQAG8AaQBuAHQAXwAxAA=="), Point1.X);
            _ini.WriteFloat(TextHelpers.DecodeBase64Unicode("UAByAG8AagBlAGMAdABpAG8AbgAuAEwAYQB0AGkAdAB1AGQAZQBPAGYAUABvAGkAbgB0AF8AMQA="), Point1.Y);
            _ini.WriteFloat(TextHelpers.DecodeBase64Unicode("UAByAG8AagBlAGMAdABpAG8AbgAuAEwAbwBuAGcAaQB0AHUAZABlAE8AZgBQAG8AaQBuAHQAXwAyAA=="), Point2.X);
            _ini.WriteFloat(TextHelpers.DecodeBase64Unicode("UAByAG8AagBlAGMAdABpAG8AbgAuAEwAYQB0AGkAdAB1AGQAZQBPAGYAUABvAGkAbgB0AF8AMgA="), Point2.Y);
		}
		/// <summary>
		/// <para>
		/// Retrieves Projection Abstract description.
		/// </para>
		/// </summary>
		/// <returns>
		/// description of projection abstract
		/// </returns>
		public override string ToString()
		{
			// The text comes from the subclass's getDescription.
			string Result = Description;
			return Result;
		}
		
		#region Properties
		
		/// <summary>
		/// <para>
		/// Error checking buffer.
		/// </para>
		/// </summary>
		
		[Browsable(false)]
		public string ErrorMessage
		{
			get
			{
				string Result = getErrorMessage();
				return Result;
			}
		}
		/// <summary>
		/// <para>
		/// Defines projection code.
		/// </para>
		/// </summary>
		[Browsable(false)]
		public string Code
		{
			get
			{
				string Result = getCode();
				return Result;
			}
		}
		/// <summary>
		/// <para>
		/// Defines projection description.
		/// </para>
		/// </summary>
		[Browsable(false)]
		public string Description
		{
			get
			{
				string Result = getDescription();
				return Result;
			}
		}
		/// <summary>
		/// <para>
		/// Retrieves the list of supported parameters.
		/// </para>
		/// </summary>
		[Browsable(false)]
        public TGIS_ProjectionParameterSet ParametersSet
		{
			get
			{
                TGIS_ProjectionParameterSet Result = getParametersSet();
				return Result;
			}
		}
		/// <summary>
		/// <para>
		/// Datum.
		/// </para>
		/// </summary>
		[Browsable(false)]
		public LorlaRel.NDK.TGIS_Datum Datum
		{
			get
			{
				LorlaRel.NDK.TGIS_Datum Result = FDatum;
				return Result;
			}
			[param: In]
			set
			{
				setDatum(value);
			}
		}
		/// <summary>
		/// <para>
		/// Ellipsoid 
		/// </para>
		/// </summary>
		[Browsable(false)]
		public LorlaRel.NDK.TGIS_Ellipsoid Ellipsoid
		{
			get
			{
                LorlaRel.NDK.TGIS_Ellipsoid Result = FEllipsoid;
				return Result;
			}
		}
		/// <summary>
		///   <para>
		///     Scale factor.
		///   </para>
		/// </summary>
		[Browsable(false)]
		public double ScaleFactor
		{
			get
			{
                double Result = FScaleFactor;
				return Result;
			}
		}
		/// <summary>
		///   <para>
		///     False shift.
		///   </para>
		/// </summary>
		[Browsable(false)]
		public LorlaRel.NDK.TGIS_Point FalseShift
		{
			get
			{
                LorlaRel.NDK.TGIS_Point Result = FFalseShift;
				return Result;
			}
		}
		/// <summary>
		///   <para>
		///     Origin.
		///   </para>
		/// </summary>
		[Browsable(false)]
		public LorlaRel.NDK.TGIS_Point Origin
		{
			get
			{
                LorlaRel.NDK.TGIS_Point Result = FOrigin;
				return Result;
			}
		}
		/// <summary>
		///   <para>
		///     Standard parallels.
		///   </para>
		/// </summary>
		[Browsable(false)]
		public LorlaRel.NDK.TGIS_Point StandardParallel
		{
			get
			{
                LorlaRel.NDK.TGIS_Point Result = FStandardParallel;
				return Result;
			}
		}
		/// <summary>
		///   <para>
		///     UTM zone.
		///   </para>
		/// </summary>
		[Browsable(false)]
		public int Zone
		{
			get
			{
                int Result = FZone;
				return Result;
			}
		}
		/// <summary>
		///   <para>
		///     Center of projection.
		///   </para>
		/// </summary>
		[Browsable(false)]
		public LorlaRel.NDK.TGIS_Point Center
		{
			get
			{
                LorlaRel.NDK.TGIS_Point Result = FCenter;
				return Result;
			}
		}
		/// <summary>
		///   <para>
		///     Azimuth.
		///   </para>
		/// </summary>
		[Browsable(false)]
		public double Azimuth
		{
			get
			{
                double Result = FAzimuth;
				return Result;
			}
		}
		/// <summary>
		///   <para>
		///     Point 1.
		///   </para>
		/// </summary>
		[Browsable(false)]
		public LorlaRel.NDK.TGIS_Point Point1
		{
			get
			{
                LorlaRel.NDK.TGIS_Point Result = FPoint1;
				return Result;
			}
		}
		/// <summary>
		///   <para>
		///     Point 2.
		///   </para>
		/// </summary>
		[Browsable(false)]
		public LorlaRel.NDK.TGIS_Point Point2
		{
			get
			{
                LorlaRel.NDK.TGIS_Point Result = FPoint2;
				return Result;
			}
		}
		#endregion Properties

		public void Free()
		{
			TObjectHelper.Free(this);
		}
		
		[return: TAliasType(typeof(ClassRef))]
		public ClassRef ClassType()
		{
			return TObjectHelper.ClassType(this);
		}
		
		[TMethod(4u)]
		public static string ClassName(TGIS_ProjectionAbstract.ProjectionClassType Self)
		{
			return TObjectHelper.ClassName(Self);
		}
		
		[TMethod(4u)]
		public static bool ClassNameIs(TGIS_ProjectionAbstract.ProjectionClassType Self, [In] string Name)
		{
			return TObjectHelper.ClassNameIs(Self, Name);
		}
		
		[TMethod(4u)]
		[return: TAliasType(typeof(ClassRef))]
		public static ClassRef ClassParent(TGIS_ProjectionAbstract.ProjectionClassType Self)
		{
			return TObjectHelper.ClassParent(Self);
		}
		
		[TMethod(4u)]
		public static Type ClassInfo(TGIS_ProjectionAbstract.ProjectionClassType Self)
		{
			return TObjectHelper.ClassInfo(Self);
		}
		
		[TMethod(4u)]
		public static bool InheritsFrom(TGIS_ProjectionAbstract.ProjectionClassType Self, ClassRef AClass)
		{
			return TObjectHelper.InheritsFrom(Self, AClass);
		}
		
		[TMethod(4u)]
		public static MemberInfo MethodAddress(TGIS_ProjectionAbstract.ProjectionClassType Self, [In] string AName)
		{
			return TObjectHelper.MethodAddress(Self, AName);
		}
		
		[TMethod(4u)]
		public static string MethodName(TGIS_ProjectionAbstract.ProjectionClassType Self, MemberInfo ACode)
		{
			return TObjectHelper.MethodName(Self, ACode);
		}
		
		public object FieldAddress([In] string AName)
		{
			return TObjectHelper.FieldAddress(this, AName);
		}
		
		public void Dispatch(ref object Message)
		{
			TObjectHelper.Dispatch(this, ref Message);
		}
		
		[ComVisible(false)]
		[CLSCompliant(false)]
		public class ProjectionClassType : ClassRef
		{
			public ProjectionClassType()
			{
				FInstanceTypeHandle = typeof(TGIS_ProjectionAbstract).TypeHandle;
			}
			
			public static TGIS_ProjectionAbstract.ProjectionClassType Instance;
			
			static ProjectionClassType()
			{
				// Instance is created before the outer type's class constructor is forced to run.
				TGIS_ProjectionAbstract.ProjectionClassType.Instance = new TGIS_ProjectionAbstract.ProjectionClassType();
				RuntimeHelpers.RunClassConstructor(typeof(TGIS_ProjectionAbstract).TypeHandle);
			}
			
			/// <summary>
			/// The base class reference creates no object and returns null.
			/// </summary>
			public virtual object CreateObject()
			{
				object Result = null;
				return Result;
			}
		}
	}
}
