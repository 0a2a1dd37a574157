/*
 * Implements a two-point form of the Hotine projection: instead of taking an azimuth and a centre,
 * it derives the origin longitude and the azimuth from two points given as longitude and latitude
 * in radians. The constructor and SetUp store plain parameters in inherited fields and then call
 * datumChanged. datumChanged recomputes the derived constants (ParamA, ParamB, ParamD, ParamK, the
 * sines and cosines, CenterOffset) and throws on unusable point or origin latitudes, so it must
 * run again after any field it reads changes. A nested class-info type names the class, links it
 * to its parent's info and builds default instances.
 */
namespace LorlaRel.NDK
{
    using System;
    using LorlaRel.NDK.Units;
    using static LorlaRel.NDK.Units.GisDatums;
    [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisProjections")]
    public class TGIS_ProjectionHotine2: LorlaRel.NDK.TGIS_ProjectionHotine
    {
        public TGIS_ProjectionHotine2 (
        )
        {
            // The ellipsoid is taken from the datum so the two start out consistent.
            FDatum = DatumList.DatumWGS84;
            FEllipsoid = FDatum.Ellipsoid;
            this.FScaleFactor = 1.0d;
            this.FFalseShift.X = 0.0d;
            this.FFalseShift.Y = 0.0d;
            this.FOrigin.X = 0.0d;
            // These defaults pass every check in datumChanged: the point latitudes -1 and 1
            // differ, |Point1.Y| = 1 is neither 0 nor π/2, and the origin latitude π/4 is not a
            // pole.
            this.FOrigin.Y = System.Math.PI / 4.0d;
            this.FStandardParallel.X = 0.0d;
            this.FStandardParallel.Y = 0.0d;
            this.FZone = 0;
            this.FCenter.X = 0.0d;
            this.FCenter.Y = 0.0d;
            // The zero azimuth is only a placeholder, because datumChanged overwrites FAzimuth
            // from the two points.
            this.FAzimuth = 0.0d;
            this.FPoint1.X = -1.0d;
            this.FPoint1.Y = -1.0d;
            this.FPoint2.X = 1.0d;
            this.FPoint2.Y = 1.0d;
            // Derives the constants from the defaults above, so a new instance is usable without
            // calling SetUp.
            this.datumChanged();
        }
        
        static TGIS_ProjectionHotine2 (
        )
        {
            // Forces the GisProjections class constructor to run before this type is used, so its
            // static state is ready when getCode and getDescription look up resources through it.
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisProjections).TypeHandle);
        }
        
        protected internal override string getCode (
        )
        {
            string
                Result;
            // The resource key is stored Base64-encoded and decoded at run time before bah
            // resolves it against GisProjections; getDescription follows the same pattern with its
            // own key.
            Result = Elrevia.Delphi.Units.System.bah(typeof(LorlaRel.NDK.Units.GisProjections), TextHelpers.DecodeBase64Unicode("VABhAHQAdQBrAEcASQBTAC4ATgBEAEsALgBHAGkAcwBQAHIAbwBqAGUAYwB0AGkAbwBuAHMAOgBSAFMAXwBIAFQAMgBfAEMATwBEAEUA"));
            return Result;
        }
        
        protected internal override string getDescription (
        )
        {
            string
                Result;
            Result = Elrevia.Delphi.Units.System.bah(typeof(LorlaRel.NDK.Units.GisProjections), TextHelpers.DecodeBase64Unicode("VABhAHQAdQBrAEcASQBTAC4ATgBEAEsALgBHAGkAcwBQAHIAbwBqAGUAYwB0AGkAbwBuAHMAOgBSAFMAXwBIAFQAMgBfAEQARQBTAEMA"));
            return Result;
        }
        
        protected internal override LorlaRel.NDK.TGIS_ProjectionParameterSet getParametersSet (
        )
        {
            LorlaRel.NDK.TGIS_ProjectionParameterSet
                Result;
            // Azimuth and centre are left out because datumChanged computes the azimuth and origin
            // longitude from points 1 and 2.
            Result = TGIS_ProjectionParameterSet.gppCentralMeridian | TGIS_ProjectionParameterSet.gppOriginLatitude | TGIS_ProjectionParameterSet.gppFalseEasting | TGIS_ProjectionParameterSet.gppFalseNorthing | TGIS_ProjectionParameterSet.gppScaleFactor | TGIS_ProjectionParameterSet.gppPoint_1 | TGIS_ProjectionParameterSet.gppPoint_2;
            return Result;
        }
        
