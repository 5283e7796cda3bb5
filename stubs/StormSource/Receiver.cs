// Stand-in for the StormSource GPS library: the Receiver component. Start opens the serial port
// "COM" + Device.Settings.ComPort, reached as a TCP byte stream through the environment variable
// WHALETRACK_COMn=host:port, and reads NMEA 0183 lines (GGA, RMC, GSA, GSV, VTG); Parse reads one
// handed sentence the same way. It keeps fix, position, speed, bearing, altitude, UTC, DOP and
// satellites and raises the change events. With a SynchronizingObject (set here, or by
// SatelliteViewer.Receiver) the events are raised on that object's thread. An exception thrown by a
// handler goes to ErrorOccurred.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;
using System.IO;
using System.Net.Sockets;
using System.Text;

namespace StormSource.Gps
{
    public class Receiver : Component
    {
        static string licenseKey;
        public static void SetLicenseKey(string key) { licenseKey = key; }

        // The latest values read by any receiver.
        public static Position CurrentPosition { get; private set; } = new Position();
        public static Speed CurrentSpeed { get; private set; } = new Speed(0, SpeedUnit.Knots);
        public static Azimuth CurrentBearing { get; private set; } = new Azimuth(0);

        readonly object state = new object();
        TcpClient client;
        DateTime lastDate = DateTime.UtcNow.Date;
        List<Satellite> satellites = new List<Satellite>();
        List<string[]> gsv = new List<string[]>();
        HashSet<int> usedPrns = new HashSet<int>();
        int tracked, active, fixedCount;
        List<KeyValuePair<Delegate, EventArgs>> queue;

        public Receiver() { }
        public Receiver(IContainer container) { container?.Add(this); }

        public ISynchronizeInvoke SynchronizingObject { get; set; }
        public Device Device { get; } = new Device();
        public bool IsFixObtained { get; private set; }
        public Position Position { get; private set; } = new Position();
        public UtmPosition UtmPosition { get; private set; } = new Position().ToUtmPosition();
        public Speed Speed { get; private set; } = new Speed(0, SpeedUnit.Knots);
        public Azimuth Bearing { get; private set; } = new Azimuth(0);
        public Distance Altitude { get; private set; } = new Distance(0, DistanceUnit.Meters);
        public DateTime UtcDateTime { get; private set; }
        public Longitude MagneticVariation { get; private set; } = new Longitude(0);
        public DilutionOfPrecision HorizontalDilutionOfPrecision { get; private set; } = new DilutionOfPrecision(0);
        public DilutionOfPrecision VerticalDilutionOfPrecision { get; private set; } = new DilutionOfPrecision(0);
        public DilutionOfPrecision MeanDilutionOfPrecision { get; private set; } = new DilutionOfPrecision(0);
        public FixMethod FixMethod { get; private set; }
        public FixMode FixMode { get; private set; }
        public FixQuality FixQuality { get; private set; }
        FixLikelihood likelihood;

        public event EventHandler DeviceDetectionStarted, DeviceDetectionCompleted, Connected, Acquiring, BaudRateChanged,
            Timeout, Disconnected, FixLost, FixObtained, ProductNameChanged;
        public event EventHandler<DeviceSettingsEventArgs> DeviceDetectionAttempted, DeviceDetected, Connecting, Disconnecting;
        public event EventHandler<DistanceEventArgs> AltitudeChanged;
        public event EventHandler<AzimuthEventArgs> BearingChanged;
        public event EventHandler<SpeedEventArgs> SpeedChanged;
        public event EventHandler<PositionEventArgs> PositionChanged;
        public event EventHandler<UtmPositionEventArgs> UtmPositionChanged;
        public event EventHandler<DilutionOfPrecisionEventArgs> HorizontalDilutionOfPrecisionChanged,
            MeanDilutionOfPrecisionChanged, VerticalDilutionOfPrecisionChanged;
        public event EventHandler<LongitudeEventArgs> MagneticVariationChanged;
        public event EventHandler<CrossTrackErrorEventArgs> CrossTrackErrorChanged;
        public event EventHandler<ErrorEventArgs> ErrorOccurred;
        public event EventHandler<ParsingErrorEventArgs> ParsingErrorOccurred;
        public event EventHandler<FixLikelihoodEventArgs> FixLikelihoodChanged;
        public event EventHandler<FixMethodEventArgs> FixMethodChanged;
        public event EventHandler<FixModeEventArgs> FixModeChanged;
        public event EventHandler<FixQualityEventArgs> FixQualityChanged;
        public event EventHandler<SatelliteEventArgs> SatelliteAzimuthChanged, SatelliteElevationChanged, SatelliteFixLost,
            SatelliteFixObtained, SatellitePseudoRandomCodeChanged, SatelliteSignalToNoiseRatioChanged;
        public event EventHandler<SatelliteCountEventArgs> SatelliteFixedCountChanged, SatelliteActiveCountChanged,
            SatelliteTrackedCountChanged;
        public event EventHandler<SentenceEventArgs> SentenceReceived, UnrecognizedSentenceReceived;
        public event EventHandler<DateTimeEventArgs> UtcDateTimeChanged;
        public event EventHandler<DeviceEventArgs> DeviceIdentified, ProtocolChanged, ManufacturerChanged;
        public event EventHandler<TimeSpanEventArgs> BatteryLifeChanged;

