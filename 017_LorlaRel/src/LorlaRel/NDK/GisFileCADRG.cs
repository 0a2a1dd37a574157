using System;
using System.IO;
using System.Runtime.CompilerServices;

namespace LorlaRel.NDK
{
	/// <summary>
	/// Class holds information about one CADRG frame
	/// </summary>
	[global::Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisFileCADRG")]
	public class TGIS_FileCADRG_SimpleFrame : Elrevia.Delphi.TObject
	{
		/// <summary>
		/// Static constructor runs before the first static-member access or instance creation, so
		/// the unit class is always initialized before any frame record is used.
		/// </summary>
		static TGIS_FileCADRG_SimpleFrame()
		{
			// Forces the type initializer of the Units.GisFileCADRG unit to run now;
			// RunClassConstructor is a no-op if that initializer has already run, so repeated
			// calls cost nothing.
			RuntimeHelpers.RunClassConstructor(typeof(global::LorlaRel.NDK.Units.GisFileCADRG).TypeHandle);
		}

		/// <summary>
		/// Full path to image
		/// </summary>
		public System.String Path;

		/// <summary>
		/// Series 3-letter code
		/// </summary>
		public System.String SeriesCode;

		/// <summary>
		/// Name of product
		/// </summary>
		public System.String ProductName;

		/// <summary>
		/// Map scale
		/// </summary>
		public System.Int32 Scale;

		#region SWLowerLeftLatitude
		/// <summary>
		/// Latitude of the lower left corner
		/// assuming that the lower left is used as
		/// a software origin
		/// </summary>
		public System.Double SWLowerLeftLatitude;
		#endregion SWLowerLeftLatitude

		#region SWLowerLeftLongitude
		/// <summary>
		/// Longitude of the lower left corner
		/// assuming that the lower left is used as
		/// a software origin
		/// </summary>
		public System.Double SWLowerLeftLongitude;
		#endregion SWLowerLeftLongitude

		#region NEUpperRightLatitude
		/// <summary>
		/// Latitude of the upper right corner
		/// assuming that the lower left is used as
		/// a software origin
		/// </summary>
		public System.Double NEUpperRightLatitude;
		#endregion NEUpperRightLatitude

		#region NEUpperRightLongitude
		/// <summary>
		/// Longitude of the upper right corner
		/// assuming that the lower left is used as
		/// a software origin
		/// </summary>
		public System.Double NEUpperRightLongitude;
		#endregion NEUpperRightLongitude

		/// <summary>
		/// Flag indicating that the selected area can be retrieved (image found and 
		/// not excluded based on the filter specified when opening dataset).
		/// </summary>
		public System.Boolean Available;
	}

	/// <summary>
	/// Class holds information about CADRG sublayer
	/// (it is actually a sublayer with multiple maps)
	/// </summary>
	[global::Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisFileCADRG")]
	public class TGIS_FileCADRG_Sublayer 
	{
		/// <summary>
		/// Same unit initialization as the frame class, repeated here so that creating a sublayer
		/// first does not skip it.
		/// </summary>
		static TGIS_FileCADRG_Sublayer()
		{
			// Which of the two classes is touched first does not matter; the unit initializer runs
			// at most once per application domain.
			RuntimeHelpers.RunClassConstructor(typeof(global::LorlaRel.NDK.Units.GisFileCADRG).TypeHandle);
		}

		#region SWLowerLeftLatitude
		/// <summary>
		/// Latitude of the lower left corner
		/// assuming that the lower left is used as
		/// a software origin
		/// </summary>
		public System.Double SWLowerLeftLatitude;
		#endregion SWLowerLeftLatitude

		#region SWLowerLeftLongitude
		/// <summary>
		/// Longitude of the lower left corner
		/// assuming that the lower left is used as
		/// a software origin
		/// </summary>
		public System.Double SWLowerLeftLongitude;
		#endregion SWLowerLeftLongitude

		#region NEUpperRightLatitude
		/// <summary>
		/// Latitude of the upper right corner
		/// assuming that the lower left is used as
		/// a software origin
		/// </summary>
		public System.Double NEUpperRightLatitude;
		#endregion NEUpperRightLatitude

		#region NEUpperRightLongitude
		/// <summary>
		/// Longitude of the upper right corner
		/// assuming that the lower left is used as
		/// a software origin
		/// </summary>
		public System.Double NEUpperRightLongitude;
		#endregion NEUpperRightLongitude

		/// <summary>
		/// Product type name (short form)
		/// </summary>
		public System.Byte[] ProductDataType = new Byte[5];

		/// <summary>
		/// North-South vertical resolution
		/// of the lines of image pixels.
		/// Expressed in meters.
		/// </summary>
		public System.Double NSVerticalResolution;

		/// <summary>
		/// East-West horizontal resolution
		/// of the columns of image pixels.
		/// Expressed in meters.
		/// </summary>
		public System.Double EWHorizontalResolution;

		/// <summary>
		/// Vertical (latitude) separation between frame corners within a single subframe.
		/// </summary>
		public System.Double LatitudeVerticalInterval;

		/// <summary>
		/// Horizontal (longitude) separation between frame corners within a single subframe.
		/// </summary>
		public System.Double LongitudeHorizontalInterval;

		/// <summary>
		/// Number of available frames in North-South direction.
		/// </summary>
		public System.Int32 NumberOfFramesNS;

		/// <summary>
		/// Number of available frames in East-West direction.
		/// </summary>
		public System.Int32 NumberOfFramesEW;

		/// <summary>
		/// Overall product scale or resolution.
		/// </summary>
		public System.Byte[] ScaleOrResolution = new Byte[12];

		/// <summary>
		/// Index of the first available frame in M array
		/// </summary>
		public System.Int32 FrameStartIndex;

		/// <summary>
		/// Index of the last available frame in M array
		/// </summary>
		public System.Int32 FrameStopIndex;

		/// <summary>
		/// Selected map from CADRG image
		/// </summary>
		public TGIS_FileCADRG_Map MapCADRG;
	}
}
