// Stand-in for the ship's NMEA 0183 GPS receiver on a serial port: serves GGA, RMC, GSA, GSV and VTG
// sentences (with checksums) once an interval to each TCP client, for a ship that leaves a start
// position at the given course and speed when the server starts and keeps that course (rhumb line).
// Usage: Devices gps <port> <latitude> <longitude> <course degrees> <speed knots> [interval ms]
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Text;
using System.Threading;

namespace Devices
{
    public static class Gps
    {
        public static int Run(string[] args)
        {
            if (args.Length < 5)
            {
                Console.Error.WriteLine("usage: Devices gps <port> <lat> <lon> <course> <knots> [interval ms]");
                return 2;
            }
            Func<int, double> d = i => double.Parse(args[i], CultureInfo.InvariantCulture);
            var ship = new GpsShip(d(1), d(2), d(3), d(4));
            return LineServer.ServeForever(Start(int.Parse(args[0]), ship, args.Length > 5 ? int.Parse(args[5]) : 1000));
        }

        /// <summary>Serves the ship's sentences on 127.0.0.1:port (0 picks a free port: see LineServer.Port).</summary>
        public static LineServer Start(int port, GpsShip ship, int intervalMs = 1000)
        {
            LineServer server = null;
            server = new LineServer(port, stream =>
            {
                while (server.Running)
                {
                    byte[] b = Encoding.ASCII.GetBytes(string.Concat(ship.Sentences(DateTime.UtcNow)));
                    stream.Write(b, 0, b.Length);
                    Thread.Sleep(intervalMs);
                }
            });
            return server;
        }
    }

    /// <summary>The simulated ship: start position and time, constant course and speed, and its satellites.</summary>
    public sealed class GpsShip
    {
        // PRN, elevation, azimuth, SNR of the satellites in view; the first six are used in the fix.
        static readonly int[,] Sky =
        {
            { 2, 62, 45, 44 }, { 5, 48, 130, 41 }, { 12, 35, 250, 38 }, { 15, 71, 300, 46 },
            { 24, 22, 190, 33 }, { 29, 40, 80, 39 }, { 18, 9, 20, 21 }, { 31, 5, 345, 0 }
        };

        public GpsShip(double latitude, double longitude, double course, double knots)
        {
            Latitude = latitude; Longitude = longitude; Course = course; Knots = knots;
            StartUtc = DateTime.UtcNow;
        }

        public double Latitude { get; }
        public double Longitude { get; }
        public double Course { get; }
        public double Knots { get; }
        public DateTime StartUtc { get; }

        /// <summary>Where the ship is at a time, sailing the rhumb line from the start on the sphere.</summary>
        public void PositionAt(DateTime utc, out double latitude, out double longitude)
        {
            const double R = 6371008.8;
            double dist = Knots * 1852.0 / 3600.0 * (utc - StartUtc).TotalSeconds / R;
            double th = Course * Math.PI / 180, p1 = Latitude * Math.PI / 180;
            double p2 = p1 + dist * Math.Cos(th);
            double dpsi = Math.Log(Math.Tan(Math.PI / 4 + p2 / 2) / Math.Tan(Math.PI / 4 + p1 / 2));
            double q = Math.Abs(dpsi) > 1e-12 ? (p2 - p1) / dpsi : Math.Cos(p1);
            latitude = p2 * 180 / Math.PI;
            longitude = ((Longitude + dist * Math.Sin(th) / q * 180 / Math.PI) + 540) % 360 - 180;
        }

        /// <summary>One second's sentences, each ending in CR LF.</summary>
        public List<string> Sentences(DateTime utc)
        {
            double lat, lon;
            PositionAt(utc, out lat, out lon);
            var c = CultureInfo.InvariantCulture;
            string time = utc.ToString("HHmmss.ff", c), date = utc.ToString("ddMMyy", c);
            string pos = Nmea(lat, 2) + "," + (lat < 0 ? "S" : "N") + "," + Nmea(lon, 3) + "," + (lon < 0 ? "W" : "E");
            string knots = Knots.ToString("0.0", c), course = Course.ToString("0.0", c);
            var s = new List<string>
            {
                Line("GPGGA," + time + "," + pos + ",1,06,0.9,12.0,M,0.0,M,,"),
                Line("GPRMC," + time + ",A," + pos + "," + knots + "," + course + "," + date + ",,,A"),
                Line("GPGSA,A,3," + string.Join(",", Used()) + ",1.6,0.9,1.3"),
            };
            int n = Sky.GetLength(0), msgs = (n + 3) / 4;
            for (int m = 0; m < msgs; m++)
            {
                var g = new StringBuilder("GPGSV," + msgs + "," + (m + 1) + "," + n.ToString("00"));
                for (int i = m * 4; i < Math.Min(n, m * 4 + 4); i++)
                    g.Append("," + Sky[i, 0].ToString("00") + "," + Sky[i, 1].ToString("00") + "," + Sky[i, 2].ToString("000") + "," + (Sky[i, 3] > 0 ? Sky[i, 3].ToString("00") : ""));
                s.Add(Line(g.ToString()));
            }
            s.Add(Line("GPVTG," + course + ",T,,M," + knots + ",N," + (Knots * 1.852).ToString("0.0", c) + ",K,A"));
            return s;
        }

        static IEnumerable<string> Used()
        {
            for (int i = 0; i < 12; i++) yield return i < 6 ? Sky[i, 0].ToString("00") : "";
        }

        /// <summary>Degrees as NMEA ddmm.mmmm (dddmm.mmmm for longitude) of the absolute value.</summary>
        static string Nmea(double deg, int width)
        {
            double minutes = Math.Round(Math.Abs(deg) * 60, 4);
            int d = (int)(minutes / 60);
            return d.ToString(new string('0', width)) + (minutes - d * 60).ToString("00.0000", CultureInfo.InvariantCulture);
        }

        /// <summary>"$" + body + "*" + XOR of the body's characters in hex + CR LF.</summary>
        public static string Line(string body)
        {
            int sum = 0;
            foreach (char ch in body) sum ^= ch;
            return "$" + body + "*" + sum.ToString("X2") + "\r\n";
        }
    }
}
