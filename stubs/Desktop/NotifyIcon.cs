// Stand-in for HansBlomme.Windows.Forms.NotifyIcon, a tray icon component with balloon tips.
// It wraps Windows Forms' own NotifyIcon and keeps the members the program uses.
using System;
using System.Drawing;
using System.Windows.Forms;

namespace HansBlomme.Windows.Forms
{
    public class NotifyIcon : System.ComponentModel.Component
    {
        public delegate void DoubleClickEventHandler(object sender, EventArgs e);

        public enum EBalloonIcon { None = 0, Info = 1, Warning = 2, Error = 3 }

        public event DoubleClickEventHandler DoubleClick;

        private readonly System.Windows.Forms.NotifyIcon _icon = new System.Windows.Forms.NotifyIcon();

        public NotifyIcon()
        {
            _icon.DoubleClick += (s, e) => DoubleClick?.Invoke(this, e);
        }

        public ContextMenu ContextMenu { get { return _icon.ContextMenu; } set { _icon.ContextMenu = value; } }
        public Icon Icon { get { return _icon.Icon; } set { _icon.Icon = value; } }
        public string Text { get { return _icon.Text; } set { _icon.Text = value != null && value.Length > 63 ? value.Substring(0, 63) : value; } }
        public bool Visible { get { return _icon.Visible; } set { _icon.Visible = value; } }

        /// <summary>Shows a balloon tip above the tray icon for timeout milliseconds.</summary>
        public void ShowBalloon(EBalloonIcon icon, string text, string title, int timeout)
        {
            _icon.BalloonTipIcon = (ToolTipIcon)(int)icon;
            _icon.BalloonTipText = text;
            _icon.BalloonTipTitle = title;
            _icon.ShowBalloonTip(timeout);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                _icon.Visible = false;
                _icon.Dispose();
            }
            base.Dispose(disposing);
        }
    }
}
