// Stand-in for the StormSource GPS library: the value types and enums its callers use (positions and
// their math on the sphere, angles, speed, distance, dilution of precision, satellites, UTM).
using System;
using System.Globalization;

namespace StormSource.Gps
{
    public enum CardinalDirection
    {
        North, NorthNortheast, Northeast, EastNortheast, East, EastSoutheast, Southeast, SouthSoutheast,
        South, SouthSouthwest, Southwest, WestSouthwest, West, WestNorthwest, Northwest, NorthNorthwest
    }
    internal enum SpeedUnit { Knots, KilometersPerHour, MetersPerSecond }
    internal enum DistanceUnit { Meters, Kilometers, Feet }
    /// <summary>GSA fix type: 1 no fix, 2 two-dimensional, 3 three-dimensional.</summary>
    public enum FixMethod { NoFix, Fix2D, Fix3D }
    /// <summary>GSA selection mode: M manual, A automatic.</summary>
    public enum FixMode { Automatic, Manual }
    /// <summary>GGA quality indicator 0 to 8.</summary>
    public enum FixQuality
    {
        NoFix, GpsFix, DifferentialGpsFix, PulsePerSecond, FixedRealTimeKinematic, FloatRealTimeKinematic,
        Estimated, ManualInput, Simulated
    }
    public enum FixLikelihood { Unlikely, Possible, Likely }
    public enum SignalToNoiseRatioRating { None, Poor, Moderate, Good, Excellent }
    public enum SatelliteCountType { Tracked, Active, Fixed }
    public enum SentenceType { Recognized, Unrecognized }
    public enum BaudRate { BaudrateAuto }
    public enum DetectionPerformanceMode { Slow }
    public enum DeviceDetectionMode { FindFirstDevice }
    public enum DeviceProtocol { Unknown, Nmea }

    public class Angle
    {
        public Angle(double decimalDegrees) { DecimalDegrees = decimalDegrees; }
        public double DecimalDegrees { get; set; }
        public override string ToString() { return DecimalDegrees.ToString("0.0") + "°"; }

        /// <summary>Degrees, minutes and seconds of the absolute value followed by the hemisphere letter.</summary>
        protected string Sexagesimal(char positive, char negative)
        {
            double a = Math.Abs(DecimalDegrees);
            int d = (int)a;
            double m = (a - d) * 60;
            int mi = (int)m;
            double s = Math.Round((m - mi) * 60, 1);
            if (s >= 60) { s = 0; mi++; }
            if (mi >= 60) { mi = 0; d++; }
            return d + "°" + mi.ToString("00") + "'" + s.ToString("00.0") + "\"" + (DecimalDegrees < 0 ? negative : positive);
        }
    }

    public class Latitude : Angle
    {
        public Latitude(double decimalDegrees) : base(decimalDegrees) { }
        public override string ToString() { return Sexagesimal('N', 'S'); }
    }

    public class Longitude : Angle
    {
        public Longitude(double decimalDegrees) : base(decimalDegrees) { }
        public override string ToString() { return Sexagesimal('E', 'W'); }
    }

    public class Elevation : Angle
    {
        public Elevation(double decimalDegrees) : base(decimalDegrees) { }
    }

    public class Azimuth : Angle
    {
        public Azimuth(double decimalDegrees) : base(decimalDegrees) { }
        public CardinalDirection CardinalDirection
        {
            get
            {
                double a = ((DecimalDegrees % 360) + 360) % 360;
                return (CardinalDirection)((int)Math.Round(a / 22.5) % 16);
            }
        }
    }

    public class Bearing : Azimuth
    {
        public Bearing(double decimalDegrees) : base(decimalDegrees) { }
    }