        protected internal override void datumChanged (
        )
        {
            double
                Tchi;
            double
                DeltaLon;
            double
                Tl;
            double
                Tu;
            double
                TlPow;
            double
                TuPow;
            double
                T0;
            double
                Root;
            double
                Wsq;
            double
                AbsLat;
            double
                SinLat;
            double
                S;
            double
                Gamma;
            double
                X;
            double
                Y;
            // The base runs first, and then everything below is recomputed from FOrigin.Y,
            // FScaleFactor, FPoint1 and FPoint2.
            base.datumChanged();
            Elrevia.Vcl.Units.Math.SinCos((double )(this.FOrigin.Y), ref this.SinOriginLatitude, ref this.CosOriginLatitude);
            // Writing opEcntrMajor as e2 gives Wsq = 1 - e2·sin²φ0. At φ0 = 0, Wsq = 1, ParamB =
            // 1/√(1 - e2) and ParamA = semi-major axis × scale factor.
            Wsq = 1.0d - this.opEcntrMajor * this.SinOriginLatitude * this.SinOriginLatitude;
            Root = Elrevia.Delphi.Units.System.Sqrt((double )(1.0d - this.opEcntrMajor));
            this.ParamB = Elrevia.Delphi.Units.System.Sqrt((double )(1.0d + this.opEcntrMajor * System.Math.Pow(this.CosOriginLatitude, 4.0d) / (1.0d - this.opEcntrMajor)));
            this.ParamA = this.opSemiMajor * this.ParamB * this.FScaleFactor * Root / Wsq;
            // At an equatorial origin D and K are both 1, so no isometric value is needed.
            if (System.Math.Abs((double )(this.FOrigin.Y)) < 1e-10)
            {
                this.ParamD = 1.0d;
                this.ParamK = 1.0d;
            }
            else
            {
                T0 = this.ComputeIsometricT(this.opEcntrMajorSqrt, this.FOrigin.Y, this.SinOriginLatitude);
                // Wsq is replaced by its square root here, so ParamD divides by √Wsq, whereas
                // ParamA above used the unrooted value.
                Wsq = Elrevia.Delphi.Units.System.Sqrt((double )(Wsq));
                this.ParamD = this.ParamB * Root / (this.CosOriginLatitude * Wsq);
                // When D² - 1 > 0, S adds or subtracts √(D² - 1) according to the hemisphere of
                // the origin latitude. Otherwise S falls back to D itself.
                if (this.ParamD * this.ParamD - 1.0d > 0.0f)
                {
                    if (this.FOrigin.Y >= 0.0f)
                    {
                        S = this.ParamD + Elrevia.Delphi.Units.System.Sqrt((double )(this.ParamD * this.ParamD - 1.0d));
                    }
                    else
                    {
                        S = this.ParamD - Elrevia.Delphi.Units.System.Sqrt((double )(this.ParamD * this.ParamD - 1.0d));
                    }
                }
                else
                {
                    S = this.ParamD;
                }
                // K ties the isometric value at the origin latitude to the point values computed
                // next.
                this.ParamK = S * System.Math.Pow(T0, this.ParamB);
            }
            SinLat = Elrevia.Delphi.Units.System.Sin((double )(this.FPoint1.Y));
            // Each point latitude goes through the same isometric function that T0 used, with its
            // own sine.
            Tl = this.ComputeIsometricT(this.opEcntrMajorSqrt, this.FPoint1.Y, SinLat);
            SinLat = Elrevia.Delphi.Units.System.Sin((double )(this.FPoint2.Y));
            Tu = this.ComputeIsometricT(this.opEcntrMajorSqrt, this.FPoint2.Y, SinLat);
            TlPow = System.Math.Pow(Tl, this.ParamB);
            TuPow = System.Math.Pow(Tu, this.ParamB);
            S = this.ParamK / TlPow;
            // Tchi is half of S - 1/S, where S = K / Tl^B.
            Tchi = 0.5d * (S - 1.0d / S);
            X = (this.ParamK * this.ParamK - TuPow * TlPow) / (this.ParamK * this.ParamK + TuPow * TlPow);
            Y = (TuPow - TlPow) / (TuPow + TlPow);
            DeltaLon = this.FPoint1.X - this.FPoint2.X;
            // This brings the second longitude within π of the first. For example, Point1.X = 3.0
            // and Point2.X = -3.0 give DeltaLon = 6.0 > π, so Point2.X becomes about 3.283 and
            // DeltaLon becomes about -0.283. The stored FPoint2.X keeps this shift.
            if (DeltaLon < -System.Math.PI)
            {
                this.FPoint2.X -= 2.0d * System.Math.PI;
            }
            if (DeltaLon > System.Math.PI)
            {
                this.FPoint2.X += 2.0d * System.Math.PI;
            }
            DeltaLon = this.FPoint1.X - this.FPoint2.X;
            // The origin longitude is the midpoint of the two point longitudes, corrected by
            // arctan(X·tan(B·ΔLon/2)/Y)/B. Any central meridian stored by SetUp is replaced here.
            this.FOrigin.X = 0.5d * (this.FPoint1.X + this.FPoint2.X) - Elrevia.Delphi.Units.System.ArcTan((double )(X * System.Math.Tan(0.5d * this.ParamB * DeltaLon) / Y)) / this.ParamB;
            DeltaLon = this.NormalizeAngle(this.FPoint1.X - this.FOrigin.X);
            Gamma = Elrevia.Delphi.Units.System.ArcTan((double )(Elrevia.Delphi.Units.System.Sin((double )(this.ParamB * DeltaLon)) / Tchi));
            // The azimuth at the centre line is asin(D·sin(Gamma)), taken through ArcSinClamped.
            this.FAzimuth = this.ArcSinClamped(this.ParamD * Elrevia.Delphi.Units.System.Sin((double )(Gamma)));
            // These checks run after FPoint2.X, FOrigin.X and FAzimuth have already been updated,
            // so a throw leaves those fields changed. Equal point latitudes, a first point on the
            // equator or a pole, and a polar origin are each rejected.
            if (System.Math.Abs((double )(this.FPoint1.Y - this.FPoint2.Y)) <= 1e-10)
            {
                throw new EGIS_Exception(GisResource.GIS_RS_ERR_LATITUDEPOINT12_INVALID, "", 0);
            }
            AbsLat = System.Math.Abs((double )(this.FPoint1.Y));
            if (AbsLat <= 1e-10 || System.Math.Abs((double )(AbsLat - System.Math.PI / 2.0d)) <= 1e-10)
            {
                throw new EGIS_Exception(GisResource.GIS_RS_ERR_ORIGINLATITUDE_INVALID, "", 0);
            }
            if (System.Math.Abs((double )(System.Math.Abs((double )(FOrigin.Y)) - System.Math.PI / 2.0d)) <= 1e-10)
            {
                throw new EGIS_Exception(GisResource.GIS_RS_ERR_ORIGINLATITUDE_INVALID, "", 0);
            }
            Elrevia.Vcl.Units.Math.SinCos((double )(Gamma), ref this.SinGamma0, ref this.CosGamma0);
            Elrevia.Vcl.Units.Math.SinCos((double )(this.FAzimuth), ref this.SinAzimuth, ref this.CosAzimuth);
            // CenterOffset = (A/B)·arctan(√(D² - 1)/cos azimuth), and its sign follows the
            // hemisphere of the origin latitude.
            if (this.FOrigin.Y >= 0.0f)
            {
                this.CenterOffset = this.ParamA / this.ParamB * Elrevia.Delphi.Units.System.ArcTan((double )(Elrevia.Delphi.Units.System.Sqrt((double )(this.ParamD * this.ParamD - 1.0d)) / this.CosAzimuth));
            }
            else
            {
                this.CenterOffset = -this.ParamA / this.ParamB * Elrevia.Delphi.Units.System.ArcTan((double )(Elrevia.Delphi.Units.System.Sqrt((double )(this.ParamD * this.ParamD - 1.0d)) / this.CosAzimuth));
            }
        }
        
