// Stand-in for ElsaBex.Win32Helper: single-instance check and window activation, done without
// user32. The first instance holds a lock file with its process id in the user's local data
// folder; a later start finds it there and asks it, through a request file, to bring its window
// to the front.
using System;
using System.Diagnostics;
using System.IO;
using System.Reflection;
using System.Windows.Forms;

namespace ElsaBex
{
    public class Win32Helper
    {
        private static FileSystemWatcher _watcher;

        private static string LockPath(string extension)
        {
            Assembly entry = Assembly.GetEntryAssembly();
            string name = entry != null ? entry.GetName().Name : Process.GetCurrentProcess().ProcessName;
            string dir = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData);
            if (string.IsNullOrEmpty(dir)) dir = Path.GetTempPath();
            Directory.CreateDirectory(dir);
            return Path.Combine(dir, name + extension);
        }

        private static Process LockOwner()
        {
            try
            {
                int pid;
                if (!int.TryParse(File.ReadAllText(LockPath(".lock")).Trim(), out pid)) return null;
                if (pid == Process.GetCurrentProcess().Id) return null;
                Process p = Process.GetProcessById(pid);
                // A process id left by an instance that was killed may since belong to another program.
                return p.HasExited || !SameProgram(p) ? null : p;
            }
            catch (Exception)
            {
                return null;
            }
        }

        /// <summary>
        /// Same process name, or (under Mono, where another process is named after the runtime) a
        /// command line naming this program's assembly.
        /// </summary>
        private static bool SameProgram(Process p)
        {
            if (p.ProcessName == Process.GetCurrentProcess().ProcessName) return true;
            Assembly entry = Assembly.GetEntryAssembly();
            string cmdline = "/proc/" + p.Id + "/cmdline";
            return entry != null && File.Exists(cmdline) && File.ReadAllText(cmdline).Contains(Path.GetFileName(entry.Location));
        }

        /// <summary>
        /// True when another live process holds the lock; it is then asked to show its window.
        /// Otherwise this process takes the lock and starts listening for such requests.
        /// </summary>
        public static bool ApplicationAlreadyStarted()
        {
            if (LockOwner() != null)
            {
                File.WriteAllText(LockPath(".activate"), Process.GetCurrentProcess().Id.ToString());
                return true;
            }
            string lockFile = LockPath(".lock");
            File.WriteAllText(lockFile, Process.GetCurrentProcess().Id.ToString());
            AppDomain.CurrentDomain.ProcessExit += (s, e) => { try { File.Delete(lockFile); } catch (IOException) { } };
            string activate = LockPath(".activate");
            _watcher = new FileSystemWatcher(Path.GetDirectoryName(activate), Path.GetFileName(activate));
            _watcher.Created += OnActivateRequest;
            _watcher.Changed += OnActivateRequest;
            _watcher.EnableRaisingEvents = true;
            return false;
        }

        private static void OnActivateRequest(object sender, FileSystemEventArgs e)
        {
            try { File.Delete(e.FullPath); } catch (IOException) { }
            if (Application.OpenForms.Count == 0) return;
            Form main = Application.OpenForms[Application.OpenForms.Count - 1];
            foreach (Form f in Application.OpenForms)
                if (f.ShowInTaskbar || f.WindowState == FormWindowState.Minimized) { main = f; break; }
            if (main.IsHandleCreated)
                main.BeginInvoke(new MethodInvoker(() => { ShowWindow(main.Handle, 1); SetForegroundWindow(main.Handle); }));
        }

        /// <summary>The process holding the lock, if it is alive; processName is kept for callers.</summary>
        public static Process GetRunningInstance(string processName)
        {
            return LockOwner();
        }

        /// <summary>1 (normal) restores and shows the window, 0 hides it, others just show it.</summary>
        public static bool ShowWindow(IntPtr hWnd, int nCmdShow)
        {
            Form f = Control.FromHandle(hWnd) as Form;
            if (f == null) return false;
            if (nCmdShow == 0) { f.Hide(); return true; }
            if (nCmdShow == 1 && f.WindowState == FormWindowState.Minimized) f.WindowState = FormWindowState.Normal;
            f.ShowInTaskbar = true;
            f.Show();
            return true;
        }

        public static bool SetForegroundWindow(IntPtr hWnd)
        {
            Form f = Control.FromHandle(hWnd) as Form;
            if (f == null) return false;
            f.BringToFront();
            f.Activate();
            return true;
        }
    }
}