        /// <summary>
        /// Opens the port and starts reading. A port that cannot be opened (no WHALETRACK_COMn, nothing
        /// listening) ends the detection with Timeout and an ErrorOccurred telling why.
        /// </summary>
        public void Start()
        {
            lock (state) { if (client != null) return; }
            var settings = new DeviceSettingsEventArgs(Device.Settings);
            Raise(DeviceDetectionStarted, EventArgs.Empty);
            Raise(DeviceDetectionAttempted, settings);
            Raise(Connecting, settings);
            string name = "WHALETRACK_COM" + Device.Settings.ComPort;
            var c = new TcpClient();
            try
            {
                string target = Environment.GetEnvironmentVariable(name);
                if (string.IsNullOrEmpty(target)) throw new GpsException(name + " is not set.");
                int colon = target.LastIndexOf(':');
                c.Connect(target.Substring(0, colon), int.Parse(target.Substring(colon + 1), CultureInfo.InvariantCulture));
            }
            catch (Exception ex)
            {
                c.Close();
                Raise(DeviceDetectionCompleted, EventArgs.Empty);
                Raise(Timeout, EventArgs.Empty);
                Report(new GpsException("No GPS device on COM" + Device.Settings.ComPort + ": " + ex.Message, ex));
                return;
            }
            lock (state) client = c;
            Raise(DeviceDetected, settings);
            Raise(DeviceDetectionCompleted, EventArgs.Empty);
            Raise(Connected, EventArgs.Empty);
            if (!IsFixObtained) Raise(Acquiring, EventArgs.Empty);
            var reader = new System.Threading.Thread(() => Read(c)) { IsBackground = true, Name = "GPS reader" };
            reader.Start();
        }

        void Read(TcpClient c)
        {
            try
            {
                var r = new StreamReader(c.GetStream(), Encoding.ASCII);
                string line;
                while ((line = r.ReadLine()) != null)
                {
                    if (line.Trim().Length == 0) continue;
                    try { Parse(line); }
                    catch (ParsingException ex) { Raise(ParsingErrorOccurred, new ParsingErrorEventArgs(ex)); }
                }
            }
            catch (Exception ex)
            {
                lock (state) if (client != c) return; // closed by Stop
                Report(new GpsException("The GPS port failed: " + ex.Message, ex));
            }
            lock (state) { if (client != c) return; client = null; }
            c.Close();
            LoseFix();
            Raise(Disconnected, EventArgs.Empty);
        }

        /// <summary>Closes the port.</summary>
        public void Stop()
        {
            TcpClient c;
            lock (state) { c = client; client = null; }
            if (c == null) return;
            Raise(Disconnecting, new DeviceSettingsEventArgs(Device.Settings));
            c.Close();
            LoseFix();
            Raise(Disconnected, EventArgs.Empty);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) Stop();
            base.Dispose(disposing);
        }

        void LoseFix()
        {
            List<KeyValuePair<Delegate, EventArgs>> q;
            lock (state) { queue = new List<KeyValuePair<Delegate, EventArgs>>(); SetFix(false); q = queue; }
            Flush(q);
        }

        /// <summary>
        /// Reads one NMEA sentence, updates the values and raises their events, then SentenceReceived
        /// (or UnrecognizedSentenceReceived for another type). Throws ParsingException for a sentence
        /// that is not NMEA, has a wrong checksum or unreadable fields.
        /// </summary>
        public void Parse(string sentence)
        {
            string s = (sentence ?? "").Trim();
            bool known;
            List<KeyValuePair<Delegate, EventArgs>> q;
            lock (state)
            {
                q = queue = new List<KeyValuePair<Delegate, EventArgs>>();
                try { known = Apply(s); }
                catch (FormatException ex) { throw new ParsingException("Unreadable field in", s, ex); }
                catch (IndexOutOfRangeException ex) { throw new ParsingException("Missing field in", s, ex); }
            }
            Flush(q);
            if (known) Raise(SentenceReceived, new SentenceEventArgs(s, SentenceType.Recognized));
            else Raise(UnrecognizedSentenceReceived, new SentenceEventArgs(s, SentenceType.Unrecognized));
        }

