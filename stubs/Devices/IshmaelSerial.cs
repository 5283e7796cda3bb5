// Stand-in for Ishmael on a serial line: sends each bearing it is given as a "$<bearing>#" line,
// one a second, then "newbearing" and "newposition" notices.
// Usage: Devices ishmael-serial <port> <bearing> [<bearing> ...]
using System;
using System.Globalization;
using System.Linq;
using System.Net.Sockets;
using System.Text;
using System.Threading;

namespace Devices
{
    public static class IshmaelSerial
    {
        public static int Run(string[] args)
        {
            if (args.Length < 2) { Console.Error.WriteLine("usage: Devices ishmael-serial <port> <bearing>..."); return 2; }
            double[] bearings = args.Skip(1).Select(a => double.Parse(a, CultureInfo.InvariantCulture)).ToArray();
            return LineServer.ServeForever(Start(int.Parse(args[0]), bearings));
        }

        public static LineServer Start(int port, params double[] bearings)
        {
            return new LineServer(port, stream =>
            {
                foreach (double b in bearings)
                {
                    Send(stream, "$" + b.ToString("0.0", CultureInfo.InvariantCulture) + "#\r\n");
                    Thread.Sleep(1000);
                }
                Send(stream, "newbearing," + bearings.Length + "\r\n");
                Thread.Sleep(1000);
                Send(stream, "newposition," + bearings.Length + "\r\n");
                Thread.Sleep(Timeout.Infinite);
            });
        }

        private static void Send(NetworkStream stream, string text)
        {
            byte[] data = Encoding.ASCII.GetBytes(text);
            stream.Write(data, 0, data.Length);
        }
    }
}
