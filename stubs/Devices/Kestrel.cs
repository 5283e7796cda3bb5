// Stand-in for the Kestrel 4000 weather meter on its serial port (reached over TCP, WHALETRACK_COMn).
// It keeps a clock, units, calibration and a data log, and answers the commands of K4000.vb:
// a command ends with LF (CR and empty lines are ignored); the meter echoes it with LF CR, then
// answers "ok" (D<seconds>, A) or its reply followed by the prompt CR LF "> " CR LF "> ".
// O, P and Q start continuous output, one line a second "seconds,wind,temperature,humidity,pressure"
// CR LF, until the next command. Seconds count from 1/1/2000 on the meter's clock.
// Usage: Devices kestrel <port> [wind m/s] [temperature C] [humidity %] [pressure hPa] [log interval s]
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Net.Sockets;
using System.Text;
using System.Threading;

namespace Devices
{
    public static class Kestrel
    {
        public static int Run(string[] args)
        {
            if (args.Length < 1) { Console.Error.WriteLine("usage: Devices kestrel <port> [wind] [temperature] [humidity] [pressure] [log interval s]"); return 2; }
            KestrelMeter meter = new KestrelMeter();
            double[] v = { meter.Wind, meter.Temperature, meter.Humidity, meter.Pressure, meter.LogInterval };
            for (int i = 1; i < args.Length && i <= v.Length; i++) v[i - 1] = double.Parse(args[i], CultureInfo.InvariantCulture);
            meter.Wind = v[0]; meter.Temperature = v[1]; meter.Humidity = v[2]; meter.Pressure = v[3]; meter.LogInterval = (int)v[4];
            return LineServer.ServeForever(meter.Start(int.Parse(args[0])));
        }
    }

    /// <summary>The meter's state and its command answers; Start serves it on 127.0.0.1.</summary>
    public class KestrelMeter
    {
        static readonly DateTime Epoch = new DateTime(2000, 1, 1);
        static readonly Encoding Bytes = Encoding.GetEncoding(28591);
        const string Prompt = "\r\n> \r\n> ";
        readonly object state = new object();
        readonly List<double[]> log = new List<double[]>();
        LineServer server;

        /// <summary>What the sensors measure: wind m/s, temperature C, relative humidity %, pressure hPa.</summary>
        public double Wind = 3.2, Temperature = 15.0, Humidity = 80.0, Pressure = 1013.2;
        /// <summary>Calibration offsets added to the humidity and pressure readings.</summary>
        public double HumidityOffset, PressureOffset;
        /// <summary>Units set by R0 (metric, day-month dates) and R1 (imperial, US dates).</summary>
        public bool Imperial;
        /// <summary>Seconds between data-log samples; 0 logs only through LogSample.</summary>
        public int LogInterval = 60;
        public string SerialNumber = "400123";
        TimeSpan clockOffset;

        public int Port { get { return server.Port; } }

        /// <summary>The meter's clock.</summary>
        public DateTime Clock
        {
            get { lock (state) return DateTime.Now + clockOffset; }
            set { lock (state) clockOffset = value - DateTime.Now; }
        }

        public long ClockSeconds { get { return (long)(Clock - Epoch).TotalSeconds; } }

        public int LogCount { get { lock (state) return log.Count; } }

        /// <summary>Serves the meter on 127.0.0.1:port (0 picks a free port, see Port).</summary>
        public LineServer Start(int port)
        {
            server = new LineServer(port, Serve);
            new Thread(() =>
            {
                long last = ClockSeconds;
                while (server.Running)
                {
                    Thread.Sleep(1000);
                    if (LogInterval > 0 && ClockSeconds - last >= LogInterval) { LogSample(); last = ClockSeconds; }
                }
            }) { IsBackground = true }.Start();
            return server;
        }

        public void Stop()
        {
            server.Dispose();
        }

        /// <summary>Adds a record of the present readings to the data log.</summary>
        public void LogSample()
        {
            lock (state) log.Add(new[] { ClockSeconds, Wind, Temperature, Humidity + HumidityOffset, Pressure + PressureOffset });
        }