        bool Apply(string s)
        {
            if (!s.StartsWith("$") || s.Length < 6) throw new ParsingException("Not an NMEA sentence:", s);
            int star = s.IndexOf('*');
            string body = star < 0 ? s.Substring(1) : s.Substring(1, star - 1);
            if (star >= 0)
            {
                int sum = 0;
                foreach (char ch in body) sum ^= ch;
                int given;
                if (!int.TryParse(s.Substring(star + 1), NumberStyles.HexNumber, CultureInfo.InvariantCulture, out given) || given != sum)
                    throw new ParsingException("Wrong checksum:", s);
            }
            string[] f = body.Split(',');
            string type = f[0].Length == 5 && f[0][0] != 'P' ? f[0].Substring(2) : "";
            switch (type)
            {
                case "GGA": Gga(f); break;
                case "RMC": Rmc(f); break;
                case "GSA": Gsa(f); break;
                case "GSV": Gsv(f); break;
                case "VTG": Vtg(f); break;
                default: return false;
            }
            if (Device.Protocol != DeviceProtocol.Nmea)
            {
                Device.Protocol = DeviceProtocol.Nmea;
                Queue(ProtocolChanged, new DeviceEventArgs());
                Queue(DeviceIdentified, new DeviceEventArgs());
            }
            return true;
        }

        static double? Num(string v)
        {
            if (v.Length == 0) return null;
            return double.Parse(v, NumberStyles.Float, CultureInfo.InvariantCulture);
        }

        /// <summary>NMEA ddmm.mmmm / dddmm.mmmm with its hemisphere letter, as signed decimal degrees.</summary>
        static double? Degrees(string v, string hemisphere)
        {
            double? x = Num(v);
            if (x == null) return null;
            double d = Math.Floor(x.Value / 100);
            d += (x.Value - d * 100) / 60;
            return hemisphere == "S" || hemisphere == "W" ? -d : d;
        }

        static TimeSpan? Time(string v)
        {
            if (v.Length < 6) return null;
            return new TimeSpan(0, int.Parse(v.Substring(0, 2)), int.Parse(v.Substring(2, 2)), int.Parse(v.Substring(4, 2)),
                v.Length > 7 ? (int)Math.Round(double.Parse("0" + v.Substring(6), CultureInfo.InvariantCulture) * 1000) : 0);
        }

        void Gga(string[] f)
        {
            TimeSpan? t = Time(f[1]);
            double? lat = Degrees(f[2], f[3]), lon = Degrees(f[4], f[5]), hdop = Num(f[8]), alt = Num(f[9]);
            int q = f[6].Length == 0 ? 0 : int.Parse(f[6]);
            if (t != null) SetUtc(lastDate + t.Value);
            SetQuality((FixQuality)Math.Min(q, 8));
            if (q > 0 && lat != null && lon != null) SetPosition(lat.Value, lon.Value);
            if (hdop != null) SetDop(hdop.Value, HorizontalDilutionOfPrecision, v => HorizontalDilutionOfPrecision = v, HorizontalDilutionOfPrecisionChanged);
            if (q > 0 && alt != null && alt.Value != Altitude.Value)
            {
                Altitude = new Distance(alt.Value, DistanceUnit.Meters);
                Queue(AltitudeChanged, new DistanceEventArgs());
            }
            SetFix(q > 0);
        }

        void Rmc(string[] f)
        {
            TimeSpan? t = Time(f[1]);
            bool valid = f[2] == "A";
            double? lat = Degrees(f[3], f[4]), lon = Degrees(f[5], f[6]), knots = Num(f[7]), course = Num(f[8]);
            double? variation = f.Length > 11 ? Num(f[10]) : null;
            if (f[9].Length == 6)
                lastDate = new DateTime(2000 + int.Parse(f[9].Substring(4, 2)), int.Parse(f[9].Substring(2, 2)), int.Parse(f[9].Substring(0, 2)));
            if (t != null) SetUtc(lastDate + t.Value);
            if (valid)
            {
                if (lat != null && lon != null) SetPosition(lat.Value, lon.Value);
                if (knots != null) SetSpeed(new Speed(knots.Value, SpeedUnit.Knots));
                if (course != null) SetBearing(course.Value);
                if (variation != null)
                {
                    double v = f[11] == "W" ? -variation.Value : variation.Value;
                    if (v != MagneticVariation.DecimalDegrees)
                    {
                        MagneticVariation = new Longitude(v);
                        Queue(MagneticVariationChanged, new LongitudeEventArgs());
                    }
                }
            }
            SetFix(valid);
        }

