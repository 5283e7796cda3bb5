// Stand-in for the depth sounder: sends a "depth,unit" line once a second to each client.
// Usage: Devices depth <port> <depth metres>
using System;
using System.Globalization;
using System.Net.Sockets;
using System.Text;
using System.Threading;

namespace Devices
{
    public static class Depth
    {
        public static int Run(string[] args)
        {
            if (args.Length < 2) { Console.Error.WriteLine("usage: Devices depth <port> <depth>"); return 2; }
            return LineServer.ServeForever(Start(int.Parse(args[0]), double.Parse(args[1], CultureInfo.InvariantCulture)));
        }

        public static LineServer Start(int port, double depth)
        {
            LineServer server = null;
            server = new LineServer(port, stream =>
            {
                byte[] line = Encoding.ASCII.GetBytes(depth.ToString("0.0", CultureInfo.InvariantCulture) + ",M\r\n");
                while (server.Running)
                {
                    stream.Write(line, 0, line.Length);
                    Thread.Sleep(1000);
                }
            });
            return server;
        }
    }
}
