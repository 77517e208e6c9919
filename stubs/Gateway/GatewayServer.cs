// Stands in for the SMS gateway web service that the program's cynonix.wsCommunicator proxy calls
// (SOAP 1.1, document/literal, namespace http://www.jalnovan.com/Desktop/Send), which can't be had.
// A small HTTP server on 127.0.0.1 with one account: it checks the user name and password (and the
// program's version when a minimum is set), keeps the cash and the counters, charges and records each
// message sent (sent.txt), reports its delivery on a later receive, hands out the incoming messages
// put into its inbox folder, and serves the routes it is configured with.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Threading;
using System.Xml.Linq;

namespace Gateway
{
    public class GatewayServer : IDisposable
    {
        static readonly XNamespace S = "http://www.jalnovan.com/Desktop/Send";
        static readonly XNamespace Soap = "http://schemas.xmlsoap.org/soap/envelope/";
        // Message statuses in the numbering the program stores (MessageStatuses).
        const int Sent = 2, Delivered = 5, InvalidDestination = 8, RouteNotAvailable = 10, NotEnoughCredits = 12;

        public string Username = "", Password = "", MinVersion = "", ServerVersion = "", Inbox, Folder;
        public decimal Cash, Price;
        public bool Reseller;
        public int MaxContents = 100, MaxDestinations = 1000, TotalSent, TotalReceived;
        public readonly List<string[]> Routes = new List<string[]>();
        // Submit responses and delivery reports waiting for the next receive.
        readonly List<XElement> feed = new List<XElement>();
        readonly object sync = new object();
        string stateFile;
        HttpListener listener;

        /// <summary>Reads the "key=value" config (see gateway.cfg), then the state file beside it.</summary>
        public static GatewayServer Load(string configFile)
        {
            var g = new GatewayServer();
            g.Folder = Path.GetDirectoryName(Path.GetFullPath(configFile));
            g.Inbox = Path.Combine(g.Folder, "inbox");
            g.stateFile = configFile + ".state";
            foreach (var pair in Pairs(configFile))
            {
                string v = pair.Value;
                switch (pair.Key)
                {
                    case "username": g.Username = v; break;
                    case "password": g.Password = v; break;
                    case "cash": g.Cash = decimal.Parse(v, CultureInfo.InvariantCulture); break;
                    case "price": g.Price = decimal.Parse(v, CultureInfo.InvariantCulture); break;
                    case "reseller": g.Reseller = bool.Parse(v); break;
                    case "minversion": g.MinVersion = v; break;
                    case "serverversion": g.ServerVersion = v; break;
                    case "maxcontents": g.MaxContents = int.Parse(v); break;
                    case "maxdestinations": g.MaxDestinations = int.Parse(v); break;
                    case "inbox": g.Inbox = Path.Combine(g.Folder, v); break;
                    case "route":
                        string[] p = v.Split(new[] { ';' }, 2);
                        g.Routes.Add(new[] { p[0].Trim(), p.Length > 1 ? p[1].Trim() : "" });
                        break;
                }
            }
            if (File.Exists(g.stateFile))
                foreach (var pair in Pairs(g.stateFile))
                {
                    if (pair.Key == "cash") g.Cash = decimal.Parse(pair.Value, CultureInfo.InvariantCulture);
                    if (pair.Key == "sent") g.TotalSent = int.Parse(pair.Value);
                    if (pair.Key == "received") g.TotalReceived = int.Parse(pair.Value);
                }
            return g;
        }

        static IEnumerable<KeyValuePair<string, string>> Pairs(string file)
        {
            foreach (string raw in File.ReadAllLines(file))
            {
                string line = raw.Trim();
                int eq = line.IndexOf('=');
                if (line.StartsWith("#") || eq < 0) continue;
                yield return new KeyValuePair<string, string>(line.Substring(0, eq).Trim().ToLowerInvariant(), line.Substring(eq + 1).Trim());
            }
        }

        public void Start(int port)
        {
            Directory.CreateDirectory(Inbox);
            listener = new HttpListener();
            listener.Prefixes.Add("http://127.0.0.1:" + port + "/");
            listener.Start();
            new Thread(Serve) { IsBackground = true }.Start();
        }