        void Gsa(string[] f)
        {
            FixMode mode = f[1] == "M" ? FixMode.Manual : FixMode.Automatic;
            int method = f[2].Length == 0 ? 1 : int.Parse(f[2]);
            var used = new HashSet<int>();
            for (int i = 3; i <= 14; i++) if (f[i].Length > 0) used.Add(int.Parse(f[i]));
            double? pdop = Num(f[15]), hdop = Num(f[16]), vdop = Num(f[17]);
            if (mode != FixMode) { FixMode = mode; Queue(FixModeChanged, new FixModeEventArgs()); }
            var m = method >= 3 ? FixMethod.Fix3D : method == 2 ? FixMethod.Fix2D : FixMethod.NoFix;
            if (m != FixMethod) { FixMethod = m; Queue(FixMethodChanged, new FixMethodEventArgs()); }
            if (pdop != null) SetDop(pdop.Value, MeanDilutionOfPrecision, v => MeanDilutionOfPrecision = v, MeanDilutionOfPrecisionChanged);
            if (hdop != null) SetDop(hdop.Value, HorizontalDilutionOfPrecision, v => HorizontalDilutionOfPrecision = v, HorizontalDilutionOfPrecisionChanged);
            if (vdop != null) SetDop(vdop.Value, VerticalDilutionOfPrecision, v => VerticalDilutionOfPrecision = v, VerticalDilutionOfPrecisionChanged);
            usedPrns = used;
            UpdateSatelliteFixes();
        }

        /// <summary>Collects the messages of one GSV group; the last one replaces the satellite list.</summary>
        void Gsv(string[] f)
        {
            int total = int.Parse(f[1]), number = int.Parse(f[2]);
            if (number == 1) gsv.Clear();
            gsv.Add(f);
            if (number != total) return;
            var seen = new List<int[]>();
            foreach (var m in gsv)
                for (int i = 4; i + 1 < m.Length; i += 4)
                {
                    if (m[i].Length == 0) continue;
                    seen.Add(new[] { int.Parse(m[i]), Int(m, i + 1), Int(m, i + 2), Int(m, i + 3) });
                }
            gsv.Clear();
            for (int i = 0; i < seen.Count; i++)
            {
                if (i == satellites.Count) satellites.Add(new Satellite(i));
                var sat = satellites[i];
                var e = new SatelliteEventArgs(sat);
                if (sat.PseudoRandomCode != seen[i][0]) { sat.PseudoRandomCode = seen[i][0]; Queue(SatellitePseudoRandomCodeChanged, e); }
                if (sat.Elevation.DecimalDegrees != seen[i][1]) { sat.Elevation = new Elevation(seen[i][1]); Queue(SatelliteElevationChanged, e); }
                if (sat.Azimuth.DecimalDegrees != seen[i][2]) { sat.Azimuth = new Azimuth(seen[i][2]); Queue(SatelliteAzimuthChanged, e); }
                if (sat.SignalToNoiseRatio.Value != seen[i][3]) { sat.SignalToNoiseRatio = new SignalToNoiseRatio(seen[i][3]); Queue(SatelliteSignalToNoiseRatioChanged, e); }
            }
            if (satellites.Count > seen.Count) satellites.RemoveRange(seen.Count, satellites.Count - seen.Count);
            int act = satellites.FindAll(x => x.SignalToNoiseRatio.Value > 0).Count;
            SetCount(ref tracked, satellites.Count, SatelliteCountType.Tracked, SatelliteTrackedCountChanged);
            SetCount(ref active, act, SatelliteCountType.Active, SatelliteActiveCountChanged);
            var l = act >= 4 ? FixLikelihood.Likely : act == 3 ? FixLikelihood.Possible : FixLikelihood.Unlikely;
            if (l != likelihood) { likelihood = l; Queue(FixLikelihoodChanged, new FixLikelihoodEventArgs(l)); }
            UpdateSatelliteFixes();
        }

