// Stand-in for InfoBipVncServer.exe, the remote-support (VNC) server the About window starts.
// It shares no screen: a session is a plain text connection between this machine and a support
// viewer, and it works on this machine only (127.0.0.1; "localhost" or a loopback address).
//   InfoBipVncServer.exe [-noconsole]      the server: listens on 127.0.0.1 at port 5900 (or
//                                          INFOBIP_VNC_PORT) for viewers and for -connect requests,
//                                          until it is killed; -noconsole keeps it silent.
//   InfoBipVncServer.exe -connect host[:port]   asks the running server to open a session to a
//                                          listening viewer at host:port (port 5500 by default);
//                                          writes "Connection failed" to standard error if it can't.
// A session starts with the line "InfoBipVncServer session <machine> <user>"; each line the viewer
// sends is logged; it ends when either side closes (the server is killed to stop it).
using System;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Threading;

namespace RemoteSupport
{
    static class Program
    {
        const string Greeting = "InfoBipVncServer";
        static bool quiet;

        static int Port
        {
            get
            {
                int port;
                return int.TryParse(Environment.GetEnvironmentVariable("INFOBIP_VNC_PORT"), out port) ? port : 5900;
            }
        }

        static int Main(string[] args)
        {
            if (args.Length > 0 && args[0] == "-connect")
                return RequestConnect(args.Length > 1 ? args[1] : "");
            quiet = Array.IndexOf(args, "-noconsole") >= 0;
            TcpListener listener = new TcpListener(IPAddress.Loopback, Port);
            try
            {
                listener.Start();
            }
            catch (SocketException e)
            {
                Console.Error.WriteLine("Cannot listen on 127.0.0.1:{0}: {1}", Port, e.Message);
                return 1;
            }
            Log("Listening on 127.0.0.1:" + Port);
            while (true)
            {
                TcpClient client = listener.AcceptTcpClient();
                new Thread(() => Serve(client)) { IsBackground = true }.Start();
            }
        }

        static void Log(string text)
        {
            if (!quiet) Console.WriteLine(text);
        }

        /// <summary>An incoming viewer, or a -connect request ("CONNECT host port" answered OK or FAILED).</summary>
        static void Serve(TcpClient client)
        {
            using (client)
            {
                StreamReader reader = new StreamReader(client.GetStream());
                StreamWriter writer = new StreamWriter(client.GetStream()) { AutoFlush = true, NewLine = "\n" };
                writer.WriteLine("{0} session {1} {2}", Greeting, Environment.MachineName, Environment.UserName);
                string line = reader.ReadLine();
                if (line != null && line.StartsWith("CONNECT "))
                {
                    string[] parts = line.Split(' ');
                    TcpClient viewer = new TcpClient();
                    IPAddress address;
                    int port;
                    if (parts.Length != 3 || !IPAddress.TryParse(parts[1], out address) || !IPAddress.IsLoopback(address) || !int.TryParse(parts[2], out port))
                    {
                        writer.WriteLine("FAILED not an address on this machine: " + line.Substring(8));
                        return;
                    }
                    try
                    {
                        viewer.Connect(address, port);
                    }
                    catch (SocketException e)
                    {
                        writer.WriteLine("FAILED " + e.Message);
                        return;
                    }
                    writer.WriteLine("OK");
                    client.Close();
                    Session(viewer, parts[1] + ":" + parts[2]);
                    return;
                }
                Log("Viewer connected from " + client.Client.RemoteEndPoint);
                LogViewer(reader, line);
            }
        }

        /// <summary>Logs what the viewer sends, from the line read already, until it closes the session.</summary>
        static void LogViewer(StreamReader reader, string line)
        {
            for (; line != null; line = reader.ReadLine())
                Log("viewer: " + line);
            Log("Viewer closed the session");
        }

        static void Session(TcpClient viewer, string address)
        {
            using (viewer)
            {
                Log("Session with the viewer at " + address);
                StreamReader reader = new StreamReader(viewer.GetStream());
                StreamWriter writer = new StreamWriter(viewer.GetStream()) { AutoFlush = true, NewLine = "\n" };
                writer.WriteLine("{0} session {1} {2}", Greeting, Environment.MachineName, Environment.UserName);
                LogViewer(reader, reader.ReadLine());
            }
        }

        /// <summary>The -connect start: checks the address is on this machine and hands it to the server.</summary>
        static int RequestConnect(string target)
        {
            string host = target;
            int port = 5500;
            int colon = target.LastIndexOf(':');
            if (colon > 0 && int.TryParse(target.Substring(colon + 1), out port))
                host = target.Substring(0, colon).TrimEnd(':');
            else
                port = 5500;
            IPAddress address;
            if (host == "localhost") address = IPAddress.Loopback;
            else if (!IPAddress.TryParse(host, out address) || !IPAddress.IsLoopback(address))
                return Fail("'" + target + "' is not on this machine");
            try
            {
                using (TcpClient server = ConnectToServer())
                {
                    StreamReader reader = new StreamReader(server.GetStream());
                    StreamWriter writer = new StreamWriter(server.GetStream()) { AutoFlush = true, NewLine = "\n" };
                    string hello = reader.ReadLine();
                    if (hello == null || !hello.StartsWith(Greeting)) return Fail("no remote-support server on port " + Port);
                    writer.WriteLine("CONNECT {0} {1}", address, port);
                    string answer = reader.ReadLine();
                    if (answer != "OK") return Fail(answer == null ? "no answer" : answer.Replace("FAILED ", ""));
                    Console.WriteLine("Connected to " + address + ":" + port);
                    return 0;
                }
            }
            catch (SocketException e)
            {
                return Fail("no remote-support server on port " + Port + " (" + e.Message + ")");
            }
        }

        /// <summary>The server may have been started a moment ago: it is given five seconds to listen.</summary>
        static TcpClient ConnectToServer()
        {
            DateTime deadline = DateTime.Now.AddSeconds(5);
            while (true)
            {
                TcpClient server = new TcpClient();
                try
                {
                    server.Connect(IPAddress.Loopback, Port);
                    return server;
                }
                catch (SocketException)
                {
                    server.Close();
                    if (DateTime.Now > deadline) throw;
                    Thread.Sleep(200);
                }
            }
        }

        static int Fail(string reason)
        {
            Console.Error.WriteLine("Connection failed: " + reason);
            return 1;
        }
    }
}
