using System ;

using LorlaRel.NDK.Units ;


namespace LorlaRel.NDK
{

    /// <summary>
	/// <para>
	/// Datum description.
	/// </para>
	/// </summary>
	[Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisDatums")]
    public class TGIS_Datum
    {
        internal TGIS_DatumType datumType;
        internal string code;
        internal string description;
        internal string wkt;
        internal string ellipsoidCode;
        internal TGIS_Coordinate delta;
        internal TGIS_Coordinate sigma;
        internal TGIS_Coordinate rotation;
        internal TGIS_Extent validity;
        internal double scale;

        static TGIS_Datum() {
            // Runs the GisDatums static constructor before any datum is used, so EllipsoidList and
            // its slot indexes are set up by the time a conversion reads them.
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisDatums).TypeHandle);
        }
        #region internal



        //==============================================================================
        // packed hidden implementation
        //==============================================================================
        /// <summary>
        /// Get Ellipsoid by code.
        /// </summary>
        /// <returns></returns>
        protected internal TGIS_Ellipsoid getEllipsoid()
        {
            TGIS_Ellipsoid result;
            // Looked up by code on every read of the Ellipsoid property; one conversion can read
            // it several times.
            result = GisDatums.EllipsoidList.FindEx(EllipsoidCode);
            // An unknown EllipsoidCode throws, so callers never receive a null ellipsoid.
            if (result == null)
                throw new EGIS_Exception(GisResource.GIS_RS_ERR_ELLIPSOID_NOEXIST, EllipsoidCode, 0);
            return result;
        }

        /// <summary>
        /// Get WGS84 Ellipsoid.
        /// </summary>
        /// <returns></returns>
        protected internal TGIS_Ellipsoid getEllipsoidWGS84()
        {
            TGIS_Ellipsoid result;
            // Taken by a fixed slot rather than by code; the slot must be filled once GisDatums is
            // initialised.
            result = GisDatums.EllipsoidList[GisDatums.EllipsoidListSlot];
            return result;
        }

        /// <summary>
        /// Get WGS72 Ellipsoid.
        /// </summary>
        /// <returns></returns>
        protected internal TGIS_Ellipsoid getEllipsoidWGS72()
        {
            TGIS_Ellipsoid result;
            result = GisDatums.EllipsoidList[GisDatums.EllipsoidListIndex];
            return result;
        }

        /// <summary>
        /// Bounds are inclusive; X is tested against the X range and Y against the Y range, Z is
        /// not tested. A NaN coordinate fails every comparison and so throws. The same extent is
        /// tested against the input in both directions.
        /// </summary>
        internal void CheckValidity( [System.Runtime.InteropServices.In] TGIS_Coordinate _coords ) {
            if ( _coords.X >= Validity.XMin ) {
                if ( _coords.X <= Validity.XMax ) {
                    if ( _coords.Y >= Validity.YMin ) {
                        if ( _coords.Y <= Validity.YMax ) {
                            return;
                        }
                    }
                }
            }
            throw new EGIS_Exception( GisResource.GIS_RS_ERR_COORDINATES_INVALID, "", 0 );
        }

