// Shared by the device stand-ins: a TCP listener on 127.0.0.1 that serves every client that connects.
using System;
using System.Net;
using System.Net.Sockets;
using System.Threading;

namespace Devices
{
    /// <summary>
    /// Listens on loopback and hands each accepted client's stream to the serve callback on its own
    /// background thread, closing the client afterwards; Dispose stops accepting.
    /// </summary>
    public sealed class LineServer : IDisposable
    {
        private readonly TcpListener listener;
        private readonly Action<NetworkStream> serve;
        private volatile bool running = true;

        public LineServer(int port, Action<NetworkStream> serve)
        {
            this.serve = serve;
            listener = new TcpListener(IPAddress.Loopback, port);
            listener.Start();
            new Thread(Accept) { IsBackground = true }.Start();
        }

        public int Port { get { return ((IPEndPoint)listener.LocalEndpoint).Port; } }

        private void Accept()
        {
            while (running)
            {
                TcpClient client;
                try { client = listener.AcceptTcpClient(); }
                catch (SocketException) { return; }
                catch (ObjectDisposedException) { return; }
                new Thread(() =>
                {
                    try { using (client) serve(client.GetStream()); }
                    catch (Exception) { }
                }) { IsBackground = true }.Start();
            }
        }

        public bool Running { get { return running; } }

        public void Dispose()
        {
            running = false;
            listener.Stop();
        }

        /// <summary>Blocks the console program until it is ended.</summary>
        public static int ServeForever(LineServer server)
        {
            Console.WriteLine("listening on 127.0.0.1:" + server.Port);
            Thread.Sleep(Timeout.Infinite);
            return 0;
        }
    }
}