        public override void SetUp (
            Double _central_meridian,
            Double _latitude_of_origin,
            Double _false_easting,
            Double _false_northing,
            Double _standard_parallel_1,
            Double _standard_parallel_2,
            System.Int32 _zone,
            Double _scale_factor,
            Double _longitude_of_center,
            Double _latitude_of_center,
            Double _azimuth,
            Double _longitude_of_point_1,
            Double _latitude_of_point_1,
            Double _longitude_of_point_2,
            Double _latitude_of_point_2
        )
        {
            // The counter is zeroed before any setErrorMessage call below, on each SetUp.
            this.FErrorCnt = 0;
            // The base receives the caller's raw values first. The fields this class uses are then
            // overwritten below from the adjusted values.
            base.SetUp(_central_meridian, _latitude_of_origin, _false_easting, _false_northing, _standard_parallel_1, _standard_parallel_2, _zone, _scale_factor, _longitude_of_center, _latitude_of_center, _azimuth, _longitude_of_point_1, _latitude_of_point_1, _longitude_of_point_2, _latitude_of_point_2);
            // An out-of-range origin latitude is clamped to ±π/2 and noted. A clamped pole still
            // makes datumChanged throw, for example an input of 2.0 becomes π/2 and is then
            // rejected.
            if (_latitude_of_origin < -System.Math.PI / 2.0d)
            {
                _latitude_of_origin = -System.Math.PI / 2.0d;
                this.setErrorMessage(GisResource.GIS_RS_ERR_ORIGINLATITUDE_FIXED);
            }
            else if (_latitude_of_origin > System.Math.PI / 2.0d)
            {
                _latitude_of_origin = System.Math.PI / 2.0d;
                this.setErrorMessage(GisResource.GIS_RS_ERR_ORIGINLATITUDE_FIXED);
            }
            // Central meridians are accepted from -π up to 2π. Outside that range the value is
            // replaced and a message is recorded.
            if (_central_meridian < -System.Math.PI)
            {
                _central_meridian = System.Math.PI;
                this.setErrorMessage(GisResource.GIS_RS_ERR_CENTRALMERIDIAN_FIXED);
            }
            else if (_central_meridian > 2.0d * System.Math.PI)
            {
                _central_meridian = 2.0d * System.Math.PI;
                this.setErrorMessage(GisResource.GIS_RS_ERR_CENTRALMERIDIAN_FIXED);
            }
            this.FOrigin.X = _central_meridian;
            this.FOrigin.Y = _latitude_of_origin;
            this.FFalseShift.X = _false_easting;
            this.FFalseShift.Y = _false_northing;
            this.FScaleFactor = _scale_factor;
            this.FScaleFactor = _scale_factor;
            this.FPoint1.X = _longitude_of_point_1;
            this.FPoint1.Y = _latitude_of_point_1;
            this.FPoint2.X = _longitude_of_point_2;
            this.FPoint2.Y = _latitude_of_point_2;
            // Recomputes the derived constants from the new fields. It can throw EGIS_Exception
            // for the latitude cases it checks.
            this.datumChanged();
        }
        
        [System.Runtime.InteropServices.ComVisible(false)]
        [System.CLSCompliant(false)]
        public class Hotine2ClassInfo: TGIS_ProjectionHotine.HotineClassInfo
        {
            public Hotine2ClassInfo (
            )
            {
                // Binds this info object to the two-point class and chains it to the parent Hotine
                // info instance.
                this.FInstanceTypeHandle = typeof(TGIS_ProjectionHotine2).TypeHandle;
                this.FClassParent = LorlaRel.NDK.TGIS_ProjectionHotine.HotineClassInfo.Instance34;
            }
            
            static Hotine2ClassInfo (
            )
            {
                // The single shared info instance is created once in the static constructor, which
                // then also runs the outer class's static constructor.
                Instance35 = new TGIS_ProjectionHotine2.Hotine2ClassInfo();
                System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TGIS_ProjectionHotine2).TypeHandle);
            }
            
            public override object CreateObject (
            )
            {
                object
                    Result;
                // Each call returns a new projection with the constructor defaults, with WGS84 and
                // the derived constants already computed.
                Result = new TGIS_ProjectionHotine2();
                return Result;
            }
            
            public static LorlaRel.NDK.TGIS_ProjectionHotine2.Hotine2ClassInfo Instance35;
        }
    }
}
