/*
 * Shows each entry of a name-keyed table as a large 64x64 icon in a single-select list, in
 * current-culture name order. The last-used module starts selected. OK is enabled only while an
 * item is selected, and activating an item closes the dialog the same way OK does.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Windows.Forms;

namespace oblavia.DraleZo
{
    /// <summary>
    /// Module picker shown at start-up (while showSplash is set) and from the Modules button. It
    /// lists the modules table of frmPrinting (name to cModule) with each module's icon; OK returns
    /// the chosen key in ModuleName.
    /// </summary>
    public class frmSplash : System.Windows.Forms.Form
    {
        private System.Windows.Forms.ListView lvModules;
        private System.Windows.Forms.ImageList ilModules;
        private System.Windows.Forms.Button btnOK;
        private System.Windows.Forms.Button btnCancel;

        public frmSplash(Hashtable modules)
        {
            InitializeComponent();

            List<string> names = new List<string>();
            foreach (string name in modules.Keys)
            {
                names.Add(name);
            }
            // Hashtable keys come back in no fixed order, so they are sorted to give a stable,
            // alphabetical list.
            names.Sort(StringComparer.CurrentCulture);

            foreach (string name in names)
            {
                // The icon is stored under the module name, and the next line uses that same name
                // as the item's image key.
                ilModules.Images.Add(name, (modules[name] as cModule).Icon);
                ListViewItem item = lvModules.Items.Add(name, name);
                // The last module used starts selected.
                item.Selected = (name == Properties.Settings.Default.ilsLastModule);
            }
            // With an empty table or no match for the saved module, OK starts disabled.
            btnOK.Enabled = lvModules.SelectedItems.Count > 0;
        }

        /// <summary>
        /// The selected module's key in the modules table, or empty when none is selected.
        /// </summary>
        public string ModuleName
        {
            // MultiSelect is off, so index 0 is the only possible selection.
            get { return lvModules.SelectedItems.Count > 0 ? lvModules.SelectedItems[0].Text : string.Empty; }
        }

        private void lvModules_SelectedIndexChanged(object sender, EventArgs e)
        {
            btnOK.Enabled = lvModules.SelectedItems.Count > 0;
        }

        private void lvModules_ItemActivate(object sender, EventArgs e)
        {
            // Setting DialogResult closes the modal dialog with the same result as the OK button.
            DialogResult = DialogResult.OK;
        }

        private void InitializeComponent()
        {
            this.lvModules = new System.Windows.Forms.ListView();
            this.ilModules = new System.Windows.Forms.ImageList();
            this.btnOK = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // ilModules
            // 
            this.ilModules.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit;
            this.ilModules.ImageSize = new System.Drawing.Size(64, 64);
            // 
            // lvModules
            // 
            this.lvModules.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            this.lvModules.HideSelection = false;
            this.lvModules.LargeImageList = this.ilModules;
            this.lvModules.Location = new System.Drawing.Point(12, 12);
            this.lvModules.MultiSelect = false;
            this.lvModules.Name = "lvModules";
            this.lvModules.Size = new System.Drawing.Size(536, 300);
            this.lvModules.TabIndex = 0;
            this.lvModules.SelectedIndexChanged += new System.EventHandler(this.lvModules_SelectedIndexChanged);
            this.lvModules.ItemActivate += new System.EventHandler(this.lvModules_ItemActivate);
            // 
            // btnOK
            // 
            this.btnOK.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right;
            this.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.btnOK.Location = new System.Drawing.Point(392, 325);
            this.btnOK.Name = "btnOK";
            this.btnOK.Size = new System.Drawing.Size(75, 23);
            this.btnOK.TabIndex = 1;
            this.btnOK.Text = "OK";
            // 
            // btnCancel
            // 
            this.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right;
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Location = new System.Drawing.Point(473, 325);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(75, 23);
            this.btnCancel.TabIndex = 2;
            this.btnCancel.Text = "Cancel";
            // 
            // frmSplash
            // 
            this.AcceptButton = this.btnOK;
            this.CancelButton = this.btnCancel;
            this.ClientSize = new System.Drawing.Size(560, 360);
            this.Controls.AddRange(new System.Windows.Forms.Control[] { this.lvModules, this.btnOK, this.btnCancel });
            this.MinimizeBox = false;
            this.Name = "frmSplash";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Modules";
            this.ResumeLayout(false);
        }
    }
}
