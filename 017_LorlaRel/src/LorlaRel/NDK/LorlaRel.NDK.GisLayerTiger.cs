/*
 * Builds an in-memory arc layer from four companion files. Each file's path is the layer path
 * without its extension plus an encoded suffix. setUp first requires all four files to exist, adds
 * up their sizes for progress reporting and reads a four-character header from one of them. It
 * then reads the files in four sequential passes: a sorted place lookup, a sorted name lookup, one
 * arc per record indexed by line id, and a final pass that rebuilds those arcs with intermediate
 * points. The static Find helpers query the shared StringListGroup2 between passes, and the nested
 * factory creates new instances on request.
 */
namespace LorlaRel.NDK
{
	using Elrevia.Vcl;
	using Elrevia.Vcl.Units;
	using LorlaRel.NDK.Units;
	using StreamReader = System.IO.StreamReader;
using System;

	/// <summary>
	///   Complete file layer class layer for TIGER files (US Census).
	/// </summary>
	[Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisLayerTiger")]
    public class TGIS_LayerTiger : TGIS_LayerVector
    {
		/// <summary>
		/// Set to point in the constructor; setUp does not read it and creates arc shapes directly.
		/// </summary>
		public TGIS_ShapeType ShapeType ;
	
		public TGIS_LayerTiger()
		  : base()
        {
			// OR-ing keeps any subtype bits the base constructor already set while adding the
			// persistent and in-memory flags.
			this.FSubType |= TGIS_LayerSubType.gisLayerSubTypePersistent | TGIS_LayerSubType.gisLayerSubTypeInMemory;
			this.ShapeType = TGIS_ShapeType.gisShapeTypePoint;
        }
        
		protected internal override void setUp()
		{
			StringListGroup.StringListGroup2 lists = new StringListGroup.StringListGroup2();
			StreamReader oStream;
			int iCount = 0;
			int iSize = 0;
			int iRelative = 0;
			TGIS_Point pExtent;
			TGIS_Shape arc;
			int i = 0;
			string fn;
			char[] tmpCharArr4 = new char[4];
			string arr;
			TGIS_Point p = default(TGIS_Point);
			bool sl = false;
			base.setUp();
			iRelative = 0;
			iSize = 0;
			iCount = 0;
			// A missing file throws a file-mapping error before any busy state or list exists, so
			// these checks need no cleanup.
			fn = (string)(GisDefs.GetPathNoExt(this.Path) + TextHelpers.DecodeBase64Unicode("LgByAHQAMQA="));
			if ( System.IO.File.Exists( fn ) ) {
				oStream = new StreamReader(fn, System.Text.Encoding.ASCII);				
				// iSize accumulates the byte length of every companion file and is the progress
				// total; for files of 100, 200, 300 and 400 bytes it ends at 1000.
				iSize = (int)(iSize + oStream.BaseStream.Length);
				// The first character is skipped, and the next four become the header string that
				// three of the later readers receive.
				oStream.Read();
				oStream.Read( tmpCharArr4, 0, sizeof( int ) );
				oStream.Close();
				arr = new string(tmpCharArr4, 0, 4);
			}
			else
				throw new EGIS_Exception(GisResource.GIS_RS_ERR_FILEMAPPING, fn, Elrevia.Delphi.Units.System.GetLastError());
			fn = (string)(GisDefs.GetPathNoExt(this.Path) + TextHelpers.DecodeBase64Unicode("LgByAHQAMgA="));
			if ( System.IO.File.Exists( fn ) ) {
				oStream = new StreamReader(fn, System.Text.Encoding.ASCII);				
				iSize = (int)(iSize + oStream.BaseStream.Length);
				oStream.Close();
			}
			else
				throw new EGIS_Exception(GisResource.GIS_RS_ERR_FILEMAPPING, fn, Elrevia.Delphi.Units.System.GetLastError());
			fn = (string)(GisDefs.GetPathNoExt(this.Path) + TextHelpers.DecodeBase64Unicode("LgByAHQAYwA="));
			if ( System.IO.File.Exists( fn ) ) {
				oStream = new StreamReader(fn, System.Text.Encoding.ASCII);				
				iSize = (int)(iSize + oStream.BaseStream.Length);
				oStream.Close();
			}
			else
				throw new EGIS_Exception(GisResource.GIS_RS_ERR_FILEMAPPING, fn, Elrevia.Delphi.Units.System.GetLastError());
			fn = (string)(GisDefs.GetPathNoExt(this.Path) + TextHelpers.DecodeBase64Unicode("LgByAHQAegA="));
			if ( System.IO.File.Exists( fn ) ) {
				oStream = new StreamReader(fn, System.Text.Encoding.ASCII);				
				iSize = (int)(iSize + oStream.BaseStream.Length);
				oStream.Close();
			}
			else
				throw new EGIS_Exception(GisResource.GIS_RS_ERR_FILEMAPPING, fn, Elrevia.Delphi.Units.System.GetLastError());
			// Every path out of this point reaches BusyRelease in the outer finally, including an
			// early return on cancel.
			if ( ( Viewer != null ) ) {
				Viewer.BusyPrepare( this, SysUtils.Format(GisResource.GIS_RS_BUSY_READ, new object[] { Name }) );
			}
			try
			{
				try
				{
					// Places and Names are sorted from the start, so Find is a binary search and
					// AddObject inserts in order.
					lists.Codes = new TStringList();
					lists.Places = new TStringList();
					lists.Names = new TStringList();
					lists.Places.Sorted = true;
					lists.Names.Sorted = true;
					try
					{
						// First pass: keeps only records with a non-empty UnitName and mode 'P',
						// keyed by UnitName.
						Tiger.Records.TigerRecord oEdge = new Tiger.Records.TigerRecord();
						fn = (string)(GisDefs.GetPathNoExt(this.Path) + TextHelpers.DecodeBase64Unicode("LgByAHQAYwA="));
						oStream = new StreamReader( fn, System.Text.Encoding.ASCII );
						iCount = 0;
						try
						{
							((TigerReader.TigerFileReader)(oEdge)).Header = arr;
							while ( ( oStream.Peek() >= 0 ) )
							{
								oEdge.ReadRecord( oStream );
								iCount = iCount + 1;
								if ( ( ( System.String.CompareOrdinal(oEdge.UnitName, "") ) != (0) ) && ( oEdge.Mode == 'P' ) ) {
									Tiger.Records.TigerRecord w;
									Tiger.Records.TigerRecord oFeature;
									w = new Tiger.Records.TigerRecord();
									w.Description = oEdge.Description;
									w.UnitName = oEdge.UnitName;
									w.Notes = oEdge.Notes;
									// On a duplicate key the new record replaces the stored one
									// when its Description is empty or sorts after the stored one.
									// For example, stored "A" and new "B" give CompareOrdinal
									// below zero, so "B" wins. The losing record is released
									// either way.
									if ( !lists.Places.Find( oEdge.UnitName, ref i ) ) {
										lists.Places.AddObject( oEdge.UnitName, w );
									}
									else {
										oFeature = ((Tiger.Records.TigerRecord)(lists.Places.get_Objects(i)));
										if ( ( ( System.String.CompareOrdinal(w.Description, "") ) == (0) ) || ( ( System.String.CompareOrdinal(oFeature.Description, w.Description) ) < (0) ) ) {
											((Tiger.Records.TigerRecord)(lists.Places.get_Objects(i))).ReleaseInstance();
											lists.Places.set_Objects(i, w);
										}
										else {
											w.ReleaseInstance();
										}
									}
								}
								// Progress fires on records 1, 1001, 2001 and so on; the position
								// is offset by iRelative so the bar spans all files. A viewer
								// cancel returns early, and the finally blocks still close the
								// stream and free the lists.
								if ( ( (iCount % 1000) ) == (1) ) {
									if ( ( Viewer != null ) ) {
										Viewer.BusyShake( this, (int)(oStream.BaseStream.Position + iRelative), iSize, ref sl );
										if ( sl ) {
											return;
										}
									}
								}
							}
						}
						finally
						{
							// Adding this file's length lets the next pass report positions that
							// continue after it.
							iRelative = (int)(iRelative + oStream.BaseStream.Length);
							oStream.Close();
							oEdge.ReleaseInstance();
						}
						// The list is kept sorted so the later passes can look places up with Find.
						lists.Places.Sorted = true;
						// Second pass: only the first record for each Name is stored, and later
						// duplicates are released immediately.
						TigerLayerData.TigerLayer oFeaR = new TigerLayerData.TigerLayer();
						fn = (string)(GisDefs.GetPathNoExt(this.Path) + TextHelpers.DecodeBase64Unicode("LgByAHQAegA="));
						oStream = new StreamReader( fn, System.Text.Encoding.ASCII );
						iCount = 0;
						try
						{
							oFeaR.Header = arr;
							while ( ( oStream.Peek() >= 0 ) )
							{
								oFeaR.ReadRecord( oStream );
								iCount = iCount + 1;
								TigerLayerData.TigerLayer oFeaRR = new TigerLayerData.TigerLayer();
								oFeaRR.Name = oFeaR.Name;
								oFeaRR.RecordLength = oFeaR.RecordLength;
								oFeaRR.RecordCount = oFeaR.RecordCount;
								if ( !lists.Names.Find( oFeaR.Name, ref i ) ) {
									lists.Names.AddObject( oFeaR.Name, oFeaRR );
								}
								else {
									oFeaRR.ReleaseInstance();
								}
								if ( ( (iCount % 1000) ) == (1) ) {
									if ( ( Viewer != null ) ) {
										Viewer.BusyShake( this, (int)(oStream.BaseStream.Position + iRelative), iSize, ref sl );
										if ( sl ) {
											return;
										}
									}
								}
							}
						}
						finally
						{
							iRelative = (int)(iRelative + oStream.BaseStream.Length);
							oStream.Close();
							oFeaR.ReleaseInstance();
						}
						lists.Names.Sorted = true;
						GisTigerExport.TigerLayer esri = new GisTigerExport.TigerLayer();
						fn = (string)(GisDefs.GetPathNoExt(this.Path) + TextHelpers.DecodeBase64Unicode("LgByAHQAMQA="));
						oStream = new StreamReader( fn, System.Text.Encoding.ASCII );
						iCount = 0;
						try
						{
							((TigerReader.TigerFileReader)(esri)).Header = arr;
							// Fields must be defined on the layer before any shape is created from
							// the records.
							esri.DefineLayerFields(this);
							while ( ( oStream.Peek() >= 0 ) )
							{
								esri.ReadRecord( oStream );
								iCount = iCount + 1;
								esri.LeftFullName = TGIS_LayerTiger.FindPlaceName( ref lists, esri.LeftPlace );
								esri.RightFullName = TGIS_LayerTiger.FindPlaceName( ref lists, esri.RightPlace );
								// LeftExtra and RightExtra are only overwritten when the line id
								// is found with non-zero values; otherwise they keep what they
								// held before.
								TGIS_LayerTiger.FindNameCodes( ref lists, esri.LineId, ref esri.LeftExtra, ref esri.RightExtra );
								arc = CreateShape(TGIS_ShapeType.gisShapeTypeArc);
								// The projection lock is held while the part and points are
								// filled, then released.
								arc.Lock( TGIS_Lock.gisLockProjection );
								arc.AddPart();
								esri.ProcessShape( arc );
								arc.Unlock();
								// Codes is unsorted here, so AddObject just appends; the arc stays
								// owned by the layer.
								lists.Codes.AddObject( esri.LineId, arc );
								if ( ( (iCount % 1000) ) == (1) ) {
									if ( ( Viewer != null ) ) {
										Viewer.BusyShake( this, (int)(oStream.BaseStream.Position + iRelative), iSize, ref sl );
										if ( sl ) {
											return;
										}
									}
								}
							}
						}
						finally
						{
							iRelative = (int)(iRelative + oStream.BaseStream.Length);
							oStream.Close();
							esri.ReleaseInstance();
						}
						// Sorting now lets FindShape in the last pass use Find by LineId.
						lists.Codes.Sorted = true;
						// Fourth pass: each record with CodeLength 1 starts work on the arc whose
						// LineId matches its Label. The arc keeps its first point, its second
						// point is saved in p, and the records that follow add points in between.
						// An arc S–E that receives A and B becomes S, A, B, E.
						TigerLayers.TigerLayer oFeat = new TigerLayers.TigerLayer();
						fn = (string)(GisDefs.GetPathNoExt(this.Path) + TextHelpers.DecodeBase64Unicode("LgByAHQAMgA="));
						oStream = new StreamReader( fn, System.Text.Encoding.ASCII );
						iCount = 0;
						arc = null;
						try
						{
							while ( ( oStream.Peek() >= 0 ) )
							{
								oFeat.ReadRecord( oStream );
								iCount = iCount + 1;
								if ( oFeat.CodeLength == 1 ) {
									// Closes the previous arc by appending its saved end point and
									// releasing its lock.
									if ( arc != null ) {
										arc.AddPoint( p );
										arc.Unlock();
									}
									arc = TGIS_LayerTiger.FindShape( ref lists, oFeat.Label );
									// Requires the found arc to have at least two points in part
									// 0.
									pExtent = arc.GetPoint( 0, 0 );
									p = arc.GetPoint( 0, 1 );
									arc.Lock( TGIS_Lock.gisLockProjection );
									arc.Reset();
									arc.AddPart();
									arc.AddPoint( pExtent );
									// The cancel check runs only on records that start a new arc,
									// although iCount counts every record.
									if ( ( (iCount % 1000) ) == (1) ) {
										if ( ( Viewer != null ) ) {
											Viewer.BusyShake( this, (int)(oStream.BaseStream.Position + iRelative), iSize, ref sl );
											if ( sl ) {
												return;
											}
										}
									}
								}
								oFeat.ProcessShape( arc );
							}
						}
						finally
						{
							// Finishes the last open arc, whether the loop ended normally or with
							// an exception.
							if ( arc != null ) {
								arc.AddPoint( p );
								arc.Unlock();
							}
							oStream.Close();
							oFeat.ReleaseInstance();
						}
					}
					finally
					{
						// Codes is freed as a list only, because its arcs belong to the layer. The
						// Places and Names lists own their records, so each object is freed before
						// the list itself. FreeObject works through a ref object, so the result is
						// cast back into the field.
						this.isTouched = false;
						object oList = lists.Codes;
						GisDefs.FreeObject( ref oList );
						lists.Codes = oList as TStringList;
						int iLast = lists.Places.Count - 1;
						for ( i = 0; i <= iLast; i++ )
						{
							object oItem = lists.Places.get_Objects(i);
							GisDefs.FreeObject( ref oItem );
						}
						oList = lists.Places;
						GisDefs.FreeObject( ref oList );
						lists.Places = oList as TStringList;
						iLast = lists.Names.Count - 1;
						for ( i = 0; i <= iLast; i++ )
						{
							object oItem = lists.Names.get_Objects(i);
							GisDefs.FreeObject( ref oItem );
						}
						oList = lists.Names;
						GisDefs.FreeObject( ref oList );
						lists.Names = oList as TStringList;
					}
					// The file age is taken from the main path only when that file exists.
					if ( System.IO.File.Exists( Path ) ) {
						FAge = (DateTime)(GisDefs.GisFileAge(Path));
					}
					FFileInfo = TextHelpers.DecodeBase64Unicode("QwBlAG4AcwB1AHMAIAAyADAAMAAwACAAVABJAEcARQBSAC8ATABpAG4AZQAgACgAUgBUADEAKQA=");
				}
				catch ( Exception )
				{
					// Any failure inside the passes is reported as a text-structure error, with
					// the last file name and the record count of the pass that failed.
					throw new EGIS_Exception(GisResource.GIS_RS_ERR_TXTFILESTRUCT, fn, iCount);
				}
			}
			finally
			{
				if ( ( Viewer != null ) ) {
					Viewer.BusyRelease( this );
				}
			}
		}

		public override void Dispose()
		{
			// The Disposed_ flag makes repeated Dispose calls run base.Dispose only once.
			if ( !Disposed_ ) {
				base.Dispose();
				Disposed_ = true;
			}
		}
		
		/// <summary>
		///   Access to mapping dictionary.
		/// </summary>
		private static void FindNameCodes(ref StringListGroup.StringListGroup2 b, string c, ref string e, ref string f)
		{
			TigerLayerData.TigerLayer i;
			// n and p hold the values later converted to e and f.
			int n = default(int);     // left
			int p = default(int);     // right
			int r = 0;
			// When c is found, e receives RecordLength and f receives RecordCount as decimal
			// strings, each only if non-zero. RecordLength 12 gives e = "12"; a zero leaves e as
			// it was.
			if ( b.Names.Find( c, ref r ) )
			{
				i = ((TigerLayerData.TigerLayer)(b.Names.get_Objects(r)));
				if ( ( i.RecordLength ) != ( 0 ) ) {
					n = i.RecordLength;
					string s = Convert.ToString(n);
					e = s;
				}
				if ( ( i.RecordCount ) != ( 0 ) ) {
					p = i.RecordCount;
					string t = Convert.ToString(p);
					f = t;
				}
			}
		}
		
		/// <summary>
		///   Access to mapping dictionary.
		/// </summary>
		private static string FindPlaceName(ref StringListGroup.StringListGroup2 b, string c)
		{
			Tiger.Records.TigerRecord i = default(Tiger.Records.TigerRecord);
			int n = 0;
			string result;
			// Returns the Notes of the place stored under c, or an empty string when c is absent.
			if ( b.Places.Find( c, ref n ) )
			{
				i = ((Tiger.Records.TigerRecord)(b.Places.get_Objects(n)));
				result = i.Notes;
			}
			else
			{
				result = "";
			}
			return result;
		}
		
		/// <summary>
		///   Access to mapping dictionary.
		/// </summary>
		private static TGIS_Shape FindShape(ref StringListGroup.StringListGroup2 b, string c)
		{
			TGIS_Shape e = default(TGIS_Shape);
			int f = 0;
			TGIS_Shape result;
			// Returns the arc stored under line id c, or null. Find depends on Codes having been
			// sorted.
			if ( b.Codes.Find( c, ref f ) )
			{
				e = ((TGIS_Shape)(b.Codes.get_Objects(f)));
				result = e;
			}
			else
			{
				result = null;
			}
			return result;
		}
		
		/// <summary>
		///   TGIS_LayerTiger factory class. Do not use directly.
		/// </summary>
		[System.Runtime.InteropServices.ComVisible(false)]
		[CLSCompliant(false)]
		public class TigerLayerFactory : TGIS_LayerVector.LayerVectorClassInfo
		{
			/// <summary>
			///   Build-in factory.
			/// </summary>
			public static TGIS_LayerTiger.TigerLayerFactory Instance = new TigerLayerFactory();

			/// <summary>
			///   Constructor
			/// </summary>
			public TigerLayerFactory()
				: base()
            {
				// Links the factory to this layer type and to the vector layer's class info as its
				// parent.
				this.FInstanceTypeHandle = typeof(TGIS_LayerTiger).TypeHandle;
				this.FClassParent = TGIS_LayerVector.LayerVectorClassInfo.Instance;
            }
			public override object CreateInstance()
			{
				object result;
				// Each call returns a new, not yet set up layer.
				object obj = new TGIS_LayerTiger() as object;
				result = obj;
				return result ;
            }
		}
	}
}
