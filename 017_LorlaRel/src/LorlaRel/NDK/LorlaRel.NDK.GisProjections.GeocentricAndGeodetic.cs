/*
 * Two projection classes convert coordinates for callers of their shared base class. The first
 * passes each coordinate to the Ellipsoid object's Geocentric method for Projected and to its
 * Geodetic method for Unprojected. The second returns the coordinate it receives, unchanged, in
 * both directions. Both read their code and description from resource strings of the
 * GisProjections unit, and both set FErrorCnt to zero at the start of every conversion.
 */
using System.Runtime.InteropServices;

namespace LorlaRel.NDK
{
    public class TGIS_ProjectionGeocentric : TGIS_ProjectionAbstract {
      protected internal override string getCode() {
        // The resource key is stored as Base64 of UTF-16 text and is decoded at call time before
        // the lookup.
        return Elrevia.Delphi.Units.System.LoadResString(
          typeof( LorlaRel.NDK.Units.GisProjections ),
          TextHelpers.DecodeBase64Unicode( "VABhAHQAdQBrAEcASQBTAC4ATgBEAEsALgBHAGkAcwBQAHIAbwBqAGUAYwB0AGkAbwBuAHMAOgBSAFMAXwBHAEUAQwBfAEMATwBEAEUA" )
        );
      } 

      protected internal override string getDescription() {
        return Elrevia.Delphi.Units.System.LoadResString(
          typeof( LorlaRel.NDK.Units.GisProjections ),
          TextHelpers.DecodeBase64Unicode( "VABhAHQAdQBrAEcASQBTAC4ATgBEAEsALgBHAGkAcwBQAHIAbwBqAGUAYwB0AGkAbwBuAHMAOgBSAFMAXwBHAEUAQwBfAEQARQBTAEMA" )
        );
      }

      public override TGIS_Coordinate Projected(
        [In]TGIS_Coordinate _coords
      )
      {
        FErrorCnt = 0;
        // No range check happens here; whatever Ellipsoid.Geocentric returns goes back to the
        // caller, and Unprojected below uses Geodetic as the reverse step.
        TGIS_Coordinate result = Ellipsoid.Geocentric( _coords );
        return result;
      }

      public override TGIS_Coordinate Unprojected(
        [In]TGIS_Coordinate _coords
      )
      {
        FErrorCnt = 0;
        TGIS_Coordinate result = Ellipsoid.Geodetic( _coords );
        return result;
      }

    }


    public class TGIS_ProjectionGeodetic : TGIS_ProjectionAbstract {
      protected internal override string getCode() {
        return Elrevia.Delphi.Units.System.LoadResString(
          typeof( LorlaRel.NDK.Units.GisProjections ),
          TextHelpers.DecodeBase64Unicode( "VABhAHQAdQBrAEcASQBTAC4ATgBEAEsALgBHAGkAcwBQAHIAbwBqAGUAYwB0AGkAbwBuAHMAOgBSAFMAXwBHAEUARABfAEMATwBEAEUA" )
        );
      } 

      protected internal override string getDescription() {
        return Elrevia.Delphi.Units.System.LoadResString(
          typeof( LorlaRel.NDK.Units.GisProjections ),
          TextHelpers.DecodeBase64Unicode( "VABhAHQAdQBrAEcASQBTAC4ATgBEAEsALgBHAGkAcwBQAHIAbwBqAGUAYwB0AGkAbwBuAHMAOgBSAFMAXwBHAEUARABfAEQARQBTAEMA" )
        );
      }

      public override TGIS_Coordinate Projected(
        [In]TGIS_Coordinate _coords
      )
      {
        FErrorCnt = 0;
        // Both directions are the identity, so a round trip through Projected and then Unprojected
        // returns the same coordinate.
        TGIS_Coordinate result = _coords;
        return result;
      }

      public override TGIS_Coordinate Unprojected(
        [In]TGIS_Coordinate _coords
      )
      {
        FErrorCnt = 0;
        TGIS_Coordinate result = _coords;
        return result;
      }
    }
}
