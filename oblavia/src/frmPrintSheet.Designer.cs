using System.Windows.Forms;
using System.Drawing;
namespace oblavia
{
	partial class frmPrintSheet
	{
		private System.ComponentModel.IContainer components = null;

		private System.Windows.Forms.ToolStripButton tsbtnPagesFour;
		private System.Windows.Forms.ToolStripButton tsbtnPagesOne;
		private System.Windows.Forms.ToolStripButton tsbtnPagesThree;
		private System.Windows.Forms.ToolStripButton tsbtnPagesSix;
		private System.Windows.Forms.ToolStripLabel tslPage;
		private System.Windows.Forms.ToolStripSplitButton tssbtnZoom;
		private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
		private System.Windows.Forms.ToolStripMenuItem tsmiZoomAuto;
		private System.Windows.Forms.ToolStripMenuItem tsmiZoom500;
		private System.Windows.Forms.ToolStripMenuItem tsmiZoom200;
		private System.Windows.Forms.ToolStripMenuItem tsmiZoom150;
		private System.Windows.Forms.ToolStripMenuItem tsmiZoom100;
		private System.Windows.Forms.ToolStripMenuItem tsmiZoom75;
		private System.Windows.Forms.ToolStripMenuItem tsmiZoom50;
		private System.Windows.Forms.ToolStripMenuItem tsmiZoom25;
		private System.Windows.Forms.ToolStripMenuItem tsmiZoom10;
		private System.Windows.Forms.ToolStripButton tsbtnPagesTwo;
		private System.Windows.Forms.TableLayoutPanel tlpToolstrip;
		protected System.Windows.Forms.ToolStrip tsTools;
		protected System.Windows.Forms.NumericUpDown nudFirstPage;
		protected DieSheetPrintPreviewControl ppcPreview;
		private System.Windows.Forms.ComboBox cmbModel;
		private System.Windows.Forms.Label lblModel;
		private System.Windows.Forms.RadioButton rbSingle;
		private System.Windows.Forms.GroupBox gbOperation;
		private System.Windows.Forms.RadioButton rbAll;
		private System.Windows.Forms.Button btnPrint;
		private System.Windows.Forms.Button btnCancel;
		private System.Windows.Forms.RadioButton rbCustom;
		private System.Windows.Forms.Panel pnlButtons;
		private System.Windows.Forms.SplitContainer splitPreviewInterface;
		private System.Windows.Forms.NumericUpDown nudSingle;
		private TableLayoutPanel tlpOperation;
		private ComboBox cmbSingleName;
		private ComboBox cmbSingleField;
		private Label lblDisclaimer;

