namespace oblavia.Ghs.Core
{
	partial class frmGhsHazardCategories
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmGhsHazardCategories));
            this.scStatements = new System.Windows.Forms.SplitContainer();
            this.lblLoading = new System.Windows.Forms.Label();
            this.lvHazards = new oblavia.Ghs.Core.ListViewExtended();
            this.chName = new System.Windows.Forms.ColumnHeader();
            this.chSignalWord = new System.Windows.Forms.ColumnHeader();
            this.chCode = new System.Windows.Forms.ColumnHeader();
            this.chStatement = new System.Windows.Forms.ColumnHeader();
            this.chSymbol = new System.Windows.Forms.ColumnHeader();
            this.pnlCategoryHead = new System.Windows.Forms.Panel();
            this.label1 = new System.Windows.Forms.Label();
            this.pnlStatementOuter = new System.Windows.Forms.Panel();
            this.tlpHazardStatements = new System.Windows.Forms.TableLayoutPanel();
            this.ssStatements = new System.Windows.Forms.StatusStrip();
            this.tsslStatement = new System.Windows.Forms.ToolStripStatusLabel();
            this.lblCustomHazardStatements = new System.Windows.Forms.Label();
            this.btnOK = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.ttHazardStatement = new System.Windows.Forms.ToolTip(this.components);
            this.lblInstructions = new System.Windows.Forms.Label();
            this.btnCollapseAll = new System.Windows.Forms.Button();
            this.btnExpandAll = new System.Windows.Forms.Button();
            this.pnlExpandCollapse = new System.Windows.Forms.Panel();
            this.bgwLoadHazards = new System.ComponentModel.BackgroundWorker();
            this.scStatements.Panel1.SuspendLayout();
            this.scStatements.Panel2.SuspendLayout();
            this.scStatements.SuspendLayout();
            this.pnlCategoryHead.SuspendLayout();
            this.pnlStatementOuter.SuspendLayout();
            this.ssStatements.SuspendLayout();
            this.pnlExpandCollapse.SuspendLayout();
            this.SuspendLayout();
            // 
            // scStatements
            // 
            resources.ApplyResources(this.scStatements, "scStatements");
            this.scStatements.Name = "scStatements";
            // 
            // scStatements.Panel1
            // 
            resources.ApplyResources(this.scStatements.Panel1, "scStatements.Panel1");
            this.scStatements.Panel1.Controls.Add(this.lblLoading);
            this.scStatements.Panel1.Controls.Add(this.lvHazards);
            this.scStatements.Panel1.Controls.Add(this.pnlCategoryHead);
            this.ttHazardStatement.SetToolTip(this.scStatements.Panel1, resources.GetString("scStatements.Panel1.ToolTip"));
            // 
            // scStatements.Panel2
            // 
            resources.ApplyResources(this.scStatements.Panel2, "scStatements.Panel2");
            this.scStatements.Panel2.Controls.Add(this.pnlStatementOuter);
            this.scStatements.Panel2.Controls.Add(this.lblCustomHazardStatements);
            this.ttHazardStatement.SetToolTip(this.scStatements.Panel2, resources.GetString("scStatements.Panel2.ToolTip"));
            this.ttHazardStatement.SetToolTip(this.scStatements, resources.GetString("scStatements.ToolTip"));
            // 
            // lblLoading
            // 
            resources.ApplyResources(this.lblLoading, "lblLoading");
            this.lblLoading.BackColor = System.Drawing.SystemColors.Window;
            this.lblLoading.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lblLoading.Name = "lblLoading";
            this.ttHazardStatement.SetToolTip(this.lblLoading, resources.GetString("lblLoading.ToolTip"));
            // 
            // lvHazards
            // 
            resources.ApplyResources(this.lvHazards, "lvHazards");
            this.lvHazards.CheckBoxes = true;
            this.lvHazards.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.chName,
            this.chSignalWord,
            this.chCode,
            this.chStatement,
            this.chSymbol});
            this.lvHazards.FullRowSelect = true;
            this.lvHazards.GridLines = true;
            this.lvHazards.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable;
            this.lvHazards.Name = "lvHazards";
            this.lvHazards.OwnerDraw = true;
            this.ttHazardStatement.SetToolTip(this.lvHazards, resources.GetString("lvHazards.ToolTip"));
            this.lvHazards.UseCompatibleStateImageBehavior = false;
            this.lvHazards.View = System.Windows.Forms.View.Details;
            this.lvHazards.DrawColumnHeader += new System.Windows.Forms.DrawListViewColumnHeaderEventHandler(this.lvHazards_DrawColumnHeader);
            this.lvHazards.DrawSubItem += new System.Windows.Forms.DrawListViewSubItemEventHandler(this.lvHazards_DrawSubItem);
            this.lvHazards.ItemCheck += new System.Windows.Forms.ItemCheckEventHandler(this.lvHazards_ItemCheck);
            // 
            // chName
            // 
            resources.ApplyResources(this.chName, "chName");
            // 
            // chSignalWord
            // 
            resources.ApplyResources(this.chSignalWord, "chSignalWord");
            // 
            // chCode
            // 
            resources.ApplyResources(this.chCode, "chCode");
            // 
            // chStatement
            // 
            resources.ApplyResources(this.chStatement, "chStatement");
            // 
            // chSymbol
            // 
            resources.ApplyResources(this.chSymbol, "chSymbol");
            // 
            // pnlCategoryHead
            // 
            resources.ApplyResources(this.pnlCategoryHead, "pnlCategoryHead");
            this.pnlCategoryHead.Controls.Add(this.label1);
            this.pnlCategoryHead.Name = "pnlCategoryHead";
            this.ttHazardStatement.SetToolTip(this.pnlCategoryHead, resources.GetString("pnlCategoryHead.ToolTip"));
            // 
            // label1
            // 
            resources.ApplyResources(this.label1, "label1");
            this.label1.BackColor = System.Drawing.SystemColors.Control;
            this.label1.Name = "label1";
            this.ttHazardStatement.SetToolTip(this.label1, resources.GetString("label1.ToolTip"));
            // 
            // pnlStatementOuter
            // 
            resources.ApplyResources(this.pnlStatementOuter, "pnlStatementOuter");
            this.pnlStatementOuter.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pnlStatementOuter.Controls.Add(this.tlpHazardStatements);
            this.pnlStatementOuter.Controls.Add(this.ssStatements);
            this.pnlStatementOuter.Name = "pnlStatementOuter";
            this.ttHazardStatement.SetToolTip(this.pnlStatementOuter, resources.GetString("pnlStatementOuter.ToolTip"));
            // 
            // tlpHazardStatements
            // 
            resources.ApplyResources(this.tlpHazardStatements, "tlpHazardStatements");
            this.tlpHazardStatements.Name = "tlpHazardStatements";
            this.ttHazardStatement.SetToolTip(this.tlpHazardStatements, resources.GetString("tlpHazardStatements.ToolTip"));
            // 
            // ssStatements
            // 
            resources.ApplyResources(this.ssStatements, "ssStatements");
            this.ssStatements.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsslStatement});
            this.ssStatements.Name = "ssStatements";
            this.ssStatements.SizingGrip = false;
            this.ttHazardStatement.SetToolTip(this.ssStatements, resources.GetString("ssStatements.ToolTip"));
            // 
            // tsslStatement
            // 
            this.tsslStatement.Name = "tsslStatement";
            resources.ApplyResources(this.tsslStatement, "tsslStatement");
            // 
            // lblCustomHazardStatements
            // 
            resources.ApplyResources(this.lblCustomHazardStatements, "lblCustomHazardStatements");
            this.lblCustomHazardStatements.Name = "lblCustomHazardStatements";
            this.ttHazardStatement.SetToolTip(this.lblCustomHazardStatements, resources.GetString("lblCustomHazardStatements.ToolTip"));
            // 
            // btnOK
            // 
            resources.ApplyResources(this.btnOK, "btnOK");
            this.btnOK.Name = "btnOK";
            this.ttHazardStatement.SetToolTip(this.btnOK, resources.GetString("btnOK.ToolTip"));
            this.btnOK.UseVisualStyleBackColor = true;
            this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
            // 
            // btnCancel
            // 
            resources.ApplyResources(this.btnCancel, "btnCancel");
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Name = "btnCancel";
            this.ttHazardStatement.SetToolTip(this.btnCancel, resources.GetString("btnCancel.ToolTip"));
            this.btnCancel.UseVisualStyleBackColor = true;
            // 
            // lblInstructions
            // 
            resources.ApplyResources(this.lblInstructions, "lblInstructions");
            this.lblInstructions.BackColor = System.Drawing.SystemColors.Control;
            this.lblInstructions.Name = "lblInstructions";
            this.ttHazardStatement.SetToolTip(this.lblInstructions, resources.GetString("lblInstructions.ToolTip"));
            // 
            // btnCollapseAll
            // 
            resources.ApplyResources(this.btnCollapseAll, "btnCollapseAll");
            this.btnCollapseAll.Name = "btnCollapseAll";
            this.ttHazardStatement.SetToolTip(this.btnCollapseAll, resources.GetString("btnCollapseAll.ToolTip"));
            this.btnCollapseAll.UseVisualStyleBackColor = true;
            this.btnCollapseAll.Click += new System.EventHandler(this.btnCollapseAll_Click);
            // 
            // btnExpandAll
            // 
            resources.ApplyResources(this.btnExpandAll, "btnExpandAll");
            this.btnExpandAll.Name = "btnExpandAll";
            this.ttHazardStatement.SetToolTip(this.btnExpandAll, resources.GetString("btnExpandAll.ToolTip"));
            this.btnExpandAll.UseVisualStyleBackColor = true;
            this.btnExpandAll.Click += new System.EventHandler(this.btnExpandAll_Click);
            // 
            // pnlExpandCollapse
            // 
            resources.ApplyResources(this.pnlExpandCollapse, "pnlExpandCollapse");
            this.pnlExpandCollapse.Controls.Add(this.btnExpandAll);
            this.pnlExpandCollapse.Controls.Add(this.btnCollapseAll);
            this.pnlExpandCollapse.Name = "pnlExpandCollapse";
            this.ttHazardStatement.SetToolTip(this.pnlExpandCollapse, resources.GetString("pnlExpandCollapse.ToolTip"));
            // 
            // bgwLoadHazards
            // 
            this.bgwLoadHazards.WorkerReportsProgress = true;
            this.bgwLoadHazards.WorkerSupportsCancellation = true;
            this.bgwLoadHazards.DoWork += new System.ComponentModel.DoWorkEventHandler(this.bgwLoadHazards_DoWork);
            this.bgwLoadHazards.ProgressChanged += new System.ComponentModel.ProgressChangedEventHandler(this.bgwLoadHazards_ProgressChanged);
            this.bgwLoadHazards.RunWorkerCompleted += new System.ComponentModel.RunWorkerCompletedEventHandler(this.bgwLoadHazards_RunWorkerCompleted);
            // 
            // frmGhsHazardCategories
            // 
            this.AcceptButton = this.btnOK;
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.btnCancel;
            this.Controls.Add(this.pnlExpandCollapse);
            this.Controls.Add(this.scStatements);
            this.Controls.Add(this.lblInstructions);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.btnOK);
            this.Name = "frmGhsHazardCategories";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.ttHazardStatement.SetToolTip(this, resources.GetString("$this.ToolTip"));
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.frmGhsHazardCategories_FormClosing);
            this.Load += new System.EventHandler(this.frmGhsHazards_Load);
            this.scStatements.Panel1.ResumeLayout(false);
            this.scStatements.Panel1.PerformLayout();
            this.scStatements.Panel2.ResumeLayout(false);
            this.scStatements.Panel2.PerformLayout();
            this.scStatements.ResumeLayout(false);
            this.pnlCategoryHead.ResumeLayout(false);
            this.pnlCategoryHead.PerformLayout();
            this.pnlStatementOuter.ResumeLayout(false);
            this.pnlStatementOuter.PerformLayout();
            this.ssStatements.ResumeLayout(false);
            this.ssStatements.PerformLayout();
            this.pnlExpandCollapse.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

		#endregion

        private System.Windows.Forms.Button btnOK;
		private System.Windows.Forms.Label lblCustomHazardStatements;
        private System.Windows.Forms.Button btnCancel;
        private System.Windows.Forms.ToolTip ttHazardStatement;
        private System.Windows.Forms.StatusStrip ssStatements;
        private System.Windows.Forms.ToolStripStatusLabel tsslStatement;
        private System.Windows.Forms.Panel pnlStatementOuter;
		private System.Windows.Forms.Label lblInstructions;
		private System.Windows.Forms.SplitContainer scStatements;
		private System.Windows.Forms.Label label1;
        private ListViewExtended lvHazards;
		private System.Windows.Forms.ColumnHeader chName;
		private System.Windows.Forms.ColumnHeader chSignalWord;
        private System.Windows.Forms.ColumnHeader chCode;
        private System.Windows.Forms.ColumnHeader chStatement;
        private System.Windows.Forms.ColumnHeader chSymbol;
		private System.Windows.Forms.Panel pnlCategoryHead;
		private System.Windows.Forms.Button btnCollapseAll;
		private System.Windows.Forms.Button btnExpandAll;
		private System.Windows.Forms.Panel pnlExpandCollapse;
		private System.Windows.Forms.TableLayoutPanel tlpHazardStatements;
		private System.ComponentModel.BackgroundWorker bgwLoadHazards;
        private System.Windows.Forms.Label lblLoading;
	}
}