    public struct Speed
    {
        const double KnotMs = 1852.0 / 3600.0, KmhMs = 1 / 3.6;
        internal Speed(double value, SpeedUnit unit) { Value = value; Unit = unit; }
        public double Value { get; }
        SpeedUnit Unit { get; }
        double Ms { get { return Value * Factor(Unit); } }
        static double Factor(SpeedUnit u) { return u == SpeedUnit.Knots ? KnotMs : u == SpeedUnit.KilometersPerHour ? KmhMs : 1; }
        Speed To(SpeedUnit u) { return new Speed(Ms / Factor(u), u); }
        public Speed ToKnots() { return To(SpeedUnit.Knots); }
        public Speed ToKilometersPerHour() { return To(SpeedUnit.KilometersPerHour); }
        public Speed ToMetersPerSecond() { return To(SpeedUnit.MetersPerSecond); }
        public string ToString(string format) { return Value.ToString(format); }
        public override string ToString()
        {
            return Value.ToString("0.0") + (Unit == SpeedUnit.Knots ? " kn" : Unit == SpeedUnit.KilometersPerHour ? " km/h" : " m/s");
        }
    }

    public struct Distance
    {
        internal Distance(double value, DistanceUnit unit) { Value = value; Unit = unit; }
        public double Value { get; }
        DistanceUnit Unit { get; }
        static double Factor(DistanceUnit u) { return u == DistanceUnit.Kilometers ? 1000 : u == DistanceUnit.Feet ? 0.3048 : 1; }
        Distance To(DistanceUnit u) { return new Distance(Value * Factor(Unit) / Factor(u), u); }
        public Distance ToMeters() { return To(DistanceUnit.Meters); }
        public Distance ToKilometers() { return To(DistanceUnit.Kilometers); }
        public Distance ToFeet() { return To(DistanceUnit.Feet); }
        public override string ToString()
        {
            return Value.ToString("0.0") + (Unit == DistanceUnit.Meters ? " m" : Unit == DistanceUnit.Kilometers ? " km" : " ft");
        }
    }

    public class DilutionOfPrecision
    {
        public DilutionOfPrecision(double value) { Value = value; }
        public double Value { get; }
        public override string ToString() { return Value.ToString("0.0"); }
    }

    public class SignalToNoiseRatio
    {
        public SignalToNoiseRatio(int value) { Value = value; }
        public int Value { get; }
        public SignalToNoiseRatioRating Rating
        {
            get
            {
                return Value <= 0 ? SignalToNoiseRatioRating.None : Value < 20 ? SignalToNoiseRatioRating.Poor
                    : Value < 30 ? SignalToNoiseRatioRating.Moderate : Value < 40 ? SignalToNoiseRatioRating.Good
                    : SignalToNoiseRatioRating.Excellent;
            }
        }
        public override string ToString() { return Value + " dB"; }
    }

    /// <summary>One satellite in view; Index is its place in the receiver's satellite list (GSV order).</summary>
    public class Satellite
    {
        public Satellite(int index) { Index = index; Azimuth = new Azimuth(0); Elevation = new Elevation(0); SignalToNoiseRatio = new SignalToNoiseRatio(0); }
        public int Index { get; }
        public int PseudoRandomCode { get; internal set; }
        public Azimuth Azimuth { get; internal set; }
        public Elevation Elevation { get; internal set; }
        public SignalToNoiseRatio SignalToNoiseRatio { get; internal set; }
        internal bool IsFixed { get; set; }
    }

    /// <summary>Universal Transverse Mercator coordinates on the WGS84 ellipsoid.</summary>
    public class UtmPosition
    {
        int Zone;
        char Band;
        double Easting, Northing;

