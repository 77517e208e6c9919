// Starts the stand-in SMS gateway (GatewayServer.cs) on 127.0.0.1:
//   mono Gateway.exe <port> [config file, default gateway.cfg beside Gateway.exe]
using System;
using System.IO;
using System.Threading;

namespace Gateway
{
    static class Program
    {
        static int Main(string[] args)
        {
            int port;
            if (args.Length < 1 || !int.TryParse(args[0], out port))
            {
                Console.Error.WriteLine("usage: Gateway.exe <port> [config file]");
                return 1;
            }
            string config = args.Length > 1 ? args[1] : Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "gateway.cfg");
            GatewayServer gateway = GatewayServer.Load(config);
            gateway.Start(port);
            Console.WriteLine("Gateway on http://127.0.0.1:{0}/ for account {1}, inbox {2}", port, gateway.Username, gateway.Inbox);
            Thread.Sleep(Timeout.Infinite);
            return 0;
        }
    }
}