        public void Dispose()
        {
            if (listener != null) listener.Close();
        }

        void Serve()
        {
            while (true)
            {
                HttpListenerContext ctx;
                try { ctx = listener.GetContext(); }
                catch (Exception) { return; }   // closed
                try { Answer(ctx); }
                catch (Exception ex)
                {
                    Console.Error.WriteLine(ex);
                    ctx.Response.Abort();
                }
            }
        }

        void Answer(HttpListenerContext ctx)
        {
            XElement call = XDocument.Load(ctx.Request.InputStream).Root.Elements()
                .Where(e => e.Name.LocalName == "Body").Elements().FirstOrDefault();
            string name = call == null ? "" : call.Name.LocalName;
            XElement request = call == null ? null : call.Elements().FirstOrDefault();
            XElement result;
            lock (sync)
            {
                if (name == "SendSMS") result = SendSms(request);
                else if (name == "GetIncomingMessages") result = Incoming(request);
                else if (name == "GetAvailableRoutes") result = Check(request) ?? Totals(new XElement(S + "Routes",
                    Routes.Select(r => new XElement(S + "route", new XElement(S + "Code", r[0]), new XElement(S + "Description", r[1])))));
                else result = null;
                if (result != null) SaveState();
            }
            XElement body = result == null
                ? new XElement(Soap + "Fault", new XElement("faultcode", "soap:Client"), new XElement("faultstring", "Unknown call " + name))
                : new XElement(S + (name + "Response"), new XElement(S + (name + "Result"), result.Elements()));
            byte[] bytes = Encoding.UTF8.GetBytes(new XElement(Soap + "Envelope", new XAttribute(XNamespace.Xmlns + "soap", Soap),
                new XElement(Soap + "Body", body)).ToString(SaveOptions.DisableFormatting));
            ctx.Response.StatusCode = result == null ? 500 : 200;
            ctx.Response.ContentType = "text/xml; charset=utf-8";
            ctx.Response.ContentLength64 = bytes.Length;
            ctx.Response.OutputStream.Write(bytes, 0, bytes.Length);
            ctx.Response.Close();
        }

        /// <summary>Null when the account and version pass, else the refusal to send back.</summary>
        XElement Check(XElement req)
        {
            if (req == null) return Status("ErrorMissingParameters");
            if (ChildValue(req, "Username") != Username || ChildValue(req, "Password") != Password) return Status("ErrorNotAuthenticated");
            Version client;
            if (MinVersion != "" && (!Version.TryParse(ChildValue(req, "ClientVersion") ?? "", out client) || client < Version.Parse(MinVersion)))
                return new XElement("r", new XElement(S + "value", "ErrorWrongVersion"), new XElement(S + "ServerVersion", ServerVersion != "" ? ServerVersion : MinVersion));
            return null;
        }

        static XElement Status(string value)
        {
            return new XElement("r", new XElement(S + "value", value));
        }

        XElement Totals(params object[] more)
        {
            return new XElement("r", new XElement(S + "value", "OK"),
                new XElement(S + "TotalCash", Cash),
                new XElement(S + "TotalSentMessages", TotalSent),
                new XElement(S + "TotalReceivedMessages", TotalReceived),
                new XElement(S + "IsResellerClient", Reseller),
                new XElement(S + "AvailableCredits", Price > 0 ? Math.Floor(Cash / Price) : 0m),
                ServerVersion != "" ? new XElement(S + "ServerVersion", ServerVersion) : null,
                more);
        }