        static int Int(string[] m, int i) { return i < m.Length && m[i].Length > 0 ? int.Parse(m[i]) : 0; }

        void UpdateSatelliteFixes()
        {
            foreach (var sat in satellites)
            {
                bool used = usedPrns.Contains(sat.PseudoRandomCode);
                if (used == sat.IsFixed) continue;
                sat.IsFixed = used;
                Queue(used ? SatelliteFixObtained : SatelliteFixLost, new SatelliteEventArgs(sat));
            }
            SetCount(ref fixedCount, satellites.FindAll(x => x.IsFixed).Count, SatelliteCountType.Fixed, SatelliteFixedCountChanged);
        }

        void Vtg(string[] f)
        {
            double? course = Num(f[1]), knots = Num(f[5]), kmh = f.Length > 7 ? Num(f[7]) : null;
            if (course != null) SetBearing(course.Value);
            if (knots != null) SetSpeed(new Speed(knots.Value, SpeedUnit.Knots));
            else if (kmh != null) SetSpeed(new Speed(kmh.Value, SpeedUnit.KilometersPerHour));
        }

        void SetCount(ref int field, int value, SatelliteCountType type, EventHandler<SatelliteCountEventArgs> h)
        {
            if (field == value) return;
            field = value;
            Queue(h, new SatelliteCountEventArgs(type, value));
        }

        void SetDop(double value, DilutionOfPrecision old, Action<DilutionOfPrecision> set, EventHandler<DilutionOfPrecisionEventArgs> h)
        {
            if (value == old.Value) return;
            var d = new DilutionOfPrecision(value);
            set(d);
            Queue(h, new DilutionOfPrecisionEventArgs(d));
        }

        void SetUtc(DateTime t)
        {
            t = DateTime.SpecifyKind(t, DateTimeKind.Utc);
            if (t == UtcDateTime) return;
            UtcDateTime = t;
            Queue(UtcDateTimeChanged, new DateTimeEventArgs());
        }

        void SetQuality(FixQuality q)
        {
            if (q == FixQuality) return;
            FixQuality = q;
            Queue(FixQualityChanged, new FixQualityEventArgs());
        }

        void SetPosition(double lat, double lon)
        {
            if (lat == Position.Latitude.DecimalDegrees && lon == Position.Longitude.DecimalDegrees) return;
            Position = CurrentPosition = new Position(lat, lon);
            Queue(PositionChanged, new PositionEventArgs());
            string utm = UtmPosition.ToString();
            UtmPosition = Position.ToUtmPosition();
            if (UtmPosition.ToString() != utm) Queue(UtmPositionChanged, new UtmPositionEventArgs());
        }

        void SetSpeed(Speed s)
        {
            if (Math.Abs(s.ToKnots().Value - Speed.ToKnots().Value) < 1e-9) return;
            Speed = CurrentSpeed = s;
            Queue(SpeedChanged, new SpeedEventArgs(s));
        }

        void SetBearing(double degrees)
        {
            if (degrees == Bearing.DecimalDegrees) return;
            Bearing = CurrentBearing = new Azimuth(degrees);
            Queue(BearingChanged, new AzimuthEventArgs());
        }

        void SetFix(bool fix)
        {
            if (fix == IsFixObtained) return;
            IsFixObtained = fix;
            Queue(fix ? FixObtained : FixLost, EventArgs.Empty);
        }

        void Queue(Delegate h, EventArgs e) { queue.Add(new KeyValuePair<Delegate, EventArgs>(h, e)); }

        void Flush(List<KeyValuePair<Delegate, EventArgs>> q)
        {
            foreach (var p in q) Raise(p.Key, p.Value);
        }

        void Report(Exception ex) { Raise(ErrorOccurred, new ErrorEventArgs(ex)); }

        /// <summary>
        /// Calls the handlers, on the SynchronizingObject's thread when it has one (posted, so the
        /// reading thread never waits on the window). A handler's exception goes to ErrorOccurred.
        /// </summary>
        void Raise(Delegate h, EventArgs e)
        {
            if (h == null) return;
            Action call = () =>
            {
                try { h.DynamicInvoke(this, e); }
                catch (System.Reflection.TargetInvocationException ex)
                {
                    if (!ReferenceEquals(h, ErrorOccurred)) Report(ex.InnerException);
                }
            };
            var sync = SynchronizingObject;
            try
            {
                if (sync != null && sync.InvokeRequired) sync.BeginInvoke(call, null);
                else call();
            }
            catch (InvalidOperationException) { } // the window is gone (ObjectDisposedException too)
        }
    }
}