        /// <summary>
        /// Convert coordinates from WGS84 to Geocentric.
        /// </summary>
        /// <param name="_coords">coordinates to be converted</param>
        /// <returns>converted coordinates</returns>
        public TGIS_Coordinate GeocentricFromWGS84( [System.Runtime.InteropServices.In] TGIS_Coordinate _coords ) {
            TGIS_Coordinate ret = default( TGIS_Coordinate );
            // A DatumType not listed below leaves ret at its default, so the result is an all-zero
            // coordinate rather than an error. The same holds in the other conversions.
            switch ( DatumType )
            {
                case TGIS_DatumType.gisDatumTypeWGS84:
                    ret = _coords;
                    break;

                case TGIS_DatumType.gisDatumTypeWGS72:
                    // WGS72 has no geocentric parameters: the point becomes geodetic on the
                    // EllipsoidListSlot entry (the one EllipsoidWGS84 returns), is shifted by the
                    // WGS72 formula, then becomes geocentric on the EllipsoidListIndex entry. The
                    // three steps must stay in this order.
                    ret = LorlaRel.NDK.Units.GisDatums.EllipsoidList[LorlaRel.NDK.Units.GisDatums.EllipsoidListSlot].Geodetic(_coords);
                    ret = GeodeticFromWGS84(ret);
                    ret = LorlaRel.NDK.Units.GisDatums.EllipsoidList[LorlaRel.NDK.Units.GisDatums.EllipsoidListIndex].Geocentric(ret);
                    break;

                // Three-parameter shift: WGS84 minus Delta. Example: Delta (100, -50, 20) and
                // input (1000, 2000, 3000) give (900, 2050, 2980); GeocentricToWGS84 adds Delta
                // back exactly.
                case TGIS_DatumType.gisDatumTypeDATUM3:
                    double tmpVar = _coords.X ;
                    TGIS_Coordinate tmpVar1 = Delta;
                    ret.X = tmpVar - tmpVar1.X;
                    double tmpVar2 = _coords.Y ;
                    TGIS_Coordinate tmpVar3 = Delta;
                    ret.Y = tmpVar2 - tmpVar3.Y;
                    double tmpVar4 = _coords.Z ;
                    TGIS_Coordinate tmpVar5 = Delta;
                    ret.Z = tmpVar4- tmpVar5.Z;
                    break;

                // Linearised seven-parameter shift, the sign-reversed form of the one in
                // GeocentricToWGS84. Negating the terms undoes the forward shift only to first
                // order; a round trip leaves terms of the order of Rotation or Scale times the
                // shift.
                case TGIS_DatumType.gisDatumTypeDATUM7:
                    double tmpVar6 = _coords.X ;
                    TGIS_Coordinate tmpVar10 = Delta;
                    double tmpVar11 = tmpVar6 - tmpVar10.X;
                    TGIS_Coordinate tmpVar7 = Rotation;
                    double tmpVar8 = tmpVar11 - tmpVar7.Z * _coords.Y;
                    TGIS_Coordinate tmpVar9 = Rotation;
                    // Rotation terms are small-angle products added straight to coordinate units,
                    // so Rotation must be in radians. Scale is applied as an increment (X + Scale
                    // * X), so 0 means no scale change, not 1.
                    ret.X = tmpVar8 + tmpVar9.Y * _coords.Z - Scale * _coords.X;
                    double tmpVar12 = _coords.Y ;
                    TGIS_Coordinate tmpVar16 = Delta;
                    double tmpVar17 = tmpVar12 - tmpVar16.Y;
                    TGIS_Coordinate tmpVar13 = Rotation;
                    double tmpVar14 = tmpVar17 + tmpVar13.Z * _coords.X;
                    TGIS_Coordinate tmpVar15 = Rotation;
                    ret.Y = tmpVar14 - tmpVar15.X * _coords.Z - Scale * _coords.Y;
                    double tmpVar18 = _coords.Z ;
                    TGIS_Coordinate tmpVar21 = Delta;
                    double tmpVar22 = tmpVar18 - tmpVar21.Z;
                    TGIS_Coordinate tmpVar19 = Rotation;
                    double tmpVar20 = tmpVar22 - tmpVar19.Y * _coords.X;
                    TGIS_Coordinate tmpVar23 = Rotation;
                    ret.Z = tmpVar20 + tmpVar23.X * _coords.Y - Scale * _coords.Z;
                    break;
            }
            return ret;
        }

