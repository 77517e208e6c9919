/*
 * Hosts the property editor supplied by an AppStylistSupport object in a fixed tool window and
 * shows it only while something is selected. The constructor checks both arguments and sizes the
 * window so its client area fits the editor's preferred size. It then docks the editor over a
 * placeholder label and subscribes to selection-name changes. The selection handler retitles the
 * window and shows or hides it. Closing is turned into hiding, so the same instance and its editor
 * stay alive for the next selection.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.Resources;
using Infragistics.Win;
using Infragistics.Win.AppStyling;
using Infragistics.Win.AppStyling.Runtime;

namespace Infragistics.Win.AppStyling.Runtime
{
	/// <summary>
	/// Summary description for PropertiesForm.
	/// </summary>
	internal class PropertiesForm : System.Windows.Forms.Form
	{
		private System.ComponentModel.Container components = null;
        /// <summary>
        /// Supplies the hosted editor and the selected-object name; set once by the two-argument
        /// constructor and read by the selection handler.
        /// </summary>
        private AppStylistSupport _appStylistSupport = null;
        private MainForm _mainForm = null;
        private System.Windows.Forms.Panel pnlProperties;
        private Infragistics.Win.Misc.UltraLabel ultraLabel1;

		/// <summary>
		/// Leaves both references null and subscribes to nothing, so selection changes never reach
		/// a form built this way.
		/// </summary>
		public PropertiesForm()
		{
			InitializeComponent();
		}

        public PropertiesForm( AppStylistSupport appStylistSupport, MainForm mainForm )
        {
            InitializeComponent();
            
            if ( appStylistSupport == null )
            {
                throw new ArgumentNullException( "appStylistSupport" );
            }

            if ( mainForm == null )
            {
                throw new ArgumentNullException( "mainForm" );
            }

            StyleUtilities.SynchronizeComponentRoleSettingsOnChildren( this, false, null, true );

            _appStylistSupport = appStylistSupport;
            _mainForm = mainForm;

            //----------------------------------------------------------------------------------------------------
            // Resize ourselves according to how big our contents are.
            //
            int widthDelta = this.Size.Width - this.ClientSize.Width;
            int heightDelta = this.Size.Height - this.ClientSize.Height;

            // The deltas are the border and caption thickness, measured before resizing, so adding
            // them keeps the client area equal to the preferred size; e.g. preferred 600x300 with
            // deltas 6 and 25 gives Size 606x325.
            Size preferredSize = _appStylistSupport.PropertyEditor.GetPreferredSize();
            this.Size = new Size( preferredSize.Width + widthDelta, preferredSize.Height + heightDelta );
            
            //----------------------------------------------------------------------------------------------------
            // Tuck our control (which came from the AppStylistSupport object) into 
            // our modal dialog and place it in the middle of the form making it 
            // fully visible and fully editable.
            //
            this.pnlProperties.Controls.Add( _appStylistSupport.PropertyEditor );
            _appStylistSupport.PropertyEditor.Dock = DockStyle.Fill;
            _appStylistSupport.PropertyEditor.Visible = true;
            // Bringing the editor to the front puts it above ultraLabel1 in the panel's z-order,
            // so the placeholder text stays hidden behind it.
            _appStylistSupport.PropertyEditor.BringToFront();

            //----------------------------------------------------------------------------------------------------
            // Hide/Show this window when the selection changes, including
            // changing Text.
            _appStylistSupport.SelectedObjectNameChanged += new System.EventHandler( this.OnAppStylerDialogSelectedObjectNameChanged );
        }

		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
            Infragistics.Win.Appearance appearance1 = new Infragistics.Win.Appearance();
            this.pnlProperties = new System.Windows.Forms.Panel();
            this.ultraLabel1 = new Infragistics.Win.Misc.UltraLabel();
            this.pnlProperties.SuspendLayout();
            this.SuspendLayout();
            // 
            // pnlProperties
            // 
            this.pnlProperties.Controls.AddRange(new System.Windows.Forms.Control[] {
            this.ultraLabel1});
            this.pnlProperties.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pnlProperties.Name = "pnlProperties";
            this.pnlProperties.Size = new System.Drawing.Size(1064, 254);
            this.pnlProperties.TabIndex = 0;
            // 
            // ultraLabel1
            // 
            appearance1.ForeColor = System.Drawing.Color.Silver;
            appearance1.TextHAlignAsString = "Center";
            appearance1.TextVAlignAsString = "Middle";
            this.ultraLabel1.Appearance = appearance1;
            this.ultraLabel1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.ultraLabel1.Font = new System.Drawing.Font("Microsoft Sans Serif", 24F);
            this.ultraLabel1.Name = "ultraLabel1";
            this.ultraLabel1.Size = new System.Drawing.Size(1064, 254);
            this.ultraLabel1.TabIndex = 0;
            this.ultraLabel1.Text = "<Nothing Currently Selected>";
            // 
            // PropertiesForm
            // 
            this.AutoScale = false;
            this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
            this.ClientSize = new System.Drawing.Size(1064, 254);
            this.Controls.AddRange(new System.Windows.Forms.Control[] {
            this.pnlProperties});
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.Name = "PropertiesForm";
            this.StartPosition = System.Windows.Forms.FormStartPosition.Manual;
            this.Text = "PropertiesForm";
            this.Closing += new System.ComponentModel.CancelEventHandler(this.PropertiesForm_Closing);
            this.Activated += new System.EventHandler(this.PropertiesForm_Activated);
            this.pnlProperties.ResumeLayout(false);
            this.ResumeLayout(false);

        }
		#endregion

        /// <summary>
        /// A non-empty name retitles the window and shows it; a null or empty name hides it first
        /// and then sets the fallback title.
        /// </summary>
        private void OnAppStylerDialogSelectedObjectNameChanged( object sender, System.EventArgs e )
        {
            string name = _appStylistSupport.SelectedObjectName;

            if ( name != null && name.Length > 0 )
            {
                this.Text = "Settings for '" + name + "'";
                this.Show();
            }
            else
            {
                this.Hide();
                this.Text = "Nothing Selected";
            }
        }

        private void PropertiesForm_Activated(object sender, System.EventArgs e)
        {
        }

        /// <summary>
        /// Cancelling the close keeps the form and the docked editor undisposed, so a later
        /// selection can simply show it again.
        /// </summary>
        private void PropertiesForm_Closing(object sender, System.ComponentModel.CancelEventArgs e)
        {
            e.Cancel = true;
            this.Hide();
        }
    }
}