        XElement SendSms(XElement req)
        {
            XElement refusal = Check(req);
            if (refusal != null) return refusal;
            List<XElement> contents = Children(req, "Contents", "content");
            if (contents.Count == 0 || contents.Any(c => string.IsNullOrEmpty(ChildValue(c, "Text")) || Children(c, "Destinations", "destination").Count == 0))
                return Status("ErrorMissingParameters");
            if (contents.Count > MaxContents) return Status("ErrorTooManyContents");
            if (contents.Any(c => Children(c, "Destinations", "destination").Count > MaxDestinations)) return Status("ErrorTooManyDestinations");

            bool fast = ChildValue(req, "ProcessMethod") == "Fast";
            var results = new XElement(S + "Results");
            foreach (XElement c in contents)
            {
                string route = ChildValue(c, "Route") ?? "";
                foreach (XElement d in Children(c, "Destinations", "destination"))
                {
                    string number = ChildValue(d, "Number") ?? "", clientId = ChildValue(d, "ClientId"), smscId = null;
                    int status = Sent;
                    decimal charged = 0;
                    string digits = number.StartsWith("+") ? number.Substring(1) : number;
                    if (digits.Length < 5 || digits.Length > 15 || !digits.All(char.IsDigit)) status = InvalidDestination;
                    else if (route != "" && !Routes.Any(r => r[0] == route)) status = RouteNotAvailable;
                    else if (Cash < Price) status = NotEnoughCredits;
                    else
                    {
                        charged = Price;
                        Cash -= Price;
                        TotalSent++;
                        smscId = Guid.NewGuid().ToString("N");
                        File.AppendAllText(Path.Combine(Folder, "sent.txt"), string.Join("\t", DateTime.Now.ToString("s"), smscId, ChildValue(c, "Sender"),
                            number, route, ChildValue(c, "Flash"), ChildValue(c, "DataCoding"), charged.ToString(CultureInfo.InvariantCulture), ChildValue(c, "Text").Replace("\n", " ")) + "\n");
                    }
                    XElement result = Item("destinationResult", null, clientId, status, smscId, charged, DateTime.Now);
                    if (fast)
                    {
                        feed.Add(Item("rssItem", "SubmitResponse", clientId, status, smscId, charged, DateTime.Now));
                        result = Item("destinationResult", null, clientId, Sent, null, 0, DateTime.Now);
                    }
                    results.Add(result);
                    if (smscId != null) feed.Add(Item("rssItem", "DeliveryReport", null, Delivered, smscId, 0, DateTime.Now));
                }
            }
            return Totals(results);
        }

        /// <summary>The waiting submit responses and delivery reports, then the inbox's messages.</summary>
        XElement Incoming(XElement req)
        {
            XElement refusal = Check(req);
            if (refusal != null) return refusal;
            foreach (string file in Directory.GetFiles(Inbox, "*.txt").OrderBy(File.GetLastWriteTime))
            {
                string[] lines = File.ReadAllLines(file, Encoding.UTF8);
                if (lines.Length == 0) continue;
                feed.Add(Item("rssItem", "IncomingMessage", null, Delivered, null, 0, File.GetLastWriteTime(file), lines[0].Trim(), string.Join("\n", lines.Skip(1))));
                File.Delete(file);
                TotalReceived++;
            }
            var items = new XElement(S + "Items", feed);
            feed.Clear();
            return Totals(items);
        }

        static XElement Item(string name, string type, string clientId, int status, string smscId, decimal price, DateTime time, string sender = null, string text = null)
        {
            return new XElement(S + name,
                clientId == null ? null : new XElement(S + "ClientId", clientId),
                new XElement(S + "Status", status),
                smscId == null ? null : new XElement(S + "SmscId", smscId),
                new XElement(S + "Price", price),
                new XElement(S + "Timestamp", time),
                type == null ? null : new XElement(S + "ItemType", type),
                sender == null ? null : new XElement(S + "Sender", sender),
                text == null ? null : new XElement(S + "Text", text));
        }

        void SaveState()
        {
            File.WriteAllText(stateFile, "cash=" + Cash.ToString(CultureInfo.InvariantCulture) + "\nsent=" + TotalSent + "\nreceived=" + TotalReceived + "\n");
        }

        static string ChildValue(XElement e, string name)
        {
            XElement child = e.Elements().FirstOrDefault(x => x.Name.LocalName == name);
            return child == null ? null : child.Value;
        }

        static List<XElement> Children(XElement e, string list, string item)
        {
            return e.Elements().Where(x => x.Name.LocalName == list).Elements().Where(x => x.Name.LocalName == item).ToList();
        }
    }
}