		private void InitializeComponent()
		{
			var resources = new System.ComponentModel.ComponentResourceManager(typeof(frmPrintSheet));
			this.pnlButtons = new System.Windows.Forms.Panel();
			this.btnPrint = new System.Windows.Forms.Button();
			this.btnCancel = new System.Windows.Forms.Button();
			this.splitPreviewInterface = new System.Windows.Forms.SplitContainer();
			this.tlpLeftPane = new System.Windows.Forms.TableLayoutPanel();
			this.groupBox1 = new System.Windows.Forms.GroupBox();
			this.tlpSupply = new System.Windows.Forms.TableLayoutPanel();
			this.lblSheetSize = new System.Windows.Forms.Label();
			this.lblSheetSizeHead = new System.Windows.Forms.Label();
			this.lblDieSizeHead = new System.Windows.Forms.Label();
			this.lblModel = new System.Windows.Forms.Label();
			this.lblDieSize = new System.Windows.Forms.Label();
			this.cmbModel = new System.Windows.Forms.ComboBox();
			this.gbOperation = new System.Windows.Forms.GroupBox();
			this.tlpOperation = new System.Windows.Forms.TableLayoutPanel();
			this.rbCustom = new System.Windows.Forms.RadioButton();
			this.rbAll = new System.Windows.Forms.RadioButton();
			this.rbSingle = new System.Windows.Forms.RadioButton();
			this.tlpSingleRecord = new System.Windows.Forms.TableLayoutPanel();
			this.cmbSingleName = new System.Windows.Forms.ComboBox();
			this.nudSingle = new System.Windows.Forms.NumericUpDown();
			this.cmbSingleField = new System.Windows.Forms.ComboBox();
			this.tlpCustom = new System.Windows.Forms.TableLayoutPanel();
			this.cmbCustomField = new System.Windows.Forms.ComboBox();
			this.cmbCustomName = new System.Windows.Forms.ComboBox();
			this.btnAddRecord = new System.Windows.Forms.Button();
			this.pnlContainsCustomList = new System.Windows.Forms.Panel();
			this.tlpCustomList = new System.Windows.Forms.TableLayoutPanel();
			this.ppcPreview = new DieSheetPrintPreviewControl();
			this.tlpToolstrip = new System.Windows.Forms.TableLayoutPanel();
			this.tsTools = new System.Windows.Forms.ToolStrip();
			this.tssbtnZoom = new System.Windows.Forms.ToolStripSplitButton();
			this.tsmiZoomAuto = new System.Windows.Forms.ToolStripMenuItem();
			this.tsmiZoom500 = new System.Windows.Forms.ToolStripMenuItem();
			this.tsmiZoom200 = new System.Windows.Forms.ToolStripMenuItem();
			this.tsmiZoom150 = new System.Windows.Forms.ToolStripMenuItem();
			this.tsmiZoom100 = new System.Windows.Forms.ToolStripMenuItem();
			this.tsmiZoom75 = new System.Windows.Forms.ToolStripMenuItem();
			this.tsmiZoom50 = new System.Windows.Forms.ToolStripMenuItem();
			this.tsmiZoom25 = new System.Windows.Forms.ToolStripMenuItem();
			this.tsmiZoom10 = new System.Windows.Forms.ToolStripMenuItem();
			this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
			this.tsbtnPagesOne = new System.Windows.Forms.ToolStripButton();
			this.tsbtnPagesTwo = new System.Windows.Forms.ToolStripButton();
			this.tsbtnPagesThree = new System.Windows.Forms.ToolStripButton();
			this.tsbtnPagesFour = new System.Windows.Forms.ToolStripButton();
			this.tsbtnPagesSix = new System.Windows.Forms.ToolStripButton();
			this.tslPage = new System.Windows.Forms.ToolStripLabel();
			this.lblDisclaimer = new System.Windows.Forms.Label();
			this.nudFirstPage = new System.Windows.Forms.NumericUpDown();
			this.pnlButtons.SuspendLayout();
			this.splitPreviewInterface.Panel1.SuspendLayout();
			this.splitPreviewInterface.Panel2.SuspendLayout();
			this.splitPreviewInterface.SuspendLayout();
			this.tlpLeftPane.SuspendLayout();
			this.groupBox1.SuspendLayout();
			this.tlpSupply.SuspendLayout();
			this.gbOperation.SuspendLayout();
			this.tlpOperation.SuspendLayout();
			this.tlpSingleRecord.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.nudSingle)).BeginInit();
			this.tlpCustom.SuspendLayout();
			this.pnlContainsCustomList.SuspendLayout();
			this.tlpToolstrip.SuspendLayout();
			this.tsTools.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.nudFirstPage)).BeginInit();
			this.SuspendLayout();
			// 
			// pnlButtons
			// 
			resources.ApplyResources(this.pnlButtons, "pnlButtons");
			this.pnlButtons.Controls.Add(this.btnPrint);
			this.pnlButtons.Controls.Add(this.btnCancel);
			this.pnlButtons.Name = "pnlButtons";
			// 
			// btnPrint
			// 
			resources.ApplyResources(this.btnPrint, "btnPrint");
			this.btnPrint.Name = "btnPrint";
			this.btnPrint.UseVisualStyleBackColor = true;
			this.btnPrint.Click += new System.EventHandler(this.btnPrint_Click);
			// 
			// btnCancel
			// 
			resources.ApplyResources(this.btnCancel, "btnCancel");
			this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.btnCancel.Name = "btnCancel";
			this.btnCancel.UseVisualStyleBackColor = true;
			// 
			// splitPreviewInterface
			// 
			resources.ApplyResources(this.splitPreviewInterface, "splitPreviewInterface");
			this.splitPreviewInterface.Name = "splitPreviewInterface";
			// 
			// splitPreviewInterface.Panel1
			// 
			this.splitPreviewInterface.Panel1.Controls.Add(this.tlpLeftPane);
			resources.ApplyResources(this.splitPreviewInterface.Panel1, "splitPreviewInterface.Panel1");
			// 
			// splitPreviewInterface.Panel2
			// 
			this.splitPreviewInterface.Panel2.Controls.Add(this.ppcPreview);
			this.splitPreviewInterface.Panel2.Controls.Add(this.tlpToolstrip);
			// 
			// tlpLeftPane
			// 
			resources.ApplyResources(this.tlpLeftPane, "tlpLeftPane");
			this.tlpLeftPane.Controls.Add(this.groupBox1, 0, 0);
			this.tlpLeftPane.Controls.Add(this.gbOperation, 0, 1);
			this.tlpLeftPane.Name = "tlpLeftPane";
			// 
			// groupBox1
			// 
			this.groupBox1.Controls.Add(this.tlpSupply);
			resources.ApplyResources(this.groupBox1, "groupBox1");
			this.groupBox1.Name = "groupBox1";
			this.groupBox1.TabStop = false;
			// 
			// tlpSupply
			// 
			resources.ApplyResources(this.tlpSupply, "tlpSupply");
			this.tlpSupply.Controls.Add(this.lblSheetSize, 1, 1);
			this.tlpSupply.Controls.Add(this.lblSheetSizeHead, 0, 1);
			this.tlpSupply.Controls.Add(this.lblDieSizeHead, 0, 2);
			this.tlpSupply.Controls.Add(this.lblModel, 0, 0);
			this.tlpSupply.Controls.Add(this.lblDieSize, 1, 2);
			this.tlpSupply.Controls.Add(this.cmbModel, 1, 0);
			this.tlpSupply.Name = "tlpSupply";
			// 
			// lblSheetSize
			// 
			resources.ApplyResources(this.lblSheetSize, "lblSheetSize");
			this.lblSheetSize.Name = "lblSheetSize";
			// 
			// lblSheetSizeHead
			// 
			resources.ApplyResources(this.lblSheetSizeHead, "lblSheetSizeHead");
			this.lblSheetSizeHead.Name = "lblSheetSizeHead";
			// 
			// lblDieSizeHead
			// 
			resources.ApplyResources(this.lblDieSizeHead, "lblDieSizeHead");
			this.lblDieSizeHead.Name = "lblDieSizeHead";
			// 
			// lblModel
			// 
			resources.ApplyResources(this.lblModel, "lblModel");
			this.lblModel.Name = "lblModel";
			// 
			// lblDieSize
			// 
			resources.ApplyResources(this.lblDieSize, "lblDieSize");
			this.lblDieSize.Name = "lblDieSize";
			// 
			// cmbModel
			// 
			resources.ApplyResources(this.cmbModel, "cmbModel");
			this.cmbModel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.cmbModel.FormattingEnabled = true;
			this.cmbModel.Name = "cmbModel";
			this.cmbModel.SelectedIndexChanged += new System.EventHandler(this.cmbModel_SelectedIndexChanged);
			// 
			// gbOperation
			// 
			this.gbOperation.Controls.Add(this.tlpOperation);
			resources.ApplyResources(this.gbOperation, "gbOperation");
			this.gbOperation.Name = "gbOperation";
			this.gbOperation.TabStop = false;
			// 
			// tlpOperation
			// 
			resources.ApplyResources(this.tlpOperation, "tlpOperation");
			this.tlpOperation.Controls.Add(this.rbCustom, 0, 3);
			this.tlpOperation.Controls.Add(this.rbAll, 0, 0);
			this.tlpOperation.Controls.Add(this.rbSingle, 0, 1);
			this.tlpOperation.Controls.Add(this.tlpSingleRecord, 0, 2);
			this.tlpOperation.Controls.Add(this.tlpCustom, 0, 4);
			this.tlpOperation.Name = "tlpOperation";
			// 
			// rbCustom
			// 
			resources.ApplyResources(this.rbCustom, "rbCustom");
			this.rbCustom.Name = "rbCustom";
			this.rbCustom.TabStop = true;
			this.rbCustom.UseVisualStyleBackColor = true;
			this.rbCustom.CheckedChanged += new System.EventHandler(this.rbCustom_CheckedChanged);
			// 
			// rbAll
			// 
			resources.ApplyResources(this.rbAll, "rbAll");
			this.rbAll.Name = "rbAll";
			this.rbAll.TabStop = true;
			this.rbAll.UseVisualStyleBackColor = true;
			// 
			// rbSingle
			// 
			resources.ApplyResources(this.rbSingle, "rbSingle");
			this.rbSingle.Checked = true;
			this.rbSingle.Name = "rbSingle";
			this.rbSingle.TabStop = true;
			this.rbSingle.UseVisualStyleBackColor = true;
			this.rbSingle.CheckedChanged += new System.EventHandler(this.rbSingle_CheckedChanged);
			// 
			// tlpSingleRecord
			// 
			resources.ApplyResources(this.tlpSingleRecord, "tlpSingleRecord");
			this.tlpSingleRecord.Controls.Add(this.cmbSingleName, 1, 0);
			this.tlpSingleRecord.Controls.Add(this.nudSingle, 2, 0);
			this.tlpSingleRecord.Controls.Add(this.cmbSingleField, 0, 0);
			this.tlpSingleRecord.Name = "tlpSingleRecord";
			// 
			// cmbSingleName
			// 
			this.cmbSingleName.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest;
			this.cmbSingleName.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems;
			resources.ApplyResources(this.cmbSingleName, "cmbSingleName");
			this.cmbSingleName.FormattingEnabled = true;
			this.cmbSingleName.Name = "cmbSingleName";
			// 
			// nudSingle
			// 
			resources.ApplyResources(this.nudSingle, "nudSingle");
			this.nudSingle.Minimum = new decimal(new int[] {
			1,
			0,
			0,
			0});
			this.nudSingle.Name = "nudSingle";
			this.nudSingle.Value = new decimal(new int[] {
			1,
			0,
			0,
			0});
			// 
			// cmbSingleField
			// 
			resources.ApplyResources(this.cmbSingleField, "cmbSingleField");
			this.cmbSingleField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.cmbSingleField.FormattingEnabled = true;
			this.cmbSingleField.Name = "cmbSingleField";
			this.cmbSingleField.SelectedIndexChanged += new System.EventHandler(this.cmbSingleField_SelectedIndexChanged);
			// 
			// tlpCustom
			// 
			resources.ApplyResources(this.tlpCustom, "tlpCustom");
			this.tlpCustom.Controls.Add(this.cmbCustomField, 0, 0);
			this.tlpCustom.Controls.Add(this.cmbCustomName, 1, 0);
			this.tlpCustom.Controls.Add(this.btnAddRecord, 2, 0);
			this.tlpCustom.Controls.Add(this.pnlContainsCustomList, 0, 1);
			this.tlpCustom.Name = "tlpCustom";
			// 
			// cmbCustomField
			// 
			resources.ApplyResources(this.cmbCustomField, "cmbCustomField");
			this.cmbCustomField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.cmbCustomField.FormattingEnabled = true;
			this.cmbCustomField.Name = "cmbCustomField";
			this.cmbCustomField.SelectedIndexChanged += new System.EventHandler(this.cmbField_SelectedIndexChanged);
			// 
			// cmbCustomName
			// 
			this.cmbCustomName.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest;
			this.cmbCustomName.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems;
			resources.ApplyResources(this.cmbCustomName, "cmbCustomName");
			this.cmbCustomName.FormattingEnabled = true;
			this.cmbCustomName.Name = "cmbCustomName";
			// 
			// btnAddRecord
			// 
			resources.ApplyResources(this.btnAddRecord, "btnAddRecord");
			this.btnAddRecord.Name = "btnAddRecord";
			this.btnAddRecord.UseVisualStyleBackColor = true;
			this.btnAddRecord.Click += new System.EventHandler(this.btnAddRecord_Click);
			// 
			// pnlContainsCustomList
			// 
			resources.ApplyResources(this.pnlContainsCustomList, "pnlContainsCustomList");
			this.tlpCustom.SetColumnSpan(this.pnlContainsCustomList, 3);
			this.pnlContainsCustomList.Controls.Add(this.tlpCustomList);
			this.pnlContainsCustomList.Name = "pnlContainsCustomList";
			// 
			// tlpCustomList
			// 
			resources.ApplyResources(this.tlpCustomList, "tlpCustomList");
			this.tlpCustomList.Name = "tlpCustomList";
			// 
			// ppcPreview
			// 
			resources.ApplyResources(this.ppcPreview, "ppcPreview");
			this.ppcPreview.AutoZoom = true;
			this.ppcPreview.BackColor = System.Drawing.SystemColors.ControlDark;
			this.ppcPreview.Columns = 1;
			this.ppcPreview.DieSheet = null;
			this.ppcPreview.Document = null;
			this.ppcPreview.Name = "ppcPreview";
			this.ppcPreview.Rows = 1;
			this.ppcPreview.StartPage = 0;
			this.ppcPreview.UseAntiAlias = false;
			this.ppcPreview.Zoom = 1;
			// 
			// tlpToolstrip
			// 
			resources.ApplyResources(this.tlpToolstrip, "tlpToolstrip");
			this.tlpToolstrip.Controls.Add(this.tsTools, 0, 0);
			this.tlpToolstrip.Controls.Add(this.lblDisclaimer, 0, 1);
			this.tlpToolstrip.Controls.Add(this.nudFirstPage, 1, 0);
			this.tlpToolstrip.Name = "tlpToolstrip";
			// 
			// tsTools
			// 
			this.tsTools.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
			this.tsTools.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
			this.tssbtnZoom,
			this.toolStripSeparator1,
			this.tsbtnPagesOne,
			this.tsbtnPagesTwo,
			this.tsbtnPagesThree,
			this.tsbtnPagesFour,
			this.tsbtnPagesSix,
			this.tslPage});
			resources.ApplyResources(this.tsTools, "tsTools");
			this.tsTools.Name = "tsTools";
			// 
			// tssbtnZoom
			// 
			this.tssbtnZoom.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
			this.tssbtnZoom.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
			this.tsmiZoomAuto,
			this.tsmiZoom500,
			this.tsmiZoom200,
			this.tsmiZoom150,
			this.tsmiZoom100,
			this.tsmiZoom75,
			this.tsmiZoom50,
			this.tsmiZoom25,
			this.tsmiZoom10});
			this.tssbtnZoom.Image = global::oblavia.Properties.Resources.search;
			resources.ApplyResources(this.tssbtnZoom, "tssbtnZoom");
			this.tssbtnZoom.Name = "tssbtnZoom";
			this.tssbtnZoom.ButtonClick += new System.EventHandler(this.tssbtnZoom_ButtonClick);
			// 
			// tsmiZoomAuto
			// 
			this.tsmiZoomAuto.Checked = true;
			this.tsmiZoomAuto.CheckState = System.Windows.Forms.CheckState.Checked;
			this.tsmiZoomAuto.Name = "tsmiZoomAuto";
			resources.ApplyResources(this.tsmiZoomAuto, "tsmiZoomAuto");
			this.tsmiZoomAuto.Click += new System.EventHandler(this.tssbtnZoom_ButtonClick);
			// 
			// tsmiZoom500
			// 
			this.tsmiZoom500.Name = "tsmiZoom500";
			resources.ApplyResources(this.tsmiZoom500, "tsmiZoom500");
			this.tsmiZoom500.Click += new System.EventHandler(this.tsmiZoom500_Click);
			// 
			// tsmiZoom200
			// 
			this.tsmiZoom200.Name = "tsmiZoom200";
			resources.ApplyResources(this.tsmiZoom200, "tsmiZoom200");
			this.tsmiZoom200.Click += new System.EventHandler(this.tsmiZoom200_Click);
			// 
			// tsmiZoom150
			// 
			this.tsmiZoom150.Name = "tsmiZoom150";
			resources.ApplyResources(this.tsmiZoom150, "tsmiZoom150");
			this.tsmiZoom150.Click += new System.EventHandler(this.tsmiZoom150_Click);
			// 
			// tsmiZoom100
			// 
			this.tsmiZoom100.Name = "tsmiZoom100";
			resources.ApplyResources(this.tsmiZoom100, "tsmiZoom100");
			this.tsmiZoom100.Click += new System.EventHandler(this.tsmiZoom100_Click);
			// 
			// tsmiZoom75
			// 
			this.tsmiZoom75.Name = "tsmiZoom75";
			resources.ApplyResources(this.tsmiZoom75, "tsmiZoom75");
			this.tsmiZoom75.Click += new System.EventHandler(this.tsmiZoom75_Click);
			// 
			// tsmiZoom50
			// 
			this.tsmiZoom50.Name = "tsmiZoom50";
			resources.ApplyResources(this.tsmiZoom50, "tsmiZoom50");
			this.tsmiZoom50.Click += new System.EventHandler(this.tsmiZoom50_Click);
			// 
			// tsmiZoom25
			// 
			this.tsmiZoom25.Name = "tsmiZoom25";
			resources.ApplyResources(this.tsmiZoom25, "tsmiZoom25");
			this.tsmiZoom25.Click += new System.EventHandler(this.tsmiZoom25_Click);
			// 
			// tsmiZoom10
			// 
			this.tsmiZoom10.Name = "tsmiZoom10";
			resources.ApplyResources(this.tsmiZoom10, "tsmiZoom10");
			this.tsmiZoom10.Click += new System.EventHandler(this.tsmiZoom10_Click);
			// 
			// toolStripSeparator1
			// 
			this.toolStripSeparator1.Name = "toolStripSeparator1";
			resources.ApplyResources(this.toolStripSeparator1, "toolStripSeparator1");
			// 
			// tsbtnPagesOne
			// 
			this.tsbtnPagesOne.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
			this.tsbtnPagesOne.Image = global::oblavia.Properties.Resources.PreviewPageOne;
			resources.ApplyResources(this.tsbtnPagesOne, "tsbtnPagesOne");
			this.tsbtnPagesOne.Name = "tsbtnPagesOne";
			this.tsbtnPagesOne.Click += new System.EventHandler(this.tsbtnPagesOne_Click);
			// 
			// tsbtnPagesTwo
			// 
			this.tsbtnPagesTwo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
			this.tsbtnPagesTwo.Image = global::oblavia.Properties.Resources.PreviewPageTwo;
			resources.ApplyResources(this.tsbtnPagesTwo, "tsbtnPagesTwo");
			this.tsbtnPagesTwo.Name = "tsbtnPagesTwo";
			this.tsbtnPagesTwo.Click += new System.EventHandler(this.tsbtnPagesTwo_Click);
			// 
			// tsbtnPagesThree
			// 
			this.tsbtnPagesThree.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
			this.tsbtnPagesThree.Image = global::oblavia.Properties.Resources.PreviewPageThree;
			resources.ApplyResources(this.tsbtnPagesThree, "tsbtnPagesThree");
			this.tsbtnPagesThree.Name = "tsbtnPagesThree";
			this.tsbtnPagesThree.Click += new System.EventHandler(this.tsbtnPagesThree_Click);
			// 
			// tsbtnPagesFour
			// 
			this.tsbtnPagesFour.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
			this.tsbtnPagesFour.Image = global::oblavia.Properties.Resources.PreviewPageFour;
			resources.ApplyResources(this.tsbtnPagesFour, "tsbtnPagesFour");
			this.tsbtnPagesFour.Name = "tsbtnPagesFour";
			this.tsbtnPagesFour.Click += new System.EventHandler(this.tsbtnPagesFour_Click);
			// 
			// tsbtnPagesSix
			// 
			this.tsbtnPagesSix.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
			this.tsbtnPagesSix.Image = global::oblavia.Properties.Resources.PreviewPageSix;
			resources.ApplyResources(this.tsbtnPagesSix, "tsbtnPagesSix");
			this.tsbtnPagesSix.Name = "tsbtnPagesSix";
			this.tsbtnPagesSix.Click += new System.EventHandler(this.tsbtnPagesSix_Click);
			// 
			// tslPage
			// 
			this.tslPage.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
			this.tslPage.Name = "tslPage";
			resources.ApplyResources(this.tslPage, "tslPage");
			// 
			// lblDisclaimer
			// 
			resources.ApplyResources(this.lblDisclaimer, "lblDisclaimer");
			this.tlpToolstrip.SetColumnSpan(this.lblDisclaimer, 2);
			this.lblDisclaimer.Name = "lblDisclaimer";
			// 
			// nudFirstPage
			// 
			resources.ApplyResources(this.nudFirstPage, "nudFirstPage");
			this.nudFirstPage.Maximum = new decimal(new int[] {
			1000,
			0,
			0,
			0});
			this.nudFirstPage.Minimum = new decimal(new int[] {
			1,
			0,
			0,
			0});
			this.nudFirstPage.Name = "nudFirstPage";
			this.nudFirstPage.Value = new decimal(new int[] {
			1,
			0,
			0,
			0});
			this.nudFirstPage.ValueChanged += new System.EventHandler(this.nudFirstPage_ValueChanged);
			// 
			// frmPrintSheet
			// 
			resources.ApplyResources(this, "$this");
			this.AcceptButton = this.btnPrint;
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.CancelButton = this.btnCancel;
			this.Controls.Add(this.splitPreviewInterface);
			this.Controls.Add(this.pnlButtons);
			this.Name = "frmPrintSheet";
			this.ShowIcon = false;
			this.ShowInTaskbar = false;
			this.Shown += new System.EventHandler(this.frmPrintPreview_Shown);
			this.pnlButtons.ResumeLayout(false);
			this.splitPreviewInterface.Panel1.ResumeLayout(false);
			this.splitPreviewInterface.Panel2.ResumeLayout(false);
			this.splitPreviewInterface.Panel2.PerformLayout();
			this.splitPreviewInterface.ResumeLayout(false);
			this.tlpLeftPane.ResumeLayout(false);
			this.groupBox1.ResumeLayout(false);
			this.tlpSupply.ResumeLayout(false);
			this.tlpSupply.PerformLayout();
			this.gbOperation.ResumeLayout(false);
			this.tlpOperation.ResumeLayout(false);
			this.tlpOperation.PerformLayout();
			this.tlpSingleRecord.ResumeLayout(false);
			this.tlpSingleRecord.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.nudSingle)).EndInit();
			this.tlpCustom.ResumeLayout(false);
			this.tlpCustom.PerformLayout();
			this.pnlContainsCustomList.ResumeLayout(false);
			this.pnlContainsCustomList.PerformLayout();
			this.tlpToolstrip.ResumeLayout(false);
			this.tlpToolstrip.PerformLayout();
			this.tsTools.ResumeLayout(false);
			this.tsTools.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.nudFirstPage)).EndInit();
			this.ResumeLayout(false);
			this.PerformLayout();
		}
		private Label lblSheetSizeHead;
		private Label lblDieSizeHead;
		private System.Windows.Forms.TableLayoutPanel tlpLeftPane;
		private TableLayoutPanel tlpSingleRecord;
		private TableLayoutPanel tlpCustom;
		private ComboBox cmbCustomField;
		private ComboBox cmbCustomName;
		private Button btnAddRecord;
		private Panel pnlContainsCustomList;
		private TableLayoutPanel tlpCustomList;
		private GroupBox groupBox1;
		private TableLayoutPanel tlpSupply;
		private Label lblSheetSize;
		private Label lblDieSize;
	}
}
