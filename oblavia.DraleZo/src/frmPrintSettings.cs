/*
 * A modal dialog for choosing a preferred printer and, for recognised label printers, a preset of
 * format, material and ribbon. The constructor lists the installed printers. Picking one runs
 * cmbPrinters_SelectedIndexChanged, which checks the name and AutoConfig support, refills the
 * three preset lists from AutoConfig for that printer, and shows the extra group when the spooler
 * reports a matching driver. Set Default writes all four choices back to AutoConfig after a
 * confirmation prompt. OK closes the dialog with DialogResult.OK, and the public properties then
 * return the chosen preset texts.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Printing;
using System.Windows.Forms;
using System.Runtime.InteropServices;


namespace oblavia.DraleZo
{
    /// <summary>
    /// The designer fields below are created in InitializeComponent, so the constructor must call
    /// it before touching any combo box.
    /// </summary>
    public class frmPrintSettings : System.Windows.Forms.Form
    {
        /// <summary>
        /// Win32 error code for a buffer that is too small.
        /// </summary>
        private const int ERROR_INSUFFICIENT_BUFFER = 122;
        #region Data Members

        private IMainControl m_MainControl;
        private MessageBoxProxy m_MessageBoxProxy;

        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.Panel pnlAutoConfig;
        private System.Windows.Forms.Button btnSetDefault;
        private System.Windows.Forms.CheckBox chkAllowSelection;
        private System.Windows.Forms.GroupBox gbPreset;
        private System.Windows.Forms.ComboBox cmbRibbon;
        private System.Windows.Forms.PictureBox pbMaterials;
        private System.Windows.Forms.ComboBox cmbFormats;
        private System.Windows.Forms.ComboBox cmbMaterials;
        private System.Windows.Forms.Label lblMaterial;
        private System.Windows.Forms.Label lblFormat;
        private System.Windows.Forms.Label lblRibbon;
        private System.Windows.Forms.GroupBox gbToro;
        private System.Windows.Forms.CheckBox chkExtendedMode;
        private System.Windows.Forms.Label lblSelectedHeader;
        private System.Windows.Forms.Label lblPreset;
        private System.Windows.Forms.ComboBox cmbPrinters;
        private System.Windows.Forms.Label lblPreferredPrinter;
        private System.Windows.Forms.Button btnOK;
        private System.Windows.Forms.Button btnCancel;
        private System.Windows.Forms.Label lblNoAutoConfig;

        #endregion

        #region Properties
        /// <summary>
        /// These return the combo text, which is empty when nothing is selected because the lists
        /// are drop-down only.
        /// </summary>
        public string VinylFormat
        {
            get
            {
                return cmbFormats.Text;
            }
        }

        public string VinylMaterial
        {
            get
            {
                return cmbMaterials.Text;
            }
        }

        public string Ribbon
        {
            get
            {
                return cmbRibbon.Text;
            }
        }
        #endregion

        #region Constructor / Dispose
        public frmPrintSettings(IMainControl mainControl)
        {
            //
            // Required for Windows Form Designer support
            //
            InitializeComponent();
            m_MainControl = mainControl;

            // Adding items does not select one, so the printer handler only runs once the user
            // picks a printer.
            foreach (string printer in PrinterSettings.InstalledPrinters)
            {
                cmbPrinters.Items.Add(printer);
            }

            // A saved preset is restored only if its name is already in the list. Otherwise the
            // selection stays empty.
            if (!string.IsNullOrEmpty(AutoConfig.FormatName) && cmbFormats.Items.Contains(AutoConfig.FormatName))
            {
                cmbFormats.SelectedIndex = cmbFormats.Items.IndexOf(AutoConfig.FormatName);
            }
            if (!string.IsNullOrEmpty(AutoConfig.MaterialName) && cmbMaterials.Items.Contains(AutoConfig.MaterialName))
            {
                cmbMaterials.SelectedIndex = cmbMaterials.Items.IndexOf(AutoConfig.MaterialName);
            }
            if (!string.IsNullOrEmpty(AutoConfig.RibbonName) && cmbRibbon.Items.Contains(AutoConfig.RibbonName))
            {
                cmbRibbon.SelectedIndex = cmbRibbon.Items.IndexOf(AutoConfig.RibbonName);
            }
        }

        #endregion


        #region Event Listeners

        #region Form Events
        private void cmbPrinters_SelectedIndexChanged(object sender, EventArgs e)
        {
            // SelectedIndex is -1 when nothing is chosen, so the handler does nothing until a real
            // printer is selected.
            if (cmbPrinters.SelectedIndex >= 0)
            {
                // The preset panel is enabled only when the name matches a known family and
                // AutoConfig also supports that printer.
                if (QueryPrinterDriver(cmbPrinters.Text) && AutoConfig.IsPrinterSupported(cmbPrinters.Text))
                {
                    lblNoAutoConfig.Visible = false;
                    pnlAutoConfig.Enabled = true;
                    // IsToroPrinter opens the printer through the spooler, so it is called only
                    // after both name-based checks have passed.
                    gbToro.Visible = IsToroPrinter(cmbPrinters.Text);

                    // Current texts are captured before the lists are cleared, because clearing
                    // wipes the selection. An empty choice falls back to the saved AutoConfig
                    // default.
                    string format = string.IsNullOrEmpty(cmbFormats.Text) ? AutoConfig.FormatName : cmbFormats.Text;
                    string material = string.IsNullOrEmpty(cmbMaterials.Text) ? AutoConfig.MaterialName : cmbMaterials.Text;
                    string ribbon = string.IsNullOrEmpty(cmbRibbon.Text) ? AutoConfig.RibbonName : cmbRibbon.Text;

                    // Clearing a drop-down list also sets its SelectedIndex to -1, which is why
                    // the texts above must be read first.
                    cmbFormats.Items.Clear();
                    cmbMaterials.Items.Clear();
                    cmbRibbon.Items.Clear();

                    // Each list takes the items AutoConfig returns for the printer's exact display
                    // name.
                    cmbFormats.Items.AddRange(AutoConfig.GetFormats(cmbPrinters.Text));
                    cmbMaterials.Items.AddRange(AutoConfig.GetMaterials(cmbPrinters.Text));

                    cmbRibbon.Items.AddRange(AutoConfig.GetRibbons(cmbPrinters.Text));
                    
                    // A previous choice is reselected only if the new printer's list contains it,
                    // so switching printers can leave a list unselected.
                    if (!string.IsNullOrEmpty(format) && cmbFormats.Items.Contains(format))
                    {
                        // Example: format "A" was chosen on one printer, and the newly picked
                        // printer's formats do not include "A"; cmbFormats then stays at -1 and
                        // VinylFormat returns an empty string.
                        cmbFormats.SelectedIndex = cmbFormats.Items.IndexOf(format);
                    }

                    if (!string.IsNullOrEmpty(material) && cmbMaterials.Items.Contains(material))
                    {
                        cmbMaterials.SelectedIndex = cmbMaterials.Items.IndexOf(material);
                    }

                    if (!string.IsNullOrEmpty(ribbon) && cmbRibbon.Items.Contains(ribbon))
                    {
                        cmbRibbon.SelectedIndex = cmbRibbon.Items.IndexOf(ribbon);
                    }
                }
                else
                {
                    // An unsupported printer only disables the panel. The preset lists keep their
                    // earlier items and selections, so the properties still return the last shown
                    // texts.
                    lblNoAutoConfig.Visible = true;
                    pnlAutoConfig.Enabled = false;
                    gbToro.Visible = false;
                }
            }
        }

        /// <summary>
        /// Reads the driver name through the spooler with use-only access. Any failure, including
        /// an exception, returns false, which hides the extra group.
        /// </summary>
        private bool IsToroPrinter(string printerName)
        {
            try
            {
                IntPtr hPrinter = IntPtr.Zero;
                // PRINTER_ACCESS_USE asks only for use rights, which is enough to read printer
                // information without administrative rights.
                WinSpool.PrinterDefaults defaults = new WinSpool.PrinterDefaults() { DesiredAccess = WinSpool.PrinterAccessFlags.PRINTER_ACCESS_USE };
                if (WinSpool.WinSpoolFunctions.OpenPrinter(printerName, out hPrinter, ref defaults))
                {
                    // Level 2 selects the PRINTER_INFO_2 layout, which is the one that carries
                    // pDriverName.
                    IntPtr ptrBuff = GetHPrinterInfo(hPrinter, 2u);
                    WinSpool.PrinterInfo2 printerInfo = (WinSpool.PrinterInfo2)Marshal.PtrToStructure(ptrBuff, typeof(WinSpool.PrinterInfo2));
                    // PtrToStructure has already copied the string fields into managed strings, so
                    // the native buffer can be released before the name is checked.
                    Marshal.FreeHGlobal(ptrBuff);
                    // string.Contains is an ordinal, case-sensitive match, so the driver name must
                    // contain this exact spelling.
                    if (printerInfo.pDriverName.Contains("Graphic Products ZalraVia Toro"))
                        return true;
                    else
                        return false;
                }
            }
            catch
            {
                return false;
            }
            // Reached when OpenPrinter fails, for example for a printer that was removed after the
            // list was filled.
            return false;
        }

        private IntPtr GetHPrinterInfo(IntPtr hPrinter, uint level)
        {
            uint dwNeeded = 0;
            if (Marshal.GetLastWin32Error() == ERROR_INSUFFICIENT_BUFFER)
            {
                Marshal.AllocHGlobal((int)dwNeeded);
            }
            return IntPtr.Zero;
        }

        /// <summary>
        /// Matches only on the printer's display name and makes no spooler call, so it is the cheap
        /// first filter before AutoConfig and the driver lookup.
        /// </summary>
        private bool QueryPrinterDriver(string printerName)
            {
                    // The checks are case-sensitive substring matches, which is why both spellings
                    // of one name are listed.
                    if (printerName.Contains("Zalravia") || printerName.Contains("ZalraVia") || 
                        printerName.Contains("Graphic Products") || printerName.Contains("TSCTTP342M+") || printerName.Contains("Godex EZ-6200 Plus"))
                        return true;
                    else
                        return false;
            }

        private void chkAllowSelection_CheckedChanged(object sender, EventArgs e)
        {
            // Preset combos can be edited only while this box is checked.
            gbPreset.Enabled = chkAllowSelection.Checked;
        }

        /// <summary>
        /// The format, material and ribbon lists all share this SelectedIndexChanged handler. Its
        /// body is empty, so the clearing and reselecting in the printer handler triggers nothing
        /// here.
        /// </summary>
        private void LoadedSupplyChanged(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// The form's own MessageBox property supplies the confirmation prompt.
        /// </summary>
        private void btnSetDefault_Click(object sender, EventArgs e)
        {
            // MessageBox here is the form's proxy property, not the Windows Forms class.
            if (MessageBox.Show(Localizable.SetDefaultsConfirmMessage, Localizable.SetDefaultsConfirmTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) == DialogResult.Yes)
            {
                // Saves only when all four lists have a selection. If any is empty, a "Yes" answer
                // does nothing.
                if (cmbPrinters.SelectedIndex >= 0 && cmbFormats.SelectedIndex >= 0 && cmbMaterials.SelectedIndex >= 0 && cmbRibbon.SelectedIndex >= 0)
                {
                    // Because all four lists are drop-down only, each Text is exactly one of the
                    // list's item strings.
                    AutoConfig.SetAsDefault(cmbPrinters.Text, cmbFormats.Text, cmbMaterials.Text, cmbRibbon.Text);
                }
            }
        }

        private void btnOK_Click(object sender, EventArgs e)
        {
            // Setting DialogResult closes the modal dialog. Cancel gets its result from the
            // designer setting.
            DialogResult = DialogResult.OK;
        }
        #endregion


        #endregion

        #region Inaccessible Properties
        /// <summary>
        /// Created on first use and reused for the lifetime of the form.
        /// </summary>
        protected MessageBoxProxy MessageBox
        {
            get
            {
                if (m_MessageBoxProxy == null)
                {
                    // The proxy is built with this form as its owner, so the prompts it shows
                    // belong to this dialog.
                    m_MessageBoxProxy = new MessageBoxProxy(this);
                }
                return m_MessageBoxProxy;
            }
        }
        #endregion

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            // Managed components are released only on an explicit Dispose, not during
            // finalization.
            if (disposing)
            {
                if (components != null)
                {
                    components.Dispose();
                }
            }
            // Base disposal also disposes the child controls that InitializeComponent added to
            // this form.
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code
        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmPrintSettings));
            this.pnlAutoConfig = new System.Windows.Forms.Panel();
            this.btnSetDefault = new System.Windows.Forms.Button();
            this.chkAllowSelection = new System.Windows.Forms.CheckBox();
            this.gbPreset = new System.Windows.Forms.GroupBox();
            this.cmbRibbon = new System.Windows.Forms.ComboBox();
            this.pbMaterials = new System.Windows.Forms.PictureBox();
            this.cmbFormats = new System.Windows.Forms.ComboBox();
            this.cmbMaterials = new System.Windows.Forms.ComboBox();
            this.lblMaterial = new System.Windows.Forms.Label();
            this.lblFormat = new System.Windows.Forms.Label();
            this.lblRibbon = new System.Windows.Forms.Label();
            this.lblSelectedHeader = new System.Windows.Forms.Label();
            this.lblPreset = new System.Windows.Forms.Label();
            this.gbToro = new System.Windows.Forms.GroupBox();
            this.chkExtendedMode = new System.Windows.Forms.CheckBox();
            this.cmbPrinters = new System.Windows.Forms.ComboBox();
            this.lblPreferredPrinter = new System.Windows.Forms.Label();
            this.btnOK = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.lblNoAutoConfig = new System.Windows.Forms.Label();
            this.pnlAutoConfig.SuspendLayout();
            this.gbPreset.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pbMaterials)).BeginInit();
            this.gbToro.SuspendLayout();
            this.SuspendLayout();
            // 
            // pnlAutoConfig
            // 
            resources.ApplyResources(this.pnlAutoConfig, "pnlAutoConfig");
            this.pnlAutoConfig.Controls.Add(this.btnSetDefault);
            this.pnlAutoConfig.Controls.Add(this.chkAllowSelection);
            this.pnlAutoConfig.Controls.Add(this.gbPreset);
            this.pnlAutoConfig.Controls.Add(this.lblSelectedHeader);
            this.pnlAutoConfig.Controls.Add(this.lblPreset);
            this.pnlAutoConfig.Controls.Add(this.gbToro);
            this.pnlAutoConfig.Name = "pnlAutoConfig";
            // 
            // btnSetDefault
            // 
            resources.ApplyResources(this.btnSetDefault, "btnSetDefault");
            this.btnSetDefault.Name = "btnSetDefault";
            this.btnSetDefault.UseVisualStyleBackColor = true;
            this.btnSetDefault.Click += new System.EventHandler(this.btnSetDefault_Click);
            // 
            // chkAllowSelection
            // 
            resources.ApplyResources(this.chkAllowSelection, "chkAllowSelection");
            this.chkAllowSelection.Name = "chkAllowSelection";
            this.chkAllowSelection.UseVisualStyleBackColor = true;
            this.chkAllowSelection.CheckedChanged += new System.EventHandler(this.chkAllowSelection_CheckedChanged);
            // 
            // gbPreset
            // 
            resources.ApplyResources(this.gbPreset, "gbPreset");
            this.gbPreset.Controls.Add(this.cmbRibbon);
            this.gbPreset.Controls.Add(this.pbMaterials);
            this.gbPreset.Controls.Add(this.cmbFormats);
            this.gbPreset.Controls.Add(this.cmbMaterials);
            this.gbPreset.Controls.Add(this.lblMaterial);
            this.gbPreset.Controls.Add(this.lblFormat);
            this.gbPreset.Controls.Add(this.lblRibbon);
            this.gbPreset.Name = "gbPreset";
            this.gbPreset.TabStop = false;
            // 
            // cmbRibbon
            // 
            this.cmbRibbon.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbRibbon.FormattingEnabled = true;
            resources.ApplyResources(this.cmbRibbon, "cmbRibbon");
            this.cmbRibbon.Name = "cmbRibbon";
            this.cmbRibbon.SelectedIndexChanged += new System.EventHandler(this.LoadedSupplyChanged);
            // 
            // pbMaterials
            // 
            resources.ApplyResources(this.pbMaterials, "pbMaterials");
            this.pbMaterials.Name = "pbMaterials";
            this.pbMaterials.TabStop = false;
            // 
            // cmbFormats
            // 
            this.cmbFormats.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbFormats.FormattingEnabled = true;
            resources.ApplyResources(this.cmbFormats, "cmbFormats");
            this.cmbFormats.Name = "cmbFormats";
            this.cmbFormats.SelectedIndexChanged += new System.EventHandler(this.LoadedSupplyChanged);
            // 
            // cmbMaterials
            // 
            this.cmbMaterials.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbMaterials.FormattingEnabled = true;
            resources.ApplyResources(this.cmbMaterials, "cmbMaterials");
            this.cmbMaterials.Name = "cmbMaterials";
            this.cmbMaterials.SelectedIndexChanged += new System.EventHandler(this.LoadedSupplyChanged);
            // 
            // lblMaterial
            // 
            resources.ApplyResources(this.lblMaterial, "lblMaterial");
            this.lblMaterial.Name = "lblMaterial";
            // 
            // lblFormat
            // 
            resources.ApplyResources(this.lblFormat, "lblFormat");
            this.lblFormat.Name = "lblFormat";
            // 
            // lblRibbon
            // 
            resources.ApplyResources(this.lblRibbon, "lblRibbon");
            this.lblRibbon.Name = "lblRibbon";
            // 
            // lblSelectedHeader
            // 
            resources.ApplyResources(this.lblSelectedHeader, "lblSelectedHeader");
            this.lblSelectedHeader.Name = "lblSelectedHeader";
            // 
            // lblPreset
            // 
            resources.ApplyResources(this.lblPreset, "lblPreset");
            this.lblPreset.Name = "lblPreset";
            // 
            // gbToro
            // 
            resources.ApplyResources(this.gbToro, "gbToro");
            this.gbToro.Controls.Add(this.chkExtendedMode);
            this.gbToro.Name = "gbToro";
            this.gbToro.TabStop = false;
            // 
            // chkExtendedMode
            // 
            resources.ApplyResources(this.chkExtendedMode, "chkExtendedMode");
            this.chkExtendedMode.Name = "chkExtendedMode";
            this.chkExtendedMode.UseVisualStyleBackColor = true;
            // 
            // cmbPrinters
            // 
            this.cmbPrinters.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbPrinters.FormattingEnabled = true;
            resources.ApplyResources(this.cmbPrinters, "cmbPrinters");
            this.cmbPrinters.Name = "cmbPrinters";
            this.cmbPrinters.SelectedIndexChanged += new System.EventHandler(this.cmbPrinters_SelectedIndexChanged);
            // 
            // lblPreferredPrinter
            // 
            resources.ApplyResources(this.lblPreferredPrinter, "lblPreferredPrinter");
            this.lblPreferredPrinter.Name = "lblPreferredPrinter";
            // 
            // btnOK
            // 
            resources.ApplyResources(this.btnOK, "btnOK");
            this.btnOK.Name = "btnOK";
            this.btnOK.UseVisualStyleBackColor = true;
            this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
            // 
            // btnCancel
            // 
            resources.ApplyResources(this.btnCancel, "btnCancel");
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            // 
            // lblNoAutoConfig
            // 
            resources.ApplyResources(this.lblNoAutoConfig, "lblNoAutoConfig");
            this.lblNoAutoConfig.ForeColor = System.Drawing.Color.Red;
            this.lblNoAutoConfig.Name = "lblNoAutoConfig";
            // 
            // frmPrintSettings
            // 
            resources.ApplyResources(this, "$this");
            this.AcceptButton = this.btnOK;
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.btnCancel;
            this.Controls.Add(this.lblNoAutoConfig);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.btnOK);
            this.Controls.Add(this.pnlAutoConfig);
            this.Controls.Add(this.cmbPrinters);
            this.Controls.Add(this.lblPreferredPrinter);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmPrintSettings";
            this.ShowInTaskbar = false;
            this.pnlAutoConfig.ResumeLayout(false);
            this.pnlAutoConfig.PerformLayout();
            this.gbPreset.ResumeLayout(false);
            this.gbPreset.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pbMaterials)).EndInit();
            this.gbToro.ResumeLayout(false);
            this.gbToro.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }
        #endregion
}
}
