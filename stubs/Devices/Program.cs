// Device stand-ins for WhaleTrack: each subcommand serves one device on 127.0.0.1 TCP.
// A serial device is reached by the program through WHALETRACK_COMn=127.0.0.1:<port>.
using System;

namespace Devices
{
    public static class Program
    {
        public static int Main(string[] args)
        {
            if (args.Length == 0)
            {
                Console.Error.WriteLine("usage: Devices gps|kestrel|depth|ishmael|ishmael-serial <port> [options]");
                return 2;
            }
            string[] rest = new string[args.Length - 1];
            Array.Copy(args, 1, rest, 0, rest.Length);
            switch (args[0].ToLowerInvariant())
            {
                case "gps": return Gps.Run(rest);
                case "kestrel": return Kestrel.Run(rest);
                case "depth": return Depth.Run(rest);
                case "ishmael": return Ishmael.Run(rest);
                case "ishmael-serial": return IshmaelSerial.Run(rest);
            }
            Console.Error.WriteLine("unknown device: " + args[0]);
            return 2;
        }
    }
}