        /// <summary>
        /// Convert coordinates to WGS84.
        /// </summary>
        /// <param name="_coords">coordinates to be converted</param>
        /// <returns>converted coordinates</returns>
        public TGIS_Coordinate GeocentricToWGS84( [System.Runtime.InteropServices.In] TGIS_Coordinate _coords ) {
            TGIS_Coordinate ret = default( TGIS_Coordinate );
            switch ( DatumType )
            {
                case TGIS_DatumType.gisDatumTypeWGS84:
                    ret = _coords;
                    break;

                case TGIS_DatumType.gisDatumTypeWGS72:
                    // Reverse of the WGS72 route in GeocentricFromWGS84: the two list entries swap
                    // places, so each step reads the ellipsoid the coordinates are currently on.
                    ret = LorlaRel.NDK.Units.GisDatums.EllipsoidList[LorlaRel.NDK.Units.GisDatums.EllipsoidListIndex].Geodetic(_coords);
                    ret = GeodeticToWGS84(ret);
                    ret = LorlaRel.NDK.Units.GisDatums.EllipsoidList[LorlaRel.NDK.Units.GisDatums.EllipsoidListSlot].Geocentric(ret);
                    break;

                case TGIS_DatumType.gisDatumTypeDATUM3:
                    double tmpVar = _coords.X ;
                    TGIS_Coordinate tmpVar1 = Delta;
                    ret.X = tmpVar + tmpVar1.X;
                    double tmpVar2 = _coords.Y ;
                    TGIS_Coordinate tmpVar3 = Delta;
                    ret.Y = tmpVar2 + tmpVar3.Y;
                    double tmpVar4 = _coords.Z ;
                    TGIS_Coordinate tmpVar5 = Delta;
                    ret.Z = tmpVar4 + tmpVar5.Z;
                    break;

                case TGIS_DatumType.gisDatumTypeDATUM7:
                    double tmpVar6 = _coords.X ;
                    TGIS_Coordinate tmpVar10 = Delta;
                    double tmpVar11 = tmpVar6 + tmpVar10.X;
                    TGIS_Coordinate tmpVar7 = Rotation;
                    double tmpVar8 = tmpVar11 + tmpVar7.Z * _coords.Y;
                    TGIS_Coordinate tmpVar9 = Rotation;
                    ret.X = tmpVar8 - tmpVar9.Y * _coords.Z + Scale * _coords.X;
                    double tmpVar12 = _coords.Y ;
                    TGIS_Coordinate tmpVar16 = Delta;
                    double tmpVar17 = tmpVar12 + tmpVar16.Y;
                    TGIS_Coordinate tmpVar13 = Rotation;
                    double tmpVar14 = tmpVar17 - tmpVar13.Z * _coords.X;
                    TGIS_Coordinate tmpVar15 = Rotation;
                    ret.Y = tmpVar14 + tmpVar15.X * _coords.Z + Scale * _coords.Y;
                    double tmpVar18 = _coords.Z ;
                    TGIS_Coordinate tmpVar21 = Delta;
                    double tmpVar22 = tmpVar18 + tmpVar21.Z;
                    TGIS_Coordinate tmpVar19 = Rotation;
                    double tmpVar20 = tmpVar22 + tmpVar19.Y * _coords.X;
                    TGIS_Coordinate tmpVar23 = Rotation;
                    ret.Z = tmpVar20 - tmpVar23.X * _coords.Y + Scale * _coords.Z;
                    break;
            }
            return ret;
        }

