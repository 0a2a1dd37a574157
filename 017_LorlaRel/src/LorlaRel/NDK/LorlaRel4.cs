/*
 * Wraps a TGIS_FileSDTS transfer in a vector-data reader. The constructor takes over the
 * transfer's tables and derives X and Y scale factors from the first FIref entry. LoadVectorData
 * and LoadVectorAttr walk the catalog FCatd and pass each entry to a reader method chosen by the
 * first letter of its name. The accessors then expose scaled points, line vertices and attribute
 * lists from FPTNT, FLINE, FPOLY and FATPR. Progress goes out through the Busy event as FBusyPos
 * against FBusyCount; FBusyCount stays 0 unless InitializeBusy is called before the loads.
 * TGIS_FileSDTS_VertAttrb copies named alphanumeric fields of one record into its strings.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;
using System.ComponentModel;
using Elrevia.Delphi;
using Elrevia.Vcl;
using Elrevia.Vcl.Units;
using LorlaRel.NDK.Units;

namespace LorlaRel.NDK
{
	/// <summary>
	///   TGIS_FileSDTS_TVP class
	/// </summary>
	[ Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisFileSDTS") ]
	public class  TGIS_FileSDTS_TVP : TGIS_FileSDTS
	{
		
		// Static constructor.
		static TGIS_FileSDTS_TVP()
		{
			// Forces the GisFileSDTS unit's class constructor to run before this type's static
			// members are used.
			RuntimeHelpers.RunClassConstructor( typeof( LorlaRel.NDK.Units.GisFileSDTS ).TypeHandle );
		}
	
		/* BEGIN - custom code TGIS_FileSDTS_TVP */
		[ System.CLSCompliant( false ), 
		  System.Runtime.InteropServices.ComVisible( false ) ] 
		public class aai : LorlaRel.NDK.TGIS_FileSDTS.FileSDTSClassRef
		{
		    /// <summary>
		    /// One shared instance, created when aai is first initialized.
		    /// </summary>
		    public static LorlaRel.NDK.TGIS_FileSDTS_TVP.aai dti = 
		        new LorlaRel.NDK.TGIS_FileSDTS_TVP.aai();
		    
		    public aai() : base()
		    {
		        // Binds this class reference to TGIS_FileSDTS_TVP and chains it to the base class
		        // reference's Instance, mirroring the class hierarchy.
		        FInstanceTypeHandle = typeof( LorlaRel.NDK.TGIS_FileSDTS_TVP ).TypeHandle;
		        FClassParent        = LorlaRel.NDK.TGIS_FileSDTS.FileSDTSClassRef.Instance;
		    }
		    
		    // Static constructor.
		    static aai()
		    {
		        // Running the outer class's static constructor here also brings in the GisFileSDTS
		        // unit initialization it triggers.
		        RuntimeHelpers.RunClassConstructor( typeof(LorlaRel.NDK.TGIS_FileSDTS_TVP).TypeHandle );
		    }
		    
		    /// <summary>
		    /// Builds a new TGIS_FileSDTS_TVP over the given transfer; the constructor decides what
		    /// is taken over from it.
		    /// </summary>
		    public virtual Object akz
		    (
		         [ System.Runtime.InteropServices.In ] LorlaRel.NDK.TGIS_FileSDTS _transfer
		    )
		    {
		        return new TGIS_FileSDTS_TVP( _transfer );
		    }
		} /* aai */
	
		#region internal routings

		internal int getPointsCount(
			                        
		)
		{
			int count;
			// A null FPTNT counts as 0 points rather than throwing.
			count = ( FPTNT != null ? FPTNT.Length : 0 );
			return count;
		} /* Count */
		
		internal int getLinesCount(
			                        
		)
		{
			int count;
			count = ( FLINE != null ? FLINE.Length : 0 );
			return count;
		} /* LinesCount */
		
		internal int getPolygonsCount(
			                        
		)
		{
			int count;
			count = ( FPOLY != null ? FPOLY.Length : 0 );
			return count;
		} /* PolygonsCount */
		
		/// <summary>
		/// Raw coordinates are multiplied by the constructor's scales: raw X 12345 with FScaleX
		/// 0.01 gives X 123.45. _idx must be in 0..PointsCount-1, or the array access throws.
		/// </summary>
		internal  TGIS_FileSDTS_Point_TVP getPoint(
			                         [ In ] int _idx
		)
		{
			double x, y;
			x = FPTNT[_idx].saSADR.X * FScaleX;
			y = FPTNT[_idx].saSADR.Y * FScaleY;
			TGIS_FileSDTS_Point_TVP result;
		    result.Ptg = GisDefs.GisPoint( x, 
		                                   y );
		    // Attr is null when no FATPR entry matches the point's module name and record id.
		    result.Attr = lookupAtprFor( FPTNT[_idx].erATID.sMODN, FPTNT[_idx].erATID.iRCID );
			return result;
		} /* Points */
		
		/// <summary>
		/// Same scaling as getPoint; _offset must be below this[_idx], the vertex count of line
		/// _idx.
		/// </summary>
		internal  TGIS_Point getLinePoint(
			                          [ In ] int _idx,
			                          [ In ] int _offset
		)
		{
			double x, y;
			x = FLINE[_idx].saSADR[_offset].X * FScaleX;
			y = FLINE[_idx].saSADR[_offset].Y * FScaleY;
		    TGIS_Point result = GisDefs.GisPoint( x,
		                                          y );
		    return result;
		} /* LinePoints */

		internal int getLinePointsCount(
			                         [ In ] int _idx
		)
		{
			int count;
			// A line whose vertex array is null reports 0 vertices; _idx itself is not
			// range-checked.
			count = ( FLINE[_idx].saSADR != null ? FLINE[_idx].saSADR.Length : 0 );
			return count;
		} /* LineCount */
		
		/// <summary>
		/// Scans FATPR in order for the first entry whose sMODN matches _modn and whose iRCID
		/// equals _rcid, and returns that entry's adATTP. It returns null when nothing matches or
		/// when FATPR is null or empty.
		/// </summary>
		internal  TGIS_FileSDTS_AttribDef[] lookupAtprFor(
			                                   [ In ] string _modn,
			                                   [ In ] int _rcid
		)
		{
			int i, last;
			TGIS_FileSDTS_AttribDef[] Result = null;
			// When the bdb check of _modn against the empty string gives 0, the search is skipped
			// and null is returned.
			if ( Elrevia.Delphi.Units.System.bdb( _modn, "" ) != 0 )
			{
				i = 0;
				last = ( FATPR != null ? FATPR.Length : 0 ) - 1;
				for ( ; i <= last; i ++ )
				{
					if ( (Elrevia.Delphi.Units.System.bdb((FATPR[i].sMODN),_modn) == 0) && (FATPR[i].iRCID == _rcid) )
					{
						Result = FATPR[i].adATTP;
						// Stopping at the first hit means that, with duplicate module/record
						// pairs, the earliest FATPR entry wins.
						break;
					}
				}

			}
			return Result;
		} /* LookupAtprFor */
		
		
		public TGIS_FileSDTS_TVP(
			                        [ In ] TGIS_FileSDTS _transfer
		) : base()
		{
			// The transfer's tables are taken over by plain assignment, so _transfer must not be
			// null.
			FRoot = _transfer.FRoot;
			FModules = _transfer.FModules;
			FIden = _transfer.FIden;
			FCatd = _transfer.FCatd;
			FCats = _transfer.FCats;
			FIref = _transfer.FIref;
			FXref = _transfer.FXref;
			FSpdm = _transfer.FSpdm;
			FDddf = _transfer.FDddf;
			FDdom = _transfer.FDdom;
			FDdsh = _transfer.FDdsh;
			FRsdf = _transfer.FRsdf;
			FLdef = _transfer.FLdef;
		    // Progress counters start at zero; InitializeBusy fills FBusyCount and the load
		    // methods advance FBusyPos.
		    FBusyCount = 0;
			FBusyPos = 0;
			FScaleY = 1.0;
			FScaleX = 1.0;
			// Scales come only from the first FIref entry and default to 1.0. A zero factor is
			// ignored, so coordinates are not all collapsed to 0: dSFAX 0.5 and dSFAY 0 give
			// FScaleX 0.5 and FScaleY 1.0.
			if ( ( FIref != null ? FIref.Length : 0 ) > 0 )
			{
				if ( FIref[0].dSFAX != 0.0f )
					FScaleX = FIref[0].dSFAX;
				if ( FIref[0].dSFAY != 0.0f )
					FScaleY = FIref[0].dSFAY;
			}
			return;
		} /* Create */
		
		public override void Dispose()
		{
			// The Disposed_ flag lets repeated Dispose calls reach base.Dispose only once.
			if ( !Disposed_ )
			{
				base.Dispose();
				Disposed_ = true;
			}
			return;
		} /* Destroy */
		
		public void LoadVectorData(
			                          
		)
		{
			// Busy is reported once before any reading, then once after each catalog entry that is
			// read.
			if ( FOnBusy != null )
				FOnBusy(this, new TGIS_BusyEventArgs(FBusyPos, FBusyCount));
			int i, last;
			i = 0;
			last = ( FCatd != null ? FCatd.Length : 0 ) - 1;
			for ( ; i <= last; i ++ )
			{
				// Entries starting with 'N' go to readPNTS, entries starting with 'P' go to
				// readPOLY, and entries starting with 'L' go to readLINE unless the name equals
				// the one excluded name constant. All other entries are left for LoadVectorAttr.
				// Each file path is FRoot followed by the entry's sFIL.
				if ( FCatd[i].sNAME[ 0 ] == 'N' )
				{
					readPNTS( FRoot + FCatd[i].sFIL, FCatd[i].iNREC );
					// Progress advances by the catalog's record count iNREC, not by the records
					// actually read.
					FBusyPos += FCatd[i].iNREC;
					if ( FOnBusy != null )
						FOnBusy(this, new TGIS_BusyEventArgs(FBusyPos, FBusyCount));
				}
				else
				if ( (FCatd[i].sNAME[ 0 ] == 'L') && (Elrevia.Delphi.Units.System.bdb( FCatd[i].sNAME, cs.akt("TABEAEUARgA=") ) != 0) )
				{
					readLINE( FRoot + FCatd[i].sFIL, FCatd[i].iNREC );
					FBusyPos += FCatd[i].iNREC;
					if ( FOnBusy != null )
						FOnBusy(this, new TGIS_BusyEventArgs(FBusyPos, FBusyCount));
				}
				else
				if ( FCatd[i].sNAME[ 0 ] == 'P' )
				{
					readPOLY( FRoot + FCatd[i].sFIL, FCatd[i].iNREC );
					FBusyPos += FCatd[i].iNREC;
					if ( FOnBusy != null )
						FOnBusy(this, new TGIS_BusyEventArgs(FBusyPos, FBusyCount));
				}
			}
			return;
		} /* LoadVectorData */
		
		/// <summary>
		/// Reads the entries LoadVectorData skips: 'A' entries go to readATPR and 'B' entries to
		/// readATSC, with the same progress reporting.
		/// </summary>
		public void LoadVectorAttr(
			                          
		)
		{
			if ( FOnBusy != null )
				FOnBusy(this, new TGIS_BusyEventArgs(FBusyPos, FBusyCount));
			int i, last;
			i = 0;
			last = ( FCatd != null ? FCatd.Length : 0 ) - 1;
			for ( ; i <= last; i ++ )
			{
				if ( FCatd[i].sNAME[ 0 ] == 'A' )
				{
					readATPR( FRoot + FCatd[i].sFIL, FCatd[i].iNREC );
					FBusyPos += FCatd[i].iNREC;
					if ( FOnBusy != null )
						FOnBusy(this, new TGIS_BusyEventArgs(FBusyPos, FBusyCount));
				}
				else
				if ( FCatd[i].sNAME[ 0 ] == 'B' )
				{
					readATSC( FRoot + FCatd[i].sFIL, FCatd[i].iNREC );
					FBusyPos += FCatd[i].iNREC;
					if ( FOnBusy != null )
						FOnBusy(this, new TGIS_BusyEventArgs(FBusyPos, FBusyCount));
				}
			}
			return;
		} /* LoadVectorAttr */
		
		/// <summary>
		/// Sums iNREC over exactly the entries the two load methods read, so FBusyPos ends equal to
		/// FBusyCount. Example: N with 100, L with 50 and A with 10 records give 160;
		/// LoadVectorData then reports up to 150 and LoadVectorAttr reaches 160. It adds to
		/// FBusyCount, so a second call doubles the total.
		/// </summary>
		public void InitializeBusy(
			                          
		)
		{
			int i, last;
			i = 0;
			last = ( FCatd != null ? FCatd.Length : 0 ) - 1;
			for ( ; i <= last; i ++ )
			{
				if ( FCatd[i].sNAME[ 0 ] == 'N' )
				{
					FBusyCount += FCatd[i].iNREC;
				}
				else
				if ( (FCatd[i].sNAME[ 0 ] == 'L') && (Elrevia.Delphi.Units.System.bdb( FCatd[i].sNAME, cs.akt("TABEAEUARgA=") ) != 0) )
				{
					// The same 'L' name is excluded here as in LoadVectorData, which keeps the
					// total and the progress in step.
					FBusyCount += FCatd[i].iNREC;
				}
				else
				if ( FCatd[i].sNAME[ 0 ] == 'P' )
				{
					FBusyCount += FCatd[i].iNREC;
				}
				else
				if ( FCatd[i].sNAME[ 0 ] == 'A' )
				{
					FBusyCount += FCatd[i].iNREC;
				}
				else
				if ( FCatd[i].sNAME[ 0 ] == 'B' )
					FBusyCount += FCatd[i].iNREC;
				
			}
			return;
		} /* InitializeBusy */
		
		public  TGIS_FileSDTS_AttribDef[] GetAttributesList(
			                          
		)
		{
			TGIS_FileSDTS_AttribDef[] Result = null;
			if ( FATPR != null )
				Result = FATPR[ 0 ].adATTP;
			return Result;
		} /* GetAttributesList */
		
		public  TGIS_FileSDTS_AttribDef[] GetLineAttributesList(
			                          
		)
		{
			TGIS_FileSDTS_AttribDef[] Result = null;
			if ( FATPR != null )
				Result = lookupAtprFor( FLINE[ 0 ].erATID.sMODN, FLINE[ 0 ].erATID.iRCID );
			return Result;
		} /* GetLineAttributesList */
		
		public  TGIS_FileSDTS_AttribDef[] GetLineAttr(
			                         [ In ] int _idx
		)
		{
			TGIS_FileSDTS_AttribDef[] Result = null;
			if ( FATPR != null )
				Result = lookupAtprFor( FLINE[_idx].erATID.sMODN, FLINE[_idx].erATID.iRCID );
			return Result;
		} /* GetLineAttr */

		#endregion internal routings

		#region properties
				/// <summary>
		/// Number of points.
		/// </summary>
		[ BrowsableAttribute( false ) ] 
		public int  PointsCount
		{
			get {
				int count;
				count = getPointsCount();
				return count;
			}
		}

		/// <summary>
		/// Number of lines.
		/// </summary>
		[ BrowsableAttribute( false ) ] 
		public int  LinesCount
		{
			get {
				int count;
				count = getLinesCount();
				return count;
			}
		}

		/// <summary>
		/// Number of line points.
		/// </summary>
		/// <param name="_idx">
		/// Index
		/// </param>
		/// <returns>
		/// Number of line points.
		/// </returns>
		[ BrowsableAttribute( false ), 
		  IndexerName("LinePointsCount")
		] 
		public int  this[ [ In ] int _idx ]
		{
			// IndexerName exposes this indexer as LinePointsCount to other .NET languages.
			get {
				int count;
				count = getLinePointsCount(_idx);
				return count;
			}
		}

		/// <summary>
		/// Number of polygons.
		/// </summary>
		[ BrowsableAttribute( false ) ] 
		public int  PolygonsCount
		{
			get {
				int count;
				count = getPolygonsCount();
				return count;
			}
		}

		/// <summary>
		/// Read single point.
		/// </summary>
		/// <param name="_idx">
		/// Index
		/// </param>
		/// <returns>
		/// Point.
		/// </returns>
		[ SpecialName ]
		public  TGIS_FileSDTS_Point_TVP  get_Points(
			                                                 [ In ] int _idx
		)
		{
			TGIS_FileSDTS_Point_TVP Result = getPoint(_idx);
			return Result;
		}
	
		/// <summary>
		/// Read single line point.
		/// </summary>
		/// <param name="_idx">
		/// Line index
		/// </param>
		/// <param name="_offset">
		/// Point offset
		/// </param>
		[ SpecialName ]
		public  TGIS_Point  get_LinePoints(
			                                   [ In ] int _idx,
			                                   [ In ] int _offset
		)
		{
			TGIS_Point Result = getLinePoint(_idx, _offset);
			return Result;
		}
	
		#endregion properties

		#region events

		/// <summary>
		/// Occurs during any long term activity, typically used for displaying
		/// progress indicator.
		/// </summary>
		[ BrowsableAttribute( false ) ] 
		public event TGIS_BusyEvent Busy
		{
			// Synchronized locks the instance during add and remove, so concurrent subscriptions
			// cannot overwrite each other's combined delegate.
			[ MethodImpl( MethodImplOptions.Synchronized ) ]
			add {
				FOnBusy = (TGIS_BusyEvent)Delegate.Combine( FOnBusy, value ) as TGIS_BusyEvent;
			}
			[ MethodImpl( MethodImplOptions.Synchronized ) ]
			remove { 
				FOnBusy = (TGIS_BusyEvent)Delegate.Remove(  FOnBusy, value ) as TGIS_BusyEvent;
			}
		}
		#endregion events

		#region private fields

		/// <summary>
		/// The load methods invoke this directly, passing FBusyPos and FBusyCount.
		/// </summary>
		protected internal TGIS_BusyEvent FOnBusy;
		internal int FBusyCount;
		internal int FBusyPos;
		/// <summary>
		/// Multipliers for raw coordinates, applied in getPoint and getLinePoint.
		/// </summary>
		internal double FScaleX;
		internal double FScaleY;

		#endregion private fields
		
		/* END - custom code TGIS_FileSDTS_TVP */

	} /* TGIS_FileSDTS_TVP */

	/// <summary>
	/// As a struct, its parseSingle changes only the instance it is called on; calling it on a copy
	/// leaves the original unchanged.
	/// </summary>
	[ StructLayout( LayoutKind.Auto ) ]
	public struct TGIS_FileSDTS_VertAttrb
	{
		// Static constructor.
		static TGIS_FileSDTS_VertAttrb()
		{
			RuntimeHelpers.RunClassConstructor( typeof( LorlaRel.NDK.Units.GisFileSDTS ).TypeHandle );
		}
	
		public String sVDAT;
		public String sVEM;
		public String sATLB;
		public String sAUTH;
		/// <summary>
		/// Fields with a Format pass through GisFileSDTS.FormatAttributeValue. Without a Format,
		/// blank 'I', 'R' and 'S' fields are skipped and 'A' values are trimmed. Only 'A' fields
		/// are stored, by matching the bef-processed name against four name constants. Unknown
		/// names are ignored, a repeated name keeps its last value, and each new Value is written
		/// back into _fields.
		/// </summary>
		public void parseSingle([In] TGIS_FileSDTS_DDAField[] _fields)
		{
			int i, last;
			i = 0;
			last = ( _fields != null ? _fields.Length : 0 ) - 1;
			for ( ; i <= last; i ++ )
			{
				if ( Elrevia.Delphi.Units.System.bdb( _fields[i].Format, "" ) != 0 ) 
				{
					_fields[i].Value = GisFileSDTS.FormatAttributeValue( _fields[i].Value, _fields[i].Format );
				}
				else
				{
					switch( _fields[i].DataType )
					{
						case ( AnsiChar )73/* 'I' */:
						case ( AnsiChar )82/* 'R' */:
						case ( AnsiChar )83/* 'S' */:
							if ( Elrevia.Delphi.Units.System.bdb( SysUtils.Trim( _fields[i].Value ), "" ) == 0 )
								continue;
							break;
					}
					if ( _fields[i].DataType == ( AnsiChar )65/* 'A' */ )
						_fields[i].Value = SysUtils.Trim( _fields[i].Value );
				}
				switch( _fields[i].DataType )
				{
					case ( AnsiChar )65/* 'A' */:
						if ( Elrevia.Delphi.Units.System.bdb( Elrevia.Delphi.Units.System.bef( _fields[i].Name ), cs.akt("VgBEAEEAVAA=") ) == 0 )
						{
							sVDAT = _fields[i].Value;
						}
						else
						if ( Elrevia.Delphi.Units.System.bdb( Elrevia.Delphi.Units.System.bef( _fields[i].Name ), cs.akt("VgBFAE0A") ) == 0 )
						{
							sVEM = _fields[i].Value;
						}
						else
						if ( Elrevia.Delphi.Units.System.bdb( Elrevia.Delphi.Units.System.bef( _fields[i].Name ), cs.akt("QQBUAEwAQgA=") ) == 0 )
						{
							sATLB = _fields[i].Value;
						}
						else
						if ( Elrevia.Delphi.Units.System.bdb( Elrevia.Delphi.Units.System.bef( _fields[i].Name ), cs.akt("QQBVAFQASAA=") ) == 0 )
							sAUTH = _fields[i].Value;
						
						break;
				}
			}
			return;
		}
		
	} /* TGIS_FileSDTS_VertAttrb */
}
