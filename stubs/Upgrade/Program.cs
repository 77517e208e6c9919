// Stand-in for IBUpgrade.exe, the upgrader the program starts (DownloadNewVersion) when the gateway
// offers a newer version and the user agrees to install it. No installer of a newer version can be
// had here, so it downloads and installs nothing: it records the request in IBUpgrade.log beside
// itself, one line with the time, the folder it would upgrade and "test server" when started with
// "debug" (the program talks to a test gateway), else "production server".
//   IBUpgrade.exe [debug]
using System;
using System.IO;

namespace Upgrade
{
    static class Program
    {
        static int Main(string[] args)
        {
            string folder = AppDomain.CurrentDomain.BaseDirectory;
            string server = Array.IndexOf(args, "debug") >= 0 ? "test server" : "production server";
            string line = string.Format("{0:yyyy-MM-dd HH:mm:ss} upgrade of {1} requested ({2}); no newer version is available to install", DateTime.Now, folder, server);
            File.AppendAllText(Path.Combine(folder, "IBUpgrade.log"), line + Environment.NewLine);
            Console.WriteLine(line);
            return 0;
        }
    }
}