        /// <summary>
        /// Convert coordinates from WGS84 to Geodetic.
        /// </summary>
        /// <param name="_coords">coordinates to be converted</param>
        /// <returns>converted coordinates</returns>
        public TGIS_Coordinate GeodeticFromWGS84( [System.Runtime.InteropServices.In] TGIS_Coordinate _coords ) {
            TGIS_Coordinate ret = default( TGIS_Coordinate );
            TGIS_Ellipsoid oSrc, oDst;
            double dF, dS;
            TGIS_Coordinate delta = default( TGIS_Coordinate );
            double deltaZ ;
            TGIS_Coordinate tmpVar_ ;
            TGIS_Coordinate tmpVar_1 ;
            TGIS_Coordinate tmpVar_2 ;

            // Only WGS72 and the parameter datums are tested against Validity; WGS84 input passes
            // through unchecked.
            switch ( DatumType )
            {
                case TGIS_DatumType.gisDatumTypeWGS84:
                    ret = _coords;
                    break;

                case TGIS_DatumType.gisDatumTypeWGS72:
                    CheckValidity(_coords);
                    oSrc = EllipsoidWGS72;
                    oDst = EllipsoidWGS84;
                    deltaZ = oSrc.SemiMajor - oDst.SemiMajor;
                    dF = oSrc.Flattering - oDst.Flattering;
                    dS = Elrevia.Delphi.Units.System.Sin(_coords.Y);
                    // Angles are in radians: Y is latitude, X longitude, Z height. GeodeticToWGS84
                    // uses the same terms with opposite signs, so the two must be changed
                    // together.
                    delta.Y = ( -4.5 * Elrevia.Delphi.Units.System.Cos( _coords.Y ) / ( oDst.SemiMajor * 4.84813681109536e-06 )
                              + dF * Elrevia.Delphi.Units.System.Sin( 2 * _coords.Y ) / 4.84813681109536e-06 ) / 206264.8062471 ;
                    // The longitude shift is a constant, independent of position.
                    delta.X = -2.685867793346782e-06;
                    // The height shift depends on latitude through its sine and on the semi-major
                    // difference deltaZ.
                    delta.Z = -4.5 * dS + delta.X * dF * dS * dS - deltaZ - 1.4;
                    ret.Y = _coords.Y + delta.Y;
                    ret.X = _coords.X + delta.X;
                    ret.Z = _coords.Z + delta.Z;
                    break;

                case TGIS_DatumType.gisDatumTypeDATUM3:
                case TGIS_DatumType.gisDatumTypeDATUM7:
                    CheckValidity(_coords);
                    // Beyond this latitude limit (radians, either hemisphere) the Molodensky
                    // division by the cosine of latitude grows without bound, so the point goes
                    // through geocentric coordinates and the full shift instead. The limit is
                    // tested only after CheckValidity has passed.
                    if ( (_coords.Y < -1.5664330036649108) ||
                         (_coords.Y >  1.5664330036649108)  ) {
                        delta = EllipsoidWGS84.Geocentric(_coords);
                        delta = GeocentricFromWGS84(delta);
                        ret = Ellipsoid.Geodetic(delta);
                    } else {
                        // Molodensky takes the shift from its source to its destination ellipsoid,
                        // so going from WGS84 the datum's Delta is negated and WGS84 is passed as
                        // the source. Only Delta is used on this route; Rotation and Scale of a
                        // seven-parameter datum apply only on the polar route.
                        tmpVar_ = Delta;
                        delta.X = -tmpVar_.X;
                        tmpVar_1 = Delta;
                        delta.Y = -tmpVar_1.Y;
                        tmpVar_2 = Delta;
                        delta.Z = -tmpVar_2.Z;
                        ret = Molodensky( _coords, EllipsoidWGS84, Ellipsoid, delta );
                    }
                    break;
            }
            return ret;
        }

