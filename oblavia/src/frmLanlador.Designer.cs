namespace oblavia
{
    partial class frmLanlador
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
			this.components = new System.ComponentModel.Container();
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmLanlador));
			this.toolStrip1 = new System.Windows.Forms.ToolStrip();
			this.toolStripDropDownButtonDangerLevel = new System.Windows.Forms.ToolStripDropDownButton();
			this.dangerToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.cautionToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.warningToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.toolStripDropDownButtonOptions = new System.Windows.Forms.ToolStripDropDownButton();
			this.gridToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.borderToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.tsmiShowDate = new System.Windows.Forms.ToolStripMenuItem();
			this.toolStripSeparator4 = new System.Windows.Forms.ToolStripSeparator();
			this.toolStripButtonIncidentEnergy = new System.Windows.Forms.ToolStripMenuItem();
			this.toolStripButtonShowCategory = new System.Windows.Forms.ToolStripMenuItem();
			this.toolStripSeparator2 = new System.Windows.Forms.ToolStripSeparator();
			this.tsbPPE = new System.Windows.Forms.ToolStripButton();
			this.btnImportData = new System.Windows.Forms.ToolStripButton();
			this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
			this.lblProject = new System.Windows.Forms.ToolStripLabel();
			this.cboProjects = new System.Windows.Forms.ToolStripComboBox();
			this.lblAssignPrj = new System.Windows.Forms.ToolStripLabel();
			this.cboPrj = new System.Windows.Forms.ToolStripComboBox();
			this.toolStripSeparator3 = new System.Windows.Forms.ToolStripSeparator();
			this.toolStripDropDownButtonLanguage = new System.Windows.Forms.ToolStripDropDownButton();
			this.newToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.editToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.deleteToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.cbLanguage = new System.Windows.Forms.ToolStripComboBox();
			this.pDlg = new System.Windows.Forms.PrintDialog();
			this.pDoc = new System.Drawing.Printing.PrintDocument();
			this.ppDlg = new System.Windows.Forms.PrintPreviewDialog();
			this.psDlg = new System.Windows.Forms.PageSetupDialog();
			this.toolTip1 = new System.Windows.Forms.ToolTip(this.components);
			this.txtBoundary = new System.Windows.Forms.TextBox();
			this.lblWorkingDistance = new System.Windows.Forms.Label();
			this.txtVac = new System.Windows.Forms.TextBox();
			this.lblLimAppBoundary = new System.Windows.Forms.Label();
			this.lblFlashHazCat = new System.Windows.Forms.Label();
			this.lblVacShock = new System.Windows.Forms.Label();
			this.lblIncidentEnergy = new System.Windows.Forms.Label();
			this.lblFlashProtection = new System.Windows.Forms.Label();
			this.lblFlashProtBoundary = new System.Windows.Forms.Label();
			this.lblShockProtection = new System.Windows.Forms.Label();
			this.lblHeading = new System.Windows.Forms.Label();
			this.lblResAppBoundary = new System.Windows.Forms.Label();
			this.txtCategory = new System.Windows.Forms.TextBox();
			this.txtRating = new System.Windows.Forms.TextBox();
			this.txtRestricted = new System.Windows.Forms.TextBox();
			this.txtLimited = new System.Windows.Forms.TextBox();
			this.txtEquipmentid = new System.Windows.Forms.TextBox();
			this.txtCondition = new System.Windows.Forms.TextBox();
			this.lblPPEChecks = new System.Windows.Forms.Label();
			this.lblEquipmentID = new System.Windows.Forms.Label();
			this.pLanlador = new System.Windows.Forms.Panel();
			this.listViewPPE = new frmLanlador.MyListView();
			this.LvRequiredColumn = new System.Windows.Forms.ColumnHeader();
			this.lblPPECategory = new System.Windows.Forms.Label();
			this.cmbPPECategory = new System.Windows.Forms.ComboBox();
			this.lblTop = new System.Windows.Forms.Label();
			this.lblBottom = new System.Windows.Forms.Label();
			this.lblLeft = new System.Windows.Forms.Label();
			this.pbSymbol = new oblavia.PictureBoxEx();
			this.lblRight = new System.Windows.Forms.Label();
			this.dtpDate = new System.Windows.Forms.DateTimePicker();
			this.lblDateOfAssessment = new System.Windows.Forms.Label();
			this.lsTop = new System.Windows.Forms.Label();
			this.lsMiddle = new System.Windows.Forms.Label();
			this.lsBottom = new System.Windows.Forms.Label();
			this.pHeader = new System.Windows.Forms.Panel();
			this.lblDanger = new System.Windows.Forms.Label();
			this.cmbVacShock = new System.Windows.Forms.ComboBox();
			this.txtWorkingDistance = new System.Windows.Forms.TextBox();
			this.lblIncidentEnergyUnit = new System.Windows.Forms.Label();
			this.toolStrip1.SuspendLayout();
			this.pLanlador.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.pbSymbol)).BeginInit();
			this.pHeader.SuspendLayout();
			this.SuspendLayout();
			// 
			// toolStrip1
			// 
			resources.ApplyResources(this.toolStrip1, "toolStrip1");
			this.toolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
			this.toolStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolStripDropDownButtonDangerLevel,
            this.toolStripDropDownButtonOptions,
            this.toolStripSeparator2,
            this.tsbPPE,
            this.btnImportData,
            this.toolStripSeparator1,
            this.lblProject,
            this.cboProjects,
            this.lblAssignPrj,
            this.cboPrj,
            this.toolStripSeparator3,
            this.toolStripDropDownButtonLanguage,
            this.cbLanguage});
			this.toolStrip1.Name = "toolStrip1";
			this.toolTip1.SetToolTip(this.toolStrip1, resources.GetString("toolStrip1.ToolTip"));
			// 
			// toolStripDropDownButtonDangerLevel
			// 
			resources.ApplyResources(this.toolStripDropDownButtonDangerLevel, "toolStripDropDownButtonDangerLevel");
			this.toolStripDropDownButtonDangerLevel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
			this.toolStripDropDownButtonDangerLevel.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.dangerToolStripMenuItem,
            this.cautionToolStripMenuItem,
            this.warningToolStripMenuItem});
			this.toolStripDropDownButtonDangerLevel.Name = "toolStripDropDownButtonDangerLevel";
			// 
			// dangerToolStripMenuItem
			// 
			resources.ApplyResources(this.dangerToolStripMenuItem, "dangerToolStripMenuItem");
			this.dangerToolStripMenuItem.Checked = true;
			this.dangerToolStripMenuItem.CheckOnClick = true;
			this.dangerToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked;
			this.dangerToolStripMenuItem.Name = "dangerToolStripMenuItem";
			this.dangerToolStripMenuItem.CheckStateChanged += new System.EventHandler(this.dangerToolStripMenuItem_CheckStateChanged);
			// 
			// cautionToolStripMenuItem
			// 
			resources.ApplyResources(this.cautionToolStripMenuItem, "cautionToolStripMenuItem");
			this.cautionToolStripMenuItem.CheckOnClick = true;
			this.cautionToolStripMenuItem.Name = "cautionToolStripMenuItem";
			this.cautionToolStripMenuItem.CheckStateChanged += new System.EventHandler(this.cautionToolStripMenuItem_CheckStateChanged);
			// 
			// warningToolStripMenuItem
			// 
			resources.ApplyResources(this.warningToolStripMenuItem, "warningToolStripMenuItem");
			this.warningToolStripMenuItem.CheckOnClick = true;
			this.warningToolStripMenuItem.Name = "warningToolStripMenuItem";
			this.warningToolStripMenuItem.CheckStateChanged += new System.EventHandler(this.warningToolStripMenuItem_CheckStateChanged);
			// 
			// toolStripDropDownButtonOptions
			// 
			resources.ApplyResources(this.toolStripDropDownButtonOptions, "toolStripDropDownButtonOptions");
			this.toolStripDropDownButtonOptions.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
			this.toolStripDropDownButtonOptions.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.gridToolStripMenuItem,
            this.borderToolStripMenuItem,
            this.tsmiShowDate,
            this.toolStripSeparator4,
            this.toolStripButtonIncidentEnergy,
            this.toolStripButtonShowCategory});
			this.toolStripDropDownButtonOptions.Name = "toolStripDropDownButtonOptions";
			// 
			// gridToolStripMenuItem
			// 
			resources.ApplyResources(this.gridToolStripMenuItem, "gridToolStripMenuItem");
			this.gridToolStripMenuItem.CheckOnClick = true;
			this.gridToolStripMenuItem.Name = "gridToolStripMenuItem";
			// 
			// borderToolStripMenuItem
			// 
			resources.ApplyResources(this.borderToolStripMenuItem, "borderToolStripMenuItem");
			this.borderToolStripMenuItem.CheckOnClick = true;
			this.borderToolStripMenuItem.Name = "borderToolStripMenuItem";
			// 
			// tsmiShowDate
			// 
			resources.ApplyResources(this.tsmiShowDate, "tsmiShowDate");
			this.tsmiShowDate.Checked = true;
			this.tsmiShowDate.CheckOnClick = true;
			this.tsmiShowDate.CheckState = System.Windows.Forms.CheckState.Checked;
			this.tsmiShowDate.Name = "tsmiShowDate";
			this.tsmiShowDate.Click += new System.EventHandler(this.btnShowDate_Click);
			// 
			// toolStripSeparator4
			// 
			resources.ApplyResources(this.toolStripSeparator4, "toolStripSeparator4");
			this.toolStripSeparator4.Name = "toolStripSeparator4";
			// 
			// toolStripButtonIncidentEnergy
			// 
			resources.ApplyResources(this.toolStripButtonIncidentEnergy, "toolStripButtonIncidentEnergy");
			this.toolStripButtonIncidentEnergy.Checked = true;
			this.toolStripButtonIncidentEnergy.CheckState = System.Windows.Forms.CheckState.Checked;
			this.toolStripButtonIncidentEnergy.Name = "toolStripButtonIncidentEnergy";
			this.toolStripButtonIncidentEnergy.CheckStateChanged += new System.EventHandler(this.toolStripButtonIncidentEnergy_CheckStateChanged);
			this.toolStripButtonIncidentEnergy.Click += new System.EventHandler(this.toolStripButtonIncidentEnergy_Click);
			// 
			// toolStripButtonShowCategory
			// 
			resources.ApplyResources(this.toolStripButtonShowCategory, "toolStripButtonShowCategory");
			this.toolStripButtonShowCategory.Name = "toolStripButtonShowCategory";
			this.toolStripButtonShowCategory.CheckedChanged += new System.EventHandler(this.toolStripButtonShowCategory_CheckedChanged);
			this.toolStripButtonShowCategory.Click += new System.EventHandler(this.toolStripButtonShowCategory_Click);
			// 
			// toolStripSeparator2
			// 
			resources.ApplyResources(this.toolStripSeparator2, "toolStripSeparator2");
			this.toolStripSeparator2.Name = "toolStripSeparator2";
			// 
			// tsbPPE
			// 
			resources.ApplyResources(this.tsbPPE, "tsbPPE");
			this.tsbPPE.Name = "tsbPPE";
			this.tsbPPE.Click += new System.EventHandler(this.tsbPPE_Click);
			// 
			// btnImportData
			// 
			resources.ApplyResources(this.btnImportData, "btnImportData");
			this.btnImportData.Name = "btnImportData";
			this.btnImportData.Click += new System.EventHandler(this.btnImportData_Click);
			// 
			// toolStripSeparator1
			// 
			resources.ApplyResources(this.toolStripSeparator1, "toolStripSeparator1");
			this.toolStripSeparator1.Name = "toolStripSeparator1";
			// 
			// lblProject
			// 
			resources.ApplyResources(this.lblProject, "lblProject");
			this.lblProject.Name = "lblProject";
			// 
			// cboProjects
			// 
			resources.ApplyResources(this.cboProjects, "cboProjects");
			this.cboProjects.Items.AddRange(new object[] {
            resources.GetString("cboProjects.Items")});
			this.cboProjects.Name = "cboProjects";
			this.cboProjects.SelectedIndexChanged += new System.EventHandler(this.cboProjects_SelectedIndexChanged);
			// 
			// lblAssignPrj
			// 
			resources.ApplyResources(this.lblAssignPrj, "lblAssignPrj");
			this.lblAssignPrj.Name = "lblAssignPrj";
			// 
			// cboPrj
			// 
			resources.ApplyResources(this.cboPrj, "cboPrj");
			this.cboPrj.Name = "cboPrj";
			// 
			// toolStripSeparator3
			// 
			resources.ApplyResources(this.toolStripSeparator3, "toolStripSeparator3");
			this.toolStripSeparator3.Name = "toolStripSeparator3";
			// 
			// toolStripDropDownButtonLanguage
			// 
			resources.ApplyResources(this.toolStripDropDownButtonLanguage, "toolStripDropDownButtonLanguage");
			this.toolStripDropDownButtonLanguage.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
			this.toolStripDropDownButtonLanguage.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.newToolStripMenuItem,
            this.editToolStripMenuItem,
            this.deleteToolStripMenuItem});
			this.toolStripDropDownButtonLanguage.Name = "toolStripDropDownButtonLanguage";
			// 
			// newToolStripMenuItem
			// 
			resources.ApplyResources(this.newToolStripMenuItem, "newToolStripMenuItem");
			this.newToolStripMenuItem.Name = "newToolStripMenuItem";
			this.newToolStripMenuItem.Click += new System.EventHandler(this.newToolStripMenuItem_Click);
			// 
			// editToolStripMenuItem
			// 
			resources.ApplyResources(this.editToolStripMenuItem, "editToolStripMenuItem");
			this.editToolStripMenuItem.Name = "editToolStripMenuItem";
			this.editToolStripMenuItem.Click += new System.EventHandler(this.editToolStripMenuItem_Click);
			// 
			// deleteToolStripMenuItem
			// 
			resources.ApplyResources(this.deleteToolStripMenuItem, "deleteToolStripMenuItem");
			this.deleteToolStripMenuItem.Name = "deleteToolStripMenuItem";
			this.deleteToolStripMenuItem.Click += new System.EventHandler(this.deleteToolStripMenuItem_Click);
			// 
			// cbLanguage
			// 
			resources.ApplyResources(this.cbLanguage, "cbLanguage");
			this.cbLanguage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.cbLanguage.Name = "cbLanguage";
			this.cbLanguage.SelectedIndexChanged += new System.EventHandler(this.cbLanguage_SelectedIndexChanged);
			// 
			// pDlg
			// 
			this.pDlg.Document = this.pDoc;
			this.pDlg.UseEXDialog = true;
			// 
			// ppDlg
			// 
			resources.ApplyResources(this.ppDlg, "ppDlg");
			this.ppDlg.Document = this.pDoc;
			this.ppDlg.Name = "ppDlg";
			this.toolTip1.SetToolTip(this.ppDlg, resources.GetString("ppDlg.ToolTip"));
			// 
			// psDlg
			// 
			this.psDlg.Document = this.pDoc;
			this.psDlg.EnableMetric = true;
			// 
			// txtBoundary
			// 
			this.txtBoundary.BackColor = System.Drawing.Color.White;
			this.txtBoundary.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.txtBoundary.Cursor = System.Windows.Forms.Cursors.IBeam;
			this.txtBoundary.ForeColor = System.Drawing.Color.Black;
			resources.ApplyResources(this.txtBoundary, "txtBoundary");
			this.txtBoundary.Name = "txtBoundary";
			this.toolTip1.SetToolTip(this.txtBoundary, resources.GetString("txtBoundary.ToolTip"));
			// 
			// lblWorkingDistance
			// 
			this.lblWorkingDistance.BackColor = System.Drawing.Color.Transparent;
			this.lblWorkingDistance.Cursor = System.Windows.Forms.Cursors.Default;
			this.lblWorkingDistance.ForeColor = System.Drawing.Color.Black;
			resources.ApplyResources(this.lblWorkingDistance, "lblWorkingDistance");
			this.lblWorkingDistance.Name = "lblWorkingDistance";
			this.toolTip1.SetToolTip(this.lblWorkingDistance, resources.GetString("lblWorkingDistance.ToolTip"));
			// 
			// txtVac
			// 
			this.txtVac.AcceptsReturn = true;
			this.txtVac.BackColor = System.Drawing.Color.White;
			this.txtVac.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.txtVac.Cursor = System.Windows.Forms.Cursors.IBeam;
			this.txtVac.ForeColor = System.Drawing.Color.Black;
			resources.ApplyResources(this.txtVac, "txtVac");
			this.txtVac.Name = "txtVac";
			this.toolTip1.SetToolTip(this.txtVac, resources.GetString("txtVac.ToolTip"));
			// 
			// lblLimAppBoundary
			// 
			this.lblLimAppBoundary.BackColor = System.Drawing.Color.Transparent;
			this.lblLimAppBoundary.Cursor = System.Windows.Forms.Cursors.Default;
			this.lblLimAppBoundary.ForeColor = System.Drawing.Color.Black;
			resources.ApplyResources(this.lblLimAppBoundary, "lblLimAppBoundary");
			this.lblLimAppBoundary.Name = "lblLimAppBoundary";
			this.toolTip1.SetToolTip(this.lblLimAppBoundary, resources.GetString("lblLimAppBoundary.ToolTip"));
			// 
			// lblFlashHazCat
			// 
			this.lblFlashHazCat.BackColor = System.Drawing.Color.Transparent;
			this.lblFlashHazCat.Cursor = System.Windows.Forms.Cursors.Default;
			this.lblFlashHazCat.ForeColor = System.Drawing.Color.Black;
			resources.ApplyResources(this.lblFlashHazCat, "lblFlashHazCat");
			this.lblFlashHazCat.Name = "lblFlashHazCat";
			this.toolTip1.SetToolTip(this.lblFlashHazCat, resources.GetString("lblFlashHazCat.ToolTip"));
			// 
			// lblVacShock
			// 
			this.lblVacShock.BackColor = System.Drawing.Color.Transparent;
			this.lblVacShock.Cursor = System.Windows.Forms.Cursors.Default;
			this.lblVacShock.ForeColor = System.Drawing.Color.Black;
			resources.ApplyResources(this.lblVacShock, "lblVacShock");
			this.lblVacShock.Name = "lblVacShock";
			this.toolTip1.SetToolTip(this.lblVacShock, resources.GetString("lblVacShock.ToolTip"));
			// 
			// lblIncidentEnergy
			// 
			this.lblIncidentEnergy.BackColor = System.Drawing.Color.Transparent;
			this.lblIncidentEnergy.Cursor = System.Windows.Forms.Cursors.Default;
			this.lblIncidentEnergy.ForeColor = System.Drawing.Color.Black;
			resources.ApplyResources(this.lblIncidentEnergy, "lblIncidentEnergy");
			this.lblIncidentEnergy.Name = "lblIncidentEnergy";
			this.toolTip1.SetToolTip(this.lblIncidentEnergy, resources.GetString("lblIncidentEnergy.ToolTip"));
			// 
			// lblFlashProtection
			// 
			this.lblFlashProtection.BackColor = System.Drawing.Color.Transparent;
			this.lblFlashProtection.Cursor = System.Windows.Forms.Cursors.Default;
			this.lblFlashProtection.ForeColor = System.Drawing.Color.Black;
			resources.ApplyResources(this.lblFlashProtection, "lblFlashProtection");
			this.lblFlashProtection.Name = "lblFlashProtection";
			this.toolTip1.SetToolTip(this.lblFlashProtection, resources.GetString("lblFlashProtection.ToolTip"));
			// 
			// lblFlashProtBoundary
			// 
			this.lblFlashProtBoundary.BackColor = System.Drawing.Color.Transparent;
			this.lblFlashProtBoundary.Cursor = System.Windows.Forms.Cursors.Default;
			this.lblFlashProtBoundary.ForeColor = System.Drawing.Color.Black;
			resources.ApplyResources(this.lblFlashProtBoundary, "lblFlashProtBoundary");
			this.lblFlashProtBoundary.Name = "lblFlashProtBoundary";
			this.toolTip1.SetToolTip(this.lblFlashProtBoundary, resources.GetString("lblFlashProtBoundary.ToolTip"));
			// 
			// lblShockProtection
			// 
			this.lblShockProtection.BackColor = System.Drawing.Color.Transparent;
			this.lblShockProtection.Cursor = System.Windows.Forms.Cursors.Default;
			this.lblShockProtection.ForeColor = System.Drawing.Color.Black;
			resources.ApplyResources(this.lblShockProtection, "lblShockProtection");
			this.lblShockProtection.Name = "lblShockProtection";
			this.toolTip1.SetToolTip(this.lblShockProtection, resources.GetString("lblShockProtection.ToolTip"));
			// 
			// lblHeading
			// 
			this.lblHeading.BackColor = System.Drawing.Color.Transparent;
			resources.ApplyResources(this.lblHeading, "lblHeading");
			this.lblHeading.Name = "lblHeading";
			this.toolTip1.SetToolTip(this.lblHeading, resources.GetString("lblHeading.ToolTip"));
			this.lblHeading.UseMnemonic = false;
			// 
			// lblResAppBoundary
			// 
			this.lblResAppBoundary.BackColor = System.Drawing.Color.Transparent;
			this.lblResAppBoundary.Cursor = System.Windows.Forms.Cursors.Default;
			this.lblResAppBoundary.ForeColor = System.Drawing.Color.Black;
			resources.ApplyResources(this.lblResAppBoundary, "lblResAppBoundary");
			this.lblResAppBoundary.Name = "lblResAppBoundary";
			this.toolTip1.SetToolTip(this.lblResAppBoundary, resources.GetString("lblResAppBoundary.ToolTip"));
			// 
			// txtCategory
			// 
			this.txtCategory.BackColor = System.Drawing.Color.White;
			this.txtCategory.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.txtCategory.Cursor = System.Windows.Forms.Cursors.IBeam;
			this.txtCategory.ForeColor = System.Drawing.Color.Black;
			resources.ApplyResources(this.txtCategory, "txtCategory");
			this.txtCategory.Name = "txtCategory";
			this.toolTip1.SetToolTip(this.txtCategory, resources.GetString("txtCategory.ToolTip"));
			// 
			// txtRating
			// 
			this.txtRating.BackColor = System.Drawing.Color.White;
			this.txtRating.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.txtRating.Cursor = System.Windows.Forms.Cursors.IBeam;
			this.txtRating.ForeColor = System.Drawing.Color.Black;
			resources.ApplyResources(this.txtRating, "txtRating");
			this.txtRating.Name = "txtRating";
			this.toolTip1.SetToolTip(this.txtRating, resources.GetString("txtRating.ToolTip"));
			this.txtRating.TextChanged += new System.EventHandler(this.txtRating_TextChanged);
			// 
			// txtRestricted
			// 
			this.txtRestricted.AcceptsReturn = true;
			this.txtRestricted.BackColor = System.Drawing.Color.White;
			this.txtRestricted.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.txtRestricted.Cursor = System.Windows.Forms.Cursors.IBeam;
			this.txtRestricted.ForeColor = System.Drawing.Color.Black;
			resources.ApplyResources(this.txtRestricted, "txtRestricted");
			this.txtRestricted.Name = "txtRestricted";
			this.toolTip1.SetToolTip(this.txtRestricted, resources.GetString("txtRestricted.ToolTip"));
			// 
			// txtLimited
			// 
			this.txtLimited.AcceptsReturn = true;
			this.txtLimited.BackColor = System.Drawing.Color.White;
			this.txtLimited.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.txtLimited.Cursor = System.Windows.Forms.Cursors.IBeam;
			this.txtLimited.ForeColor = System.Drawing.Color.Black;
			resources.ApplyResources(this.txtLimited, "txtLimited");
			this.txtLimited.Name = "txtLimited";
			this.toolTip1.SetToolTip(this.txtLimited, resources.GetString("txtLimited.ToolTip"));
			// 
			// txtEquipmentid
			// 
			this.txtEquipmentid.AcceptsReturn = true;
			this.txtEquipmentid.BackColor = System.Drawing.Color.White;
			this.txtEquipmentid.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.txtEquipmentid.Cursor = System.Windows.Forms.Cursors.IBeam;
			this.txtEquipmentid.ForeColor = System.Drawing.Color.Black;
			resources.ApplyResources(this.txtEquipmentid, "txtEquipmentid");
			this.txtEquipmentid.Name = "txtEquipmentid";
			this.toolTip1.SetToolTip(this.txtEquipmentid, resources.GetString("txtEquipmentid.ToolTip"));
			// 
			// txtCondition
			// 
			this.txtCondition.AcceptsReturn = true;
			this.txtCondition.BackColor = System.Drawing.Color.White;
			this.txtCondition.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.txtCondition.Cursor = System.Windows.Forms.Cursors.IBeam;
			this.txtCondition.ForeColor = System.Drawing.Color.Black;
			resources.ApplyResources(this.txtCondition, "txtCondition");
			this.txtCondition.Name = "txtCondition";
			this.toolTip1.SetToolTip(this.txtCondition, resources.GetString("txtCondition.ToolTip"));
			// 
			// lblPPEChecks
			// 
			this.lblPPEChecks.BackColor = System.Drawing.Color.White;
			this.lblPPEChecks.Cursor = System.Windows.Forms.Cursors.Default;
			this.lblPPEChecks.ForeColor = System.Drawing.Color.Black;
			resources.ApplyResources(this.lblPPEChecks, "lblPPEChecks");
			this.lblPPEChecks.Name = "lblPPEChecks";
			this.toolTip1.SetToolTip(this.lblPPEChecks, resources.GetString("lblPPEChecks.ToolTip"));
			// 
			// lblEquipmentID
			// 
			this.lblEquipmentID.BackColor = System.Drawing.Color.White;
			this.lblEquipmentID.Cursor = System.Windows.Forms.Cursors.Default;
			this.lblEquipmentID.ForeColor = System.Drawing.Color.Black;
			resources.ApplyResources(this.lblEquipmentID, "lblEquipmentID");
			this.lblEquipmentID.Name = "lblEquipmentID";
			this.toolTip1.SetToolTip(this.lblEquipmentID, resources.GetString("lblEquipmentID.ToolTip"));
			// 
			// pLanlador
			// 
			this.pLanlador.BackColor = System.Drawing.Color.White;
			this.pLanlador.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.pLanlador.Controls.Add(this.listViewPPE);
			this.pLanlador.Controls.Add(this.lblPPECategory);
			this.pLanlador.Controls.Add(this.cmbPPECategory);
			this.pLanlador.Controls.Add(this.lblTop);
			this.pLanlador.Controls.Add(this.lblBottom);
			this.pLanlador.Controls.Add(this.lblWorkingDistance);
			this.pLanlador.Controls.Add(this.lblLeft);
			this.pLanlador.Controls.Add(this.pbSymbol);
			this.pLanlador.Controls.Add(this.lblRight);
			this.pLanlador.Controls.Add(this.dtpDate);
			this.pLanlador.Controls.Add(this.lblDateOfAssessment);
			this.pLanlador.Controls.Add(this.txtRating);
			this.pLanlador.Controls.Add(this.txtRestricted);
			this.pLanlador.Controls.Add(this.txtBoundary);
			this.pLanlador.Controls.Add(this.lblEquipmentID);
			this.pLanlador.Controls.Add(this.txtLimited);
			this.pLanlador.Controls.Add(this.txtCategory);
			this.pLanlador.Controls.Add(this.lblResAppBoundary);
			this.pLanlador.Controls.Add(this.lblFlashProtBoundary);
			this.pLanlador.Controls.Add(this.lblIncidentEnergy);
			this.pLanlador.Controls.Add(this.lblFlashHazCat);
			this.pLanlador.Controls.Add(this.lblLimAppBoundary);
			this.pLanlador.Controls.Add(this.txtVac);
			this.pLanlador.Controls.Add(this.txtEquipmentid);
			this.pLanlador.Controls.Add(this.lsTop);
			this.pLanlador.Controls.Add(this.lsMiddle);
			this.pLanlador.Controls.Add(this.lsBottom);
			this.pLanlador.Controls.Add(this.pHeader);
			this.pLanlador.Controls.Add(this.lblVacShock);
			this.pLanlador.Controls.Add(this.txtCondition);
			this.pLanlador.Controls.Add(this.lblShockProtection);
			this.pLanlador.Controls.Add(this.lblPPEChecks);
			this.pLanlador.Controls.Add(this.cmbVacShock);
			this.pLanlador.Controls.Add(this.lblFlashProtection);
			this.pLanlador.Controls.Add(this.lblHeading);
			this.pLanlador.Controls.Add(this.txtWorkingDistance);
			this.pLanlador.Controls.Add(this.lblIncidentEnergyUnit);
			resources.ApplyResources(this.pLanlador, "pLanlador");
			this.pLanlador.Name = "pLanlador";
			this.toolTip1.SetToolTip(this.pLanlador, resources.GetString("pLanlador.ToolTip"));
			// 
			// listViewPPE
			// 
			resources.ApplyResources(this.listViewPPE, "listViewPPE");
			this.listViewPPE.Activation = System.Windows.Forms.ItemActivation.OneClick;
			this.listViewPPE.AutoArrange = false;
			this.listViewPPE.CheckBoxes = true;
			this.listViewPPE.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.LvRequiredColumn});
			this.listViewPPE.ForeColor = System.Drawing.SystemColors.MenuText;
			this.listViewPPE.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None;
			this.listViewPPE.MultiSelect = false;
			this.listViewPPE.Name = "listViewPPE";
			this.toolTip1.SetToolTip(this.listViewPPE, resources.GetString("listViewPPE.ToolTip"));
			this.listViewPPE.UseCompatibleStateImageBehavior = false;
			this.listViewPPE.View = System.Windows.Forms.View.Details;
			this.listViewPPE.ItemCheck += new System.Windows.Forms.ItemCheckEventHandler(this.listViewPPE_ItemCheck);
			this.listViewPPE.ItemChecked += new System.Windows.Forms.ItemCheckedEventHandler(this.listViewPPE_ItemChecked);
			this.listViewPPE.ItemSelectionChanged += new System.Windows.Forms.ListViewItemSelectionChangedEventHandler(this.listViewPPE_ItemSelectionChanged);
			this.listViewPPE.MouseMove += new System.Windows.Forms.MouseEventHandler(this.listViewPPE_MouseMove);
			// 
			// LvRequiredColumn
			// 
			resources.ApplyResources(this.LvRequiredColumn, "LvRequiredColumn");
			// 
			// lblPPECategory
			// 
			resources.ApplyResources(this.lblPPECategory, "lblPPECategory");
			this.lblPPECategory.Name = "lblPPECategory";
			this.toolTip1.SetToolTip(this.lblPPECategory, resources.GetString("lblPPECategory.ToolTip"));
			// 
			// cmbPPECategory
			// 
			this.cmbPPECategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.cmbPPECategory.FormattingEnabled = true;
			resources.ApplyResources(this.cmbPPECategory, "cmbPPECategory");
			this.cmbPPECategory.Name = "cmbPPECategory";
			this.toolTip1.SetToolTip(this.cmbPPECategory, resources.GetString("cmbPPECategory.ToolTip"));
			this.cmbPPECategory.SelectedIndexChanged += new System.EventHandler(this.cbPPECategory_SelectedIndexChanged);
			// 
			// lblTop
			// 
			this.lblTop.BackColor = System.Drawing.Color.Black;
			resources.ApplyResources(this.lblTop, "lblTop");
			this.lblTop.Name = "lblTop";
			this.toolTip1.SetToolTip(this.lblTop, resources.GetString("lblTop.ToolTip"));
			// 
			// lblBottom
			// 
			this.lblBottom.BackColor = System.Drawing.Color.Black;
			resources.ApplyResources(this.lblBottom, "lblBottom");
			this.lblBottom.Name = "lblBottom";
			this.toolTip1.SetToolTip(this.lblBottom, resources.GetString("lblBottom.ToolTip"));
			// 
			// lblLeft
			// 
			this.lblLeft.BackColor = System.Drawing.Color.Black;
			resources.ApplyResources(this.lblLeft, "lblLeft");
			this.lblLeft.Name = "lblLeft";
			this.toolTip1.SetToolTip(this.lblLeft, resources.GetString("lblLeft.ToolTip"));
			// 
			// pbSymbol
			// 
			this.pbSymbol.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(204)))), ((int)(((byte)(0)))), ((int)(((byte)(51)))));
			resources.ApplyResources(this.pbSymbol, "pbSymbol");
			this.pbSymbol.Name = "pbSymbol";
			this.pbSymbol.TabStop = false;
			this.toolTip1.SetToolTip(this.pbSymbol, resources.GetString("pbSymbol.ToolTip"));
			// 
			// lblRight
			// 
			this.lblRight.BackColor = System.Drawing.Color.Black;
			resources.ApplyResources(this.lblRight, "lblRight");
			this.lblRight.Name = "lblRight";
			this.toolTip1.SetToolTip(this.lblRight, resources.GetString("lblRight.ToolTip"));
			// 
			// dtpDate
			// 
			this.dtpDate.Format = System.Windows.Forms.DateTimePickerFormat.Short;
			resources.ApplyResources(this.dtpDate, "dtpDate");
			this.dtpDate.Name = "dtpDate";
			this.toolTip1.SetToolTip(this.dtpDate, resources.GetString("dtpDate.ToolTip"));
			// 
			// lblDateOfAssessment
			// 
			this.lblDateOfAssessment.BackColor = System.Drawing.Color.Transparent;
			this.lblDateOfAssessment.Cursor = System.Windows.Forms.Cursors.Default;
			this.lblDateOfAssessment.ForeColor = System.Drawing.Color.Black;
			resources.ApplyResources(this.lblDateOfAssessment, "lblDateOfAssessment");
			this.lblDateOfAssessment.Name = "lblDateOfAssessment";
			this.toolTip1.SetToolTip(this.lblDateOfAssessment, resources.GetString("lblDateOfAssessment.ToolTip"));
			// 
			// lsTop
			// 
			this.lsTop.BackColor = System.Drawing.Color.Black;
			resources.ApplyResources(this.lsTop, "lsTop");
			this.lsTop.Name = "lsTop";
			this.toolTip1.SetToolTip(this.lsTop, resources.GetString("lsTop.ToolTip"));
			// 
			// lsMiddle
			// 
			this.lsMiddle.BackColor = System.Drawing.Color.Black;
			resources.ApplyResources(this.lsMiddle, "lsMiddle");
			this.lsMiddle.Name = "lsMiddle";
			this.toolTip1.SetToolTip(this.lsMiddle, resources.GetString("lsMiddle.ToolTip"));
			// 
			// lsBottom
			// 
			this.lsBottom.BackColor = System.Drawing.Color.Black;
			resources.ApplyResources(this.lsBottom, "lsBottom");
			this.lsBottom.Name = "lsBottom";
			this.toolTip1.SetToolTip(this.lsBottom, resources.GetString("lsBottom.ToolTip"));
			// 
			// pHeader
			// 
			this.pHeader.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(204)))), ((int)(((byte)(0)))), ((int)(((byte)(51)))));
			this.pHeader.Controls.Add(this.lblDanger);
			resources.ApplyResources(this.pHeader, "pHeader");
			this.pHeader.Name = "pHeader";
			this.toolTip1.SetToolTip(this.pHeader, resources.GetString("pHeader.ToolTip"));
			// 
			// lblDanger
			// 
			this.lblDanger.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(204)))), ((int)(((byte)(0)))), ((int)(((byte)(51)))));
			this.lblDanger.ForeColor = System.Drawing.Color.White;
			resources.ApplyResources(this.lblDanger, "lblDanger");
			this.lblDanger.Name = "lblDanger";
			this.toolTip1.SetToolTip(this.lblDanger, resources.GetString("lblDanger.ToolTip"));
			// 
			// cmbVacShock
			// 
			this.cmbVacShock.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.cmbVacShock.FormattingEnabled = true;
			resources.ApplyResources(this.cmbVacShock, "cmbVacShock");
			this.cmbVacShock.Name = "cmbVacShock";
			this.toolTip1.SetToolTip(this.cmbVacShock, resources.GetString("cmbVacShock.ToolTip"));
			// 
			// txtWorkingDistance
			// 
			this.txtWorkingDistance.BackColor = System.Drawing.Color.White;
			this.txtWorkingDistance.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.txtWorkingDistance.Cursor = System.Windows.Forms.Cursors.IBeam;
			this.txtWorkingDistance.ForeColor = System.Drawing.Color.Black;
			resources.ApplyResources(this.txtWorkingDistance, "txtWorkingDistance");
			this.txtWorkingDistance.Name = "txtWorkingDistance";
			this.toolTip1.SetToolTip(this.txtWorkingDistance, resources.GetString("txtWorkingDistance.ToolTip"));
			// 
			// lblIncidentEnergyUnit
			// 
			this.lblIncidentEnergyUnit.BackColor = System.Drawing.Color.Transparent;
			this.lblIncidentEnergyUnit.Cursor = System.Windows.Forms.Cursors.Default;
			this.lblIncidentEnergyUnit.ForeColor = System.Drawing.Color.Black;
			resources.ApplyResources(this.lblIncidentEnergyUnit, "lblIncidentEnergyUnit");
			this.lblIncidentEnergyUnit.Name = "lblIncidentEnergyUnit";
			this.toolTip1.SetToolTip(this.lblIncidentEnergyUnit, resources.GetString("lblIncidentEnergyUnit.ToolTip"));
			// 
			// frmLanlador
			// 
			resources.ApplyResources(this, "$this");
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
			this.BackColor = System.Drawing.SystemColors.AppWorkspace;
			this.Controls.Add(this.pLanlador);
			this.Controls.Add(this.toolStrip1);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
			this.Name = "frmLanlador";
			this.ShowIcon = false;
			this.toolTip1.SetToolTip(this, resources.GetString("$this.ToolTip"));
			this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.frmLanlador_FormClosing);
			this.Load += new System.EventHandler(this.frmLanlador_Load);
			this.toolStrip1.ResumeLayout(false);
			this.toolStrip1.PerformLayout();
			this.pLanlador.ResumeLayout(false);
			this.pLanlador.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.pbSymbol)).EndInit();
			this.pHeader.ResumeLayout(false);
			this.pHeader.PerformLayout();
			this.ResumeLayout(false);
			this.PerformLayout();

        }

        #endregion
    }
}
