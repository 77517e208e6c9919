// Stand-in for Win32Mapi.Mapi, the Simple MAPI mail wrapper. Send writes the message, its
// recipients and its attachments into an outbox folder (Outbox beside the program, or the folder
// named by the environment variable BRADETRA_OUTBOX) instead of handing them to a mail client.
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using System.Windows.Forms;

namespace Win32Mapi
{
    public class Mapi
    {
        private readonly List<string> _recipients = new List<string>();
        private readonly List<string> _attachments = new List<string>();
        private string _sender = "";
        private bool _loggedOn;

        public static string OutboxFolder
        {
            get
            {
                string dir = Environment.GetEnvironmentVariable("BRADETRA_OUTBOX");
                return string.IsNullOrEmpty(dir) ? Path.Combine(Application.StartupPath, "Outbox") : dir;
            }
        }

        public bool Logon(IntPtr hwnd)
        {
            Directory.CreateDirectory(OutboxFolder);
            _loggedOn = true;
            return true;
        }

        public void AddRecip(string address) { _recipients.Add(address); }

        /// <summary>Takes the program's Windows-style paths too: a backslash is a folder separator.</summary>
        public void Attach(string path)
        {
            path = path.Replace('\\', Path.DirectorySeparatorChar);
            if (!File.Exists(path)) throw new FileNotFoundException("Attachment not found", path);
            _attachments.Add(path);
        }

        public void SetSender(string name) { _sender = name; }

        /// <summary>Writes mail.txt and copies the attachments into a new folder of the outbox.</summary>
        public bool Send(string subject, string body)
        {
            if (!_loggedOn) throw new InvalidOperationException("Not logged on");
            string dir = Path.Combine(OutboxFolder, DateTime.Now.ToString("yyyyMMdd-HHmmss-fff"));
            Directory.CreateDirectory(dir);
            StringBuilder sb = new StringBuilder();
            sb.AppendLine("From: " + _sender);
            sb.AppendLine("To: " + string.Join(", ", _recipients));
            sb.AppendLine("Subject: " + subject);
            foreach (string a in _attachments) sb.AppendLine("Attachment: " + Path.GetFileName(a));
            sb.AppendLine();
            sb.Append(body);
            File.WriteAllText(Path.Combine(dir, "mail.txt"), sb.ToString());
            foreach (string a in _attachments) File.Copy(a, Path.Combine(dir, Path.GetFileName(a)), true);
            _recipients.Clear();
            _attachments.Clear();
            return true;
        }

        public void Logoff() { _loggedOn = false; }
    }
}