        /// <summary>
        /// Convert coordinates to WGS84.
        /// </summary>
        /// <param name="_coords">coordinates to be converted</param>
        /// <returns>converted coordinates</returns>
        public TGIS_Coordinate GeodeticToWGS84( [System.Runtime.InteropServices.In] TGIS_Coordinate _coords ) {
            TGIS_Coordinate ret = default( TGIS_Coordinate );
            TGIS_Ellipsoid oSrc, oDst;
            double dF, dS;
            TGIS_Coordinate delta = default( TGIS_Coordinate );
            double deltaZ ;
            TGIS_Coordinate tmpVar_ ;
            TGIS_Coordinate tmpVar_1 ;
            TGIS_Coordinate tmpVar_2 ;

            switch ( DatumType )
            {
                case TGIS_DatumType.gisDatumTypeWGS84:
                    ret = _coords;
                    break;

                case TGIS_DatumType.gisDatumTypeWGS72:
                    CheckValidity(_coords);
                    oSrc = EllipsoidWGS72;
                    oDst = EllipsoidWGS84;
                    // Here the differences are WGS84 minus WGS72, the reverse of
                    // GeodeticFromWGS84.
                    deltaZ = oDst.SemiMajor - oSrc.SemiMajor;
                    dF = oDst.Flattering - oSrc.Flattering;
                    dS = Elrevia.Delphi.Units.System.Sin(_coords.Y);
                    delta.Y = ( 4.5 * Elrevia.Delphi.Units.System.Cos( _coords.Y ) / ( oSrc.SemiMajor * 4.84813681109536e-06 )
                              + dF * Elrevia.Delphi.Units.System.Sin( 2 * _coords.Y ) / 4.84813681109536e-06 ) / 206264.8062471 ;
                    delta.X = 2.685867793346782e-06;
                    delta.Z = 4.5 * dS + delta.X * dF * dS * dS - deltaZ + 1.4;
                    ret.Y = _coords.Y + delta.Y;
                    ret.X = _coords.X + delta.X;
                    ret.Z = _coords.Z + delta.Z;
                    break;

                case TGIS_DatumType.gisDatumTypeDATUM3:
                case TGIS_DatumType.gisDatumTypeDATUM7:
                    CheckValidity(_coords);
                    // Same polar limit as in GeodeticFromWGS84; keep the two equal so both
                    // directions take the same route for a given latitude.
                    if ( (_coords.Y < -1.5664330036649108) ||
                         (_coords.Y >  1.5664330036649108) )
                    {
                        delta = Ellipsoid.Geocentric(_coords);
                        delta = GeocentricToWGS84(delta);
                        ret = EllipsoidWGS84.Geodetic(delta);
                    } else {
                        // Toward WGS84 Delta is passed unchanged, with the datum's ellipsoid as
                        // the source.
                        tmpVar_ = Delta;
                        delta.X = tmpVar_.X;
                        tmpVar_1 = Delta;
                        delta.Y = tmpVar_1.Y;
                        tmpVar_2 = Delta;
                        delta.Z = tmpVar_2.Z;
                        ret = Molodensky( _coords, Ellipsoid, EllipsoidWGS84, delta );
                    }
                    break;
            }
            return ret;

        }