        string Line(double[] r)
        {
            CultureInfo c = CultureInfo.InvariantCulture;
            if (Imperial)
                return r[0].ToString(c) + "," + (r[1] * 2.23694).ToString("0.0", c) + "," + (r[2] * 9 / 5 + 32).ToString("0.0", c) + ","
                    + r[3].ToString("0.0", c) + "," + (r[4] * 0.0295300).ToString("0.00", c);
            return r[0].ToString(c) + "," + r[1].ToString("0.0", c) + "," + r[2].ToString("0.0", c) + ","
                + r[3].ToString("0.0", c) + "," + r[4].ToString("0.0", c);
        }

        /// <summary>The present readings in the output line form, without the line end.</summary>
        public string Reading()
        {
            lock (state) return Line(new[] { ClockSeconds, Wind, Temperature, Humidity + HumidityOffset, Pressure + PressureOffset });
        }

        /// <summary>The answer to one command (without echo); null starts continuous output.</summary>
        public string Answer(string cmd)
        {
            double value = 0;
            bool number = cmd.Length > 1 && double.TryParse(cmd.Substring(1), NumberStyles.Float, CultureInfo.InvariantCulture, out value);
            lock (state)
            {
                switch (cmd)
                {
                    case "D?": return "D=" + ClockSeconds + Prompt;
                    case "I?":
                        return "Kestrel 4000 Rev 1.00\r\nLFP 4000 Rev 1.00\r\nPressure range 300.0-1100.0 hPa\r\nID " + SerialNumber
                            + "\r\nSpecial ID 0" + Prompt;
                    case "R0": Imperial = false; return Prompt;
                    case "R1": Imperial = true; return Prompt;
                    case "N&P": PressureOffset = 0; return Prompt;
                    case "N&H": HumidityOffset = 0; return Prompt;
                    case "R&C": PressureOffset = 0; HumidityOffset = 0; return Prompt;
                    case "A": log.Clear(); return "ok";
                    case "B":
                        List<string> lines = log.ConvertAll(Line);
                        return string.Join("\r\n", lines.ToArray()) + Prompt;
                    case "O": case "P": case "Q": return null;
                }
                if (number && cmd[0] == 'D') { clockOffset = Epoch.AddSeconds(value) - DateTime.Now; return "ok"; }
                // T and Y give the true pressure (0.1 hPa) and humidity (0.1 %) the meter is set to read now.
                if (number && cmd[0] == 'T') { PressureOffset = value / 10 - Pressure; return Prompt; }
                if (number && cmd[0] == 'Y') { HumidityOffset = value / 10 - Humidity; return Prompt; }
                return "?" + Prompt;
            }
        }

        void Serve(NetworkStream stream)
        {
            object writing = new object();
            int streamRun = 0;
            StringBuilder cmd = new StringBuilder();
            byte[] buf = new byte[1024];
            int n;
            while ((n = stream.Read(buf, 0, buf.Length)) > 0)
            {
                foreach (char ch in Bytes.GetString(buf, 0, n))
                {
                    if (ch == '\r') continue;
                    if (ch != '\n') { cmd.Append(ch); continue; }
                    if (cmd.Length == 0) continue;
                    string text = cmd.ToString();
                    cmd.Length = 0;
                    int run = Interlocked.Increment(ref streamRun);
                    string answer = Answer(text);
                    byte[] reply = Bytes.GetBytes(text + "\n\r" + answer);
                    lock (writing) stream.Write(reply, 0, reply.Length);
                    if (answer == null)
                        new Thread(() =>
                        {
                            try
                            {
                                while (streamRun == run && server.Running)
                                {
                                    Thread.Sleep(1000);
                                    byte[] line = Bytes.GetBytes(Reading() + "\r\n");
                                    lock (writing) if (streamRun == run) stream.Write(line, 0, line.Length);
                                }
                            }
                            catch (Exception) { }
                        }) { IsBackground = true }.Start();
                }
            }
            Interlocked.Increment(ref streamRun);
        }
    }
}
