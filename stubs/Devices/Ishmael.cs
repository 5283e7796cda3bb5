// Stand-in for the Ishmael acoustic software's TCP link to WhaleTrack (ServClient.vb): it listens on
// 127.0.0.1, answers "WTConnecting" with "IshConnected;Ishmael;<version>;", takes the UTC from
// UTCUpdate after its own UTCRequest and acknowledges with "UTCok;", sends NewBearing and NewPosition
// in the field order ServClient parses, and logs every line it receives (WTConnected, UTCUpdate, ShowLoc...).
// Every message is ';'-separated fields, each followed by ';', ending in CRLF.
// Usage: Devices ishmael <port> [version]; each line typed on standard input is sent to the clients
// (UTCRequest also makes it wait for a UTCUpdate).
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net.Sockets;
using System.Text;

namespace Devices
{
    public static class Ishmael
    {
        public static int Run(string[] args)
        {
            if (args.Length < 1) { Console.Error.WriteLine("usage: Devices ishmael <port> [version]"); return 2; }
            IshmaelHost host = new IshmaelHost(int.Parse(args[0]), args.Length > 1 ? double.Parse(args[1], CultureInfo.InvariantCulture) : 1.5);
            host.Received += line => Console.WriteLine("< " + line);
            Console.WriteLine("listening on 127.0.0.1:" + host.Port);
            string input;
            while ((input = Console.ReadLine()) != null)
                if (input.StartsWith("UTCRequest", StringComparison.OrdinalIgnoreCase)) host.RequestUtc(); else host.Send(input);
            host.Dispose();
            return 0;
        }
    }

    /// <summary>One Ishmael serving every WhaleTrack that connects; start it with a port (0 picks a free one).</summary>
    public sealed class IshmaelHost : IDisposable
    {
        static readonly CultureInfo C = CultureInfo.InvariantCulture;
        readonly LineServer server;
        readonly List<NetworkStream> clients = new List<NetworkStream>();
        readonly List<string> log = new List<string>();
        bool utcRequested;

        /// <summary>Raised on a reader thread for each line received.</summary>
        public event Action<string> Received;

        /// <summary>Ishmael's version, sent in IshConnected.</summary>
        public double Version { get; set; }

        /// <summary>Hydrophone coordinates sent with each bearing or position (phone, dimension).</summary>
        public double[,] Phones = { { 0, 0 }, { 0, -100 } };

        /// <summary>The UTC taken from the last UTCUpdate answered with UTCok; null until then.</summary>
        public DateTime? ClockUtc { get; private set; }

        public IshmaelHost(int port, double version = 1.5)
        {
            Version = version;
            server = new LineServer(port, Serve);
        }

        public int Port { get { return server.Port; } }

        public int ClientCount { get { lock (clients) return clients.Count; } }

        /// <summary>The lines received so far (without CRLF).</summary>
        public string[] Log { get { lock (log) return log.ToArray(); } }

        /// <summary>Sends a message (fields joined by ';', each followed by ';', and CRLF) to every client.</summary>
        public void Send(params object[] fields)
        {
            string text = fields.Length == 1 && fields[0] is string && ((string)fields[0]).EndsWith(";")
                ? (string)fields[0]
                : string.Concat(fields.Select(f => Convert.ToString(f, C) + ";"));
            byte[] data = Encoding.ASCII.GetBytes(text + "\r\n");
            lock (clients)
                foreach (NetworkStream s in clients.ToArray())
                {
                    try { s.Write(data, 0, data.Length); }
                    catch (IOException) { clients.Remove(s); }
                }
        }

        /// <summary>Asks WhaleTrack for UTC updates until one has been taken.</summary>
        public void RequestUtc()
        {
            utcRequested = true;
            Send("UTCRequest");
        }

        /// <summary>A bearing detection: NewBearing;bearing;start;end;low;high;ambiguity;file;phones;dims;xyz...;quality;sound speed;method;tag;</summary>
        public void NewBearing(double bearing, double recordStart, double recordEnd, double lowFreq, double highFreq,
            bool ambiguous, string recordFile, double quality, double soundSpeed, string method, string tag)
        {
            var f = new List<object> { "NewBearing", bearing, recordStart, recordEnd, lowFreq, highFreq, ambiguous ? 1 : 0, recordFile };
            f.AddRange(PhoneFields());
            f.AddRange(new object[] { quality, soundSpeed, method, tag });
            Send(f.ToArray());
        }

        /// <summary>A located source relative to the array: NewPosition;2;x;y;start;end;low;high;file;phones;dims;xyz...;quality;sound speed;method;tag;</summary>
        public void NewPosition(double x, double y, double recordStart, double recordEnd, double lowFreq, double highFreq,
            string recordFile, double quality, double soundSpeed, string method, string tag)
        {
            var f = new List<object> { "NewPosition", 2, x, y, recordStart, recordEnd, lowFreq, highFreq, recordFile };
            f.AddRange(PhoneFields());
            f.AddRange(new object[] { quality, soundSpeed, method, tag });
            Send(f.ToArray());
        }

        /// <summary>Tells WhaleTrack this Ishmael is going away.</summary>
        public void Disconnect()
        {
            Send("IshDisconnected");
        }

        IEnumerable<object> PhoneFields()
        {
            yield return Phones.GetLength(0);
            yield return Phones.GetLength(1);
            for (int p = 0; p < Phones.GetLength(0); p++)
                for (int d = 0; d < Phones.GetLength(1); d++) yield return Phones[p, d];
        }

        void Serve(NetworkStream stream)
        {
            lock (clients) clients.Add(stream);
            try
            {
                var reader = new StreamReader(stream, Encoding.ASCII);
                string line;
                while ((line = reader.ReadLine()) != null)
                {
                    line = line.Trim('\0', '\r');
                    if (line.Length == 0) continue;
                    lock (log) log.Add(line);
                    Received?.Invoke(line);
                    string[] f = line.Split(';');
                    switch (f[0].ToLowerInvariant())
                    {
                        case "wtconnecting":
                            Send("IshConnected", "Ishmael", Version);
                            break;
                        case "utcupdate":
                            // UTCUpdate;<GPS connected>;yyyy-MM-dd;HH:mm:ss;
                            DateTime utc;
                            if (utcRequested && f.Length > 3 && DateTime.TryParseExact(f[2] + " " + f[3], "yyyy-MM-dd HH:mm:ss", C,
                                DateTimeStyles.AssumeUniversal | DateTimeStyles.AdjustToUniversal, out utc))
                            {
                                ClockUtc = utc;
                                utcRequested = false;
                                Send("UTCok");
                            }
                            break;
                    }
                }
            }
            finally
            {
                lock (clients) clients.Remove(stream);
            }
        }

        public void Dispose()
        {
            server.Dispose();
            lock (clients)
                foreach (NetworkStream s in clients) s.Close();
        }
    }
}