        /// <summary>
        /// Convert coordinates from one Ellipsoid to another using Molodensky approaching formula.
        /// </summary>
        /// <param name="_coords">coordinates to be converted</param>
        /// <param name="_source">source Ellipsoid</param>
        /// <param name="_dest">destination Ellipsoid</param>
        /// <param name="_delta">delta constant for geocentric XYZ from WGS84</param>
        /// <returns>converted coordinates</returns>
        public TGIS_Coordinate Molodensky( [System.Runtime.InteropServices.In] TGIS_Coordinate _coords, [System.Runtime.InteropServices.In] TGIS_Ellipsoid _source,
                                           [System.Runtime.InteropServices.In] TGIS_Ellipsoid _dest, [System.Runtime.InteropServices.In] TGIS_Coordinate _delta 
                                         ) {
            double   dS, dC, dE, dF ;
            TGIS_Coordinate ret = default( TGIS_Coordinate );
            TGIS_Coordinate delta = default( TGIS_Coordinate );
            double dA;
            double lg ;
            double lt ;
            // Variables used for separation approach
            double dDatumA ;
            double dDatumF ;
            // Variables to simplify position calculation
            double dN ;
            double dM ;
            double dSC ;
            double dSS ;
            double dSon ;
            double dT ;


            // Ensure the longitude is in the range from -180.0 to 180.0 degrees
            if ( (_coords.X > 3.141592653589793) ) {
                // Only one turn is removed, and only above π. lg is used only through Sin and Cos;
                // ret.X is still built from the unwrapped _coords.X.
                lg = _coords.X ;
                lg = lg - 6.283185307179586;
            } else {
                lg = _coords.X ;
            }

            // Calculate dimensional increase between ellipsoids
            dDatumA = _dest.SemiMajor - _source.SemiMajor;
            // The destination flattening is derived from its semi-axes as (a - b) / a while the
            // source uses its stored Flattering, so the destination SemiMinor must agree with its
            // flattening.
            dDatumF = ( _dest.SemiMajor - _dest.SemiMinor ) / _dest.SemiMajor - _source.Flattering ;

            // Calculate intermediate values
            dE =  2 * _source.Flattering -
                  _source.Flattering * _source.Flattering;

            // dE is the first eccentricity squared, 2f - f²; dA is the second, e² / (1 - e²).
            // Example: f = 0.01 gives e² = 0.0199 and dA ≈ 0.0203.
            dA = dE / ( 1 - dE );

            // Calculate numerator terms
            dS = Elrevia.Delphi.Units.System.Sin(_coords.Y);
            dC = Elrevia.Delphi.Units.System.Cos(_coords.Y) ;
            lt = Elrevia.Delphi.Units.System.Sin(lg);
            double lT = Elrevia.Delphi.Units.System.Cos(lg);

            dSon = dS * dS;
            dSC = 1 - dE * dSon;
            dSS = Elrevia.Delphi.Units.System.Sqrt( dSC );

            // dN is (1 - e² sin² of latitude) to the power 3/2, the denominator of the meridian
            // radius dM.
            dN = dSS * dSC;

            // Calculate denominator terms
            dM = _source.SemiMajor * ( 1 - dE ) / dN;
            // dF is the prime vertical radius. dN and dE are overwritten below with unrelated
            // terms, so dM and dF must be computed before that.
            dF = _source.SemiMajor / dSS;

            // Calculate shift in Latitude
            dN = dC * _delta.Z - dS * lT *_delta.X - dS * lt * _delta.Y;
            dE = ( dE * dS * dC / dSS ) * dDatumA;
            dT = dS * dC 
               * ( 2 * dF + dA * dM * dSon )
               * ( 1 - _source.Flattering )
               * dDatumF ;
            // Dividing the distance shift by (meridian radius + height) turns it into a latitude
            // change in radians.
            delta.Y = ( dN + dE + dT ) / ( dM + _coords.Z ) ;

            // Only the X and Y parts of the shift move longitude; the Z part lies along the polar
            // axis.
            dN =  (-lt * _delta.X + lT * _delta.Y) ;
            // Divides by (prime vertical radius + height) times the cosine of latitude, which is
            // zero at the poles. GeodeticFromWGS84 and GeodeticToWGS84 send latitudes beyond their
            // polar limit through the geocentric route so this line is not reached there.
            dN /= (dF + _coords.Z) * dC ;
            delta.X = dN;

            // Calculate shift in height
            dN = dC * lT * _delta.X + dC * lt * _delta.Y + dS * _delta.Z ;
            dE = -( dSS * dDatumA )
               + _source.SemiMajor * ( 1 - _source.Flattering ) / dSS * dSon * dDatumF ;
            delta.Z = dN + dE ;

            // Set final coordinates
            ret.Y = _coords.Y + delta.Y;
            ret.X = _coords.X + delta.X;
            ret.Z = _coords.Z + delta.Z;

            // Ensure longitude is in the range -180.0 to 180.0 degrees
            if ( ret.X > 3.141592653589793 ) {
                ret.X = ret.X - 6.283185307179586;
            }

            if ( ret.X < -3.141592653589793 ) {
                ret.X = ret.X + 6.283185307179586;
            }

            return ret;
        }
        #endregion

        //==============================================================================
        // TGIS_Datum
        //==============================================================================
        #region Properties
        /// <summary>
        /// Datum code.
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        public string Code {
            get {
                string result = code;
                return result; }
        }

        /// <summary>
        /// Datum type.
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        public TGIS_DatumType DatumType {
            get {
                TGIS_DatumType result = datumType;
                return result; }
        }

        /// <summary>
        /// Datum text description.
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        public string Description {
            get {
                string result = description;
                return result; }
        }

        /// <summary>
        /// See Datum.
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        public string WKT {
            get {
                string result = wkt;
                return result; }
        }

        /// <summary>
        /// Ellipsoid code associated with the datum.
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        public string EllipsoidCode {
            get {
                string result = ellipsoidCode;
                return result; }
        }