        internal static UtmPosition From(double lat, double lon)
        {
            const double a = 6378137.0, f = 1 / 298.257223563, k0 = 0.9996;
            double e2 = f * (2 - f), ep2 = e2 / (1 - e2);
            int zone = (int)Math.Floor((lon + 180) / 6) + 1;
            if (zone > 60) zone = 60;
            double phi = lat * Math.PI / 180, dl = (lon - (zone * 6 - 183)) * Math.PI / 180;
            double n = a / Math.Sqrt(1 - e2 * Math.Sin(phi) * Math.Sin(phi));
            double t = Math.Tan(phi) * Math.Tan(phi), c = ep2 * Math.Cos(phi) * Math.Cos(phi), A = Math.Cos(phi) * dl;
            double m = a * ((1 - e2 / 4 - 3 * e2 * e2 / 64 - 5 * e2 * e2 * e2 / 256) * phi
                - (3 * e2 / 8 + 3 * e2 * e2 / 32 + 45 * e2 * e2 * e2 / 1024) * Math.Sin(2 * phi)
                + (15 * e2 * e2 / 256 + 45 * e2 * e2 * e2 / 1024) * Math.Sin(4 * phi)
                - (35 * e2 * e2 * e2 / 3072) * Math.Sin(6 * phi));
            double east = k0 * n * (A + (1 - t + c) * Math.Pow(A, 3) / 6 + (5 - 18 * t + t * t + 72 * c - 58 * ep2) * Math.Pow(A, 5) / 120) + 500000;
            double north = k0 * (m + n * Math.Tan(phi) * (A * A / 2 + (5 - t + 9 * c + 4 * c * c) * Math.Pow(A, 4) / 24
                + (61 - 58 * t + t * t + 600 * c - 330 * ep2) * Math.Pow(A, 6) / 720));
            if (lat < 0) north += 10000000;
            const string bands = "CDEFGHJKLMNPQRSTUVWXX";
            int b = (int)Math.Floor((Math.Max(-80, Math.Min(84, lat)) + 80) / 8);
            return new UtmPosition { Zone = zone, Band = bands[Math.Min(b, 20)], Easting = east, Northing = north };
        }

        public override string ToString()
        {
            return Zone + Band.ToString() + " " + Easting.ToString("0") + "mE " + Northing.ToString("0") + "mN";
        }
    }

    /// <summary>A point on the earth; Latitude and Longitude are objects whose DecimalDegrees the callers set.</summary>
    public class Position
    {
        /// <summary>Mean earth radius in metres used for the math on the sphere.</summary>
        public const double EarthRadius = 6371008.8;

        public Position() : this(0, 0) { }
        public Position(double latitude, double longitude)
        {
            Latitude = new Latitude(latitude);
            Longitude = new Longitude(longitude);
        }
        public Latitude Latitude { get; }
        public Longitude Longitude { get; }

        static double Rad(double d) { return d * Math.PI / 180; }

        /// <summary>Great-circle (haversine) distance.</summary>
        public static Distance DistanceTo(Position from, Position to)
        {
            double p1 = Rad(from.Latitude.DecimalDegrees), p2 = Rad(to.Latitude.DecimalDegrees);
            double dp = p2 - p1, dl = Rad(to.Longitude.DecimalDegrees - from.Longitude.DecimalDegrees);
            double h = Math.Sin(dp / 2) * Math.Sin(dp / 2) + Math.Cos(p1) * Math.Cos(p2) * Math.Sin(dl / 2) * Math.Sin(dl / 2);
            return new Distance(2 * EarthRadius * Math.Asin(Math.Min(1, Math.Sqrt(h))), DistanceUnit.Meters);
        }
        public Distance DistanceTo(Position to) { return DistanceTo(this, to); }

        /// <summary>Initial great-circle course from one position to the other, 0 to 360 degrees.</summary>
        public static Bearing InitialBearingTo(Position from, Position to)
        {
            double p1 = Rad(from.Latitude.DecimalDegrees), p2 = Rad(to.Latitude.DecimalDegrees);
            double dl = Rad(to.Longitude.DecimalDegrees - from.Longitude.DecimalDegrees);
            double y = Math.Sin(dl) * Math.Cos(p2);
            double x = Math.Cos(p1) * Math.Sin(p2) - Math.Sin(p1) * Math.Cos(p2) * Math.Cos(dl);
            return new Bearing((Math.Atan2(y, x) * 180 / Math.PI + 360) % 360);
        }
        public Bearing InitialBearingTo(Position to) { return InitialBearingTo(this, to); }

        /// <summary>Time to cover the distance at the receiver's current speed; TimeSpan.MaxValue when not moving.</summary>
        public TimeSpan TimeTo(Position to)
        {
            double ms = Receiver.CurrentSpeed.ToMetersPerSecond().Value;
            double s = DistanceTo(to).Value / ms;
            return ms <= 0 || s >= TimeSpan.MaxValue.TotalSeconds ? TimeSpan.MaxValue : TimeSpan.FromSeconds(s);
        }

        public UtmPosition ToUtmPosition() { return UtmPosition.From(Latitude.DecimalDegrees, Longitude.DecimalDegrees); }

        public override string ToString() { return Latitude + ", " + Longitude; }
    }
}
