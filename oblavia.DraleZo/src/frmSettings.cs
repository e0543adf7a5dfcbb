/*
 * Shows an options dialog that loads the shell's splash and analytics flags and, when a module is
 * given, a font picker filled with the installed font families. Modules can add their own pages
 * through AddSettingsTab before the dialog is shown. On OK, the shell settings are saved first,
 * then the font is applied, then each page's IAcceptSettings controls are told to commit. Cancel
 * saves nothing.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using GoogleAnalytics;

namespace oblavia.DraleZo
{
    /// <summary>
    /// Options dialog (Tools, Options). The General tab holds the shell's own settings and, when a
    /// module is active, its default font; a module's own page is added by AddSettingsTab. OK hands
    /// every page that implements IAcceptSettings its AcceptSettings call.
    /// </summary>
    public class frmSettings : System.Windows.Forms.Form
    {
        /// <summary>
        /// Null when no module is active, which disables the font picker and skips the font step on
        /// OK.
        /// </summary>
        private IMainControl m_MainControl;

        private System.Windows.Forms.TabControl tcSettings;
        private System.Windows.Forms.TabPage tpGeneral;
        private System.Windows.Forms.CheckBox chkShowSplash;
        private System.Windows.Forms.CheckBox chkAnalytics;
        private System.Windows.Forms.Label lblFont;
        private System.Windows.Forms.ComboBox cboFont;
        private System.Windows.Forms.Button btnOK;
        private System.Windows.Forms.Button btnCancel;

        /// <param name="mc">The active module, or null when none is loaded.</param>
        /// <param name="owner">The window that owns the dialog.</param>
        public frmSettings(IMainControl mc, Form owner)
        {
            InitializeComponent();
            m_MainControl = mc;
            Owner = owner;

            chkShowSplash.Checked = Properties.Settings.Default.showSplash;
            chkAnalytics.Checked = oblavia.Properties.Settings.Default.AnalyticsEnabled;

            lblFont.Enabled = cboFont.Enabled = (mc != null);
            if (mc != null)
            {
                foreach (FontFamily family in FontFamily.Families)
                {
                    cboFont.Items.Add(family.Name);
                }
                // The combo keeps its default editable style, so a font name missing from the list
                // still shows as typed text.
                cboFont.Text = mc.DefaultFont;
            }
        }

        /// <summary>
        /// Adds a module's settings control on its own page.
        /// </summary>
        public void AddSettingsTab(Control settingsTab)
        {
            TabPage page = new TabPage(Localizable.ModuleSettings);
            // Fill docking makes the module control take up the whole page, since the page has no
            // layout of its own.
            settingsTab.Dock = DockStyle.Fill;
            page.Controls.Add(settingsTab);
            tcSettings.TabPages.Add(page);
        }

        private void btnOK_Click(object sender, EventArgs e)
        {
            Properties.Settings.Default.showSplash = chkShowSplash.Checked;
            // The splash flag and the analytics flag live in separate settings objects, so each is
            // saved by its own call.
            if (MonoSupport.IsRunningOnMono)
            {
                Properties.Settings.Default.SaveMono();
            }
            else
            {
                Properties.Settings.Default.Save();
            }

            oblavia.Properties.Settings.Default.AnalyticsEnabled = chkAnalytics.Checked;
            oblavia.Properties.Settings.Default.SaveXPlat();
            // Applying the flag right away changes analytics for the running session, not only for
            // the next start.
            AbstractHit.Enabled = chkAnalytics.Checked;

            // An empty box or an unchanged name skips the setter, so the module only sees real
            // changes.
            if (m_MainControl != null && !string.IsNullOrEmpty(cboFont.Text) && cboFont.Text != m_MainControl.DefaultFont)
            {
                m_MainControl.DefaultFont = cboFont.Text;
            }

            foreach (TabPage page in tcSettings.TabPages)
            {
                // Only direct children of each page are checked. A control added by AddSettingsTab
                // qualifies, but controls nested deeper are not called.
                foreach (Control control in page.Controls)
                {
                    IAcceptSettings accept = control as IAcceptSettings;
                    if (accept != null)
                    {
                        accept.AcceptSettings();
                    }
                }
            }
            // Setting DialogResult closes the modal dialog and returns OK to the caller.
            DialogResult = DialogResult.OK;
        }

        private void InitializeComponent()
        {
            this.tcSettings = new System.Windows.Forms.TabControl();
            this.tpGeneral = new System.Windows.Forms.TabPage();
            this.chkShowSplash = new System.Windows.Forms.CheckBox();
            this.chkAnalytics = new System.Windows.Forms.CheckBox();
            this.lblFont = new System.Windows.Forms.Label();
            this.cboFont = new System.Windows.Forms.ComboBox();
            this.btnOK = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.tcSettings.SuspendLayout();
            this.tpGeneral.SuspendLayout();
            this.SuspendLayout();
            // 
            // tcSettings
            // 
            this.tcSettings.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            this.tcSettings.Controls.Add(this.tpGeneral);
            this.tcSettings.Location = new System.Drawing.Point(12, 12);
            this.tcSettings.Name = "tcSettings";
            this.tcSettings.Size = new System.Drawing.Size(456, 300);
            this.tcSettings.TabIndex = 0;
            // 
            // tpGeneral
            // 
            this.tpGeneral.Controls.AddRange(new System.Windows.Forms.Control[] { this.chkShowSplash, this.chkAnalytics, this.lblFont, this.cboFont });
            this.tpGeneral.Name = "tpGeneral";
            this.tpGeneral.Padding = new System.Windows.Forms.Padding(3);
            this.tpGeneral.Text = "General";
            // 
            // chkShowSplash
            // 
            this.chkShowSplash.AutoSize = true;
            this.chkShowSplash.Location = new System.Drawing.Point(12, 16);
            this.chkShowSplash.Name = "chkShowSplash";
            this.chkShowSplash.TabIndex = 0;
            this.chkShowSplash.Text = "Show the module list at start-up";
            // 
            // chkAnalytics
            // 
            this.chkAnalytics.AutoSize = true;
            this.chkAnalytics.Location = new System.Drawing.Point(12, 42);
            this.chkAnalytics.Name = "chkAnalytics";
            this.chkAnalytics.TabIndex = 1;
            this.chkAnalytics.Text = "Send anonymous usage data";
            // 
            // lblFont / cboFont
            // 
            this.lblFont.AutoSize = true;
            this.lblFont.Location = new System.Drawing.Point(12, 78);
            this.lblFont.Name = "lblFont";
            this.lblFont.Text = "Default label font:";
            this.cboFont.Location = new System.Drawing.Point(130, 75);
            this.cboFont.Name = "cboFont";
            this.cboFont.Size = new System.Drawing.Size(220, 21);
            this.cboFont.TabIndex = 2;
            // 
            // btnOK
            // 
            this.btnOK.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right;
            this.btnOK.Location = new System.Drawing.Point(312, 325);
            this.btnOK.Name = "btnOK";
            this.btnOK.Size = new System.Drawing.Size(75, 23);
            this.btnOK.TabIndex = 1;
            this.btnOK.Text = "OK";
            this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right;
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Location = new System.Drawing.Point(393, 325);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(75, 23);
            this.btnCancel.TabIndex = 2;
            this.btnCancel.Text = "Cancel";
            // 
            // frmSettings
            // 
            this.AcceptButton = this.btnOK;
            this.CancelButton = this.btnCancel;
            this.ClientSize = new System.Drawing.Size(480, 360);
            this.Controls.AddRange(new System.Windows.Forms.Control[] { this.tcSettings, this.btnOK, this.btnCancel });
            this.MinimizeBox = false;
            this.Name = "frmSettings";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Options";
            this.tpGeneral.ResumeLayout(false);
            this.tpGeneral.PerformLayout();
            this.tcSettings.ResumeLayout(false);
            this.ResumeLayout(false);
        }
    }
}