        /// <summary>
        /// Internal parameters for Datum3/Datum7 transformation.
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        public TGIS_Coordinate Delta {
            // TGIS_Coordinate is a value type (the conversions assign fields of a default one), so
            // this returns a copy; changing it does not change the datum.
            get {
                TGIS_Coordinate result = delta;
                return result; }
        }

        /// <summary>
        /// Internal parameters for Datum3/Datum7 transformation.
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        public TGIS_Coordinate Sigma {
            get {
                TGIS_Coordinate result = sigma;
                return result; }
        }

        /// <summary>
        /// Internal parameters for Datum3/Datum7 transformation.
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        public TGIS_Coordinate Rotation {
            get {
                TGIS_Coordinate result = rotation;
                return result; }
        }

        /// <summary>
        /// Datum validity extent.
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        public TGIS_Extent Validity {
            get {
                TGIS_Extent result = validity;
                return result; }
        }

        /// <summary>
        /// Internal parameters for Datum3/Datum7 transformation.
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        public double Scale {
            get {
                double result = scale;
                return result; }
        }

        /// <summary>
        /// Datum ellipsoid.
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        public TGIS_Ellipsoid Ellipsoid {
            // Throws EGIS_Exception when EllipsoidCode is not in the ellipsoid list.
            get   { return getEllipsoid(); }
        }

        /// <summary>
        /// WGS84 ellipsoid.
        ///  </summary>
        [System.ComponentModel.Browsable(false)]
        public TGIS_Ellipsoid EllipsoidWGS84 {
            get   { return getEllipsoidWGS84(); }
        }

        /// <summary>
        /// WGS72 ellipsoid.
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        public TGIS_Ellipsoid EllipsoidWGS72 {
            get   { return getEllipsoidWGS72(); }
        }

        #endregion

        #region Standard Functions

        /// <summary>
        ///  Standard Free procedure. Destroy object and free memory.
        /// </summary>
        public void Free() {
            Elrevia.Delphi.TObjectHelper.Free( this );
        }

        /// <summary>
        /// Get class reference of the instance.
        /// </summary>
        /// <returns>
        /// Class reference.
        /// </returns>
        [return: Elrevia.Delphi.TAliasTypeAttribute(typeof(Elrevia.Delphi.ClassRef))]
        public Elrevia.Delphi.ClassRef ClassType() {
            return Elrevia.Delphi.TObjectHelper.ClassType( this );
        }

        /// <summary>
        /// Return the name of Self class as a string.
        /// </summary>
        /// <param name="Self">
        /// instance to be tested.
        /// </param>
        /// <returns>
        /// Class name.
        /// </returns>
        [Elrevia.Delphi.TMethod(4u)]
        public static string ClassName(DatumMetaclass Self) {
            return Elrevia.Delphi.TObjectHelper.ClassName( Self );
        }

        /// <summary>
        /// Checks if the Self class has the name Name. If it has not, it checks if it
        /// inherits from the Name class, and so forth up the inheritance tree.
        /// </summary>
        /// <param name="Self">
        /// instance to be tested.
        /// </param>
        /// <param name="Name">
        /// name to check against Self.
        /// </param>
        /// <returns>
        /// true if match
        /// </returns>
        [Elrevia.Delphi.TMethod(4u)]
        public static bool ClassNameIs(DatumMetaclass Self, [System.Runtime.InteropServices.In] string Name) {
            return Elrevia.Delphi.TObjectHelper.ClassNameIs( Self, Name );
        }

        /// <summary>
        /// Return the name of Self's parent class as a string.
        /// </summary>
        /// <param name="Self">
        /// instance to be tested.
        /// </param>
        /// <returns>
        /// Parent class name.
        /// </returns>
        [Elrevia.Delphi.TMethod(4u)]
        [return: Elrevia.Delphi.TAliasTypeAttribute(typeof(Elrevia.Delphi.ClassRef))]
        public static Elrevia.Delphi.ClassRef ClassParent(DatumMetaclass Self) {
            return Elrevia.Delphi.TObjectHelper.ClassParent( Self );
        }

        /// <summary>
        /// Provides the type of Self.
        /// </summary>
        /// <param name="Self">
        /// instance to be tested.
        /// </param>
        /// <returns>
        /// Class information.
        /// </returns>
        [Elrevia.Delphi.TMethod(4u)]
        public static System.Type ClassInfo(DatumMetaclass Self) {
            return Elrevia.Delphi.TObjectHelper.ClassInfo( Self );
        }

        /// <summary>
        /// Check if Self has inherited from class AClass.
        /// </summary>
        /// <param name="Self">
        /// instance to be tested.
        /// </param>
        /// <param name="AClass">
        /// class to check Self against.
        /// </param>
        /// <returns>
        /// true if match
        /// </returns>
        [Elrevia.Delphi.TMethod(4u)]
        public static bool InheritsFrom(DatumMetaclass Self, Elrevia.Delphi.ClassRef AClass) {
            return Elrevia.Delphi.TObjectHelper.InheritsFrom( Self, AClass );
        }

        /// <summary>
        /// Return a pointer to the method with the name AName.
        /// </summary>
        /// <param name="Self">
        /// instance to be tested.
        /// </param>
        /// <param name="AName">
        /// method name.
        /// </param>
        /// <returns>
        /// Pointer to the method,
        /// nil(null) if there is no method that matches the method name AName
        /// </returns>
        [Elrevia.Delphi.TMethod(4u)]
        public static System.Reflection.MemberInfo MethodAddress(DatumMetaclass Self, [System.Runtime.InteropServices.In] string AName) {
            return Elrevia.Delphi.TObjectHelper.MethodAddress( Self, AName );
        }

        /// <summary>
        /// Return the full module name and the class name in a string for the Self method
        /// denominated by ACode.
        /// </summary>
        /// <param name="Self">
        /// instance to be tested.
        /// </param>
        /// <param name="ACode">
        /// method's reference
        /// </param>
        /// <returns>
        /// A string	with the	method's name, prefixed with the fully	qualified	unit name and
        /// class name.
        /// </returns>
        [Elrevia.Delphi.TMethod(4u)]
        public static string MethodName(DatumMetaclass Self, System.Reflection.MemberInfo ACode) {
            return Elrevia.Delphi.TObjectHelper.MethodName( Self, ACode );
        }

        /// <summary>
        /// Return the address of the field AName.
        /// </summary>
        /// <param name="AName">
        /// field name.
        /// </param>
        /// <returns>
        /// Field pointer.
        /// </returns>
        public object FieldAddress([System.Runtime.InteropServices.In] string AName) {
            return Elrevia.Delphi.TObjectHelper.FieldAddress( this, AName );
        }

        /// <summary>
        /// The Dispatch method checks whether Self or its parents have a message handler for the message ID defined in
        /// the message type
        /// field (Message.Msg) in Message. If a message handler is found, Dispatch calls that handler. If no handler
        /// is found, Dispatch calls the DefaultHandler and returns.
        /// </summary>
        /// <param name="Message">
        /// message ID.
        /// </param>
        public void Dispatch(ref object Message) {
            Elrevia.Delphi.TObjectHelper.Dispatch( this, ref Message );
        }
        #endregion

        #region TGIS_DatumVMT

        /// <summary>
        /// See Delphi documentation.
        /// </summary>
        [System.Runtime.InteropServices.ComVisible(false)]
        [System.CLSCompliant(false)]
        public class DatumMetaclass : Elrevia.Delphi.ClassRef    {

            static public DatumMetaclass Instance = new DatumMetaclass();

            public DatumMetaclass() {
                FInstanceTypeHandle = typeof(TGIS_Datum).TypeHandle;
            }

            static DatumMetaclass() {
                // Forces the TGIS_Datum static constructor, and through it GisDatums, before the
                // metaclass can create instances.
                System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TGIS_Datum).TypeHandle);
            }

            public virtual object CreateInstance()
            {
                // The new datum has every field at its default: null strings, zero shifts, zero
                // Scale and the default DatumType.
                object result = new TGIS_Datum();
                return result;
            }
        }

        #endregion

    }//TGIS_Datum
}
