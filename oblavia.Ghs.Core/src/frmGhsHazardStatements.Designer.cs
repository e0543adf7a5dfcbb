namespace oblavia.Ghs.Core
{
	partial class frmGhsHazardStatements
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
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmGhsHazardStatements));
			this.scStatements = new System.Windows.Forms.SplitContainer();
			this.lvHazardStatements = new System.Windows.Forms.ListView();
			this.chCode = new System.Windows.Forms.ColumnHeader();
			this.chStatement = new System.Windows.Forms.ColumnHeader();
			this.lblHazardStatements = new System.Windows.Forms.Label();
			this.pnlStatementsOuter = new System.Windows.Forms.Panel();
			this.tlpHazardStatements = new System.Windows.Forms.TableLayoutPanel();
			this.ssStatements = new System.Windows.Forms.StatusStrip();
			this.tsslStatement = new System.Windows.Forms.ToolStripStatusLabel();
			this.lblCustomHazardStatements = new System.Windows.Forms.Label();
			this.lblInstructions = new System.Windows.Forms.Label();
			this.btnCancel = new System.Windows.Forms.Button();
			this.btnOK = new System.Windows.Forms.Button();
			this.ttHazardStatement = new System.Windows.Forms.ToolTip(this.components);
			this.scStatements.Panel1.SuspendLayout();
			this.scStatements.Panel2.SuspendLayout();
			this.scStatements.SuspendLayout();
			this.pnlStatementsOuter.SuspendLayout();
			this.ssStatements.SuspendLayout();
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
			this.scStatements.Panel1.Controls.Add(this.lvHazardStatements);
			this.scStatements.Panel1.Controls.Add(this.lblHazardStatements);
			this.ttHazardStatement.SetToolTip(this.scStatements.Panel1, resources.GetString("scStatements.Panel1.ToolTip"));
			// 
			// scStatements.Panel2
			// 
			resources.ApplyResources(this.scStatements.Panel2, "scStatements.Panel2");
			this.scStatements.Panel2.Controls.Add(this.pnlStatementsOuter);
			this.scStatements.Panel2.Controls.Add(this.lblCustomHazardStatements);
			this.ttHazardStatement.SetToolTip(this.scStatements.Panel2, resources.GetString("scStatements.Panel2.ToolTip"));
			this.ttHazardStatement.SetToolTip(this.scStatements, resources.GetString("scStatements.ToolTip"));
			// 
			// lvHazardStatements
			// 
			resources.ApplyResources(this.lvHazardStatements, "lvHazardStatements");
			this.lvHazardStatements.CheckBoxes = true;
			this.lvHazardStatements.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
			this.chCode,
			this.chStatement});
			this.lvHazardStatements.FullRowSelect = true;
			this.lvHazardStatements.GridLines = true;
			this.lvHazardStatements.Name = "lvHazardStatements";
			this.lvHazardStatements.Sorting = System.Windows.Forms.SortOrder.Ascending;
			this.ttHazardStatement.SetToolTip(this.lvHazardStatements, resources.GetString("lvHazardStatements.ToolTip"));
			this.lvHazardStatements.UseCompatibleStateImageBehavior = false;
			this.lvHazardStatements.View = System.Windows.Forms.View.Details;
			this.lvHazardStatements.ItemChecked += new System.Windows.Forms.ItemCheckedEventHandler(this.lvHazardStatements_ItemChecked);
			// 
			// chCode
			// 
			resources.ApplyResources(this.chCode, "chCode");
			// 
			// chStatement
			// 
			resources.ApplyResources(this.chStatement, "chStatement");
			// 
			// lblHazardStatements
			// 
			resources.ApplyResources(this.lblHazardStatements, "lblHazardStatements");
			this.lblHazardStatements.BackColor = System.Drawing.SystemColors.Control;
			this.lblHazardStatements.Name = "lblHazardStatements";
			this.ttHazardStatement.SetToolTip(this.lblHazardStatements, resources.GetString("lblHazardStatements.ToolTip"));
			// 
			// pnlStatementsOuter
			// 
			resources.ApplyResources(this.pnlStatementsOuter, "pnlStatementsOuter");
			this.pnlStatementsOuter.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.pnlStatementsOuter.Controls.Add(this.tlpHazardStatements);
			this.pnlStatementsOuter.Controls.Add(this.ssStatements);
			this.pnlStatementsOuter.Name = "pnlStatementsOuter";
			this.ttHazardStatement.SetToolTip(this.pnlStatementsOuter, resources.GetString("pnlStatementsOuter.ToolTip"));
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
			resources.ApplyResources(this.tsslStatement, "tsslStatement");
			this.tsslStatement.Name = "tsslStatement";
			// 
			// lblCustomHazardStatements
			// 
			resources.ApplyResources(this.lblCustomHazardStatements, "lblCustomHazardStatements");
			this.lblCustomHazardStatements.Name = "lblCustomHazardStatements";
			this.ttHazardStatement.SetToolTip(this.lblCustomHazardStatements, resources.GetString("lblCustomHazardStatements.ToolTip"));
			// 
			// lblInstructions
			// 
			resources.ApplyResources(this.lblInstructions, "lblInstructions");
			this.lblInstructions.BackColor = System.Drawing.SystemColors.Control;
			this.lblInstructions.Name = "lblInstructions";
			this.ttHazardStatement.SetToolTip(this.lblInstructions, resources.GetString("lblInstructions.ToolTip"));
			// 
			// btnCancel
			// 
			resources.ApplyResources(this.btnCancel, "btnCancel");
			this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.btnCancel.Name = "btnCancel";
			this.ttHazardStatement.SetToolTip(this.btnCancel, resources.GetString("btnCancel.ToolTip"));
			this.btnCancel.UseVisualStyleBackColor = true;
			// 
			// btnOK
			// 
			resources.ApplyResources(this.btnOK, "btnOK");
			this.btnOK.Name = "btnOK";
			this.ttHazardStatement.SetToolTip(this.btnOK, resources.GetString("btnOK.ToolTip"));
			this.btnOK.UseVisualStyleBackColor = true;
			this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
			// 
			// frmGhsHazardStatements
			// 
			this.AcceptButton = this.btnOK;
			resources.ApplyResources(this, "$this");
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.CancelButton = this.btnCancel;
			this.Controls.Add(this.scStatements);
			this.Controls.Add(this.lblInstructions);
			this.Controls.Add(this.btnCancel);
			this.Controls.Add(this.btnOK);
			this.Name = "frmGhsHazardStatements";
			this.ShowIcon = false;
			this.ShowInTaskbar = false;
			this.ttHazardStatement.SetToolTip(this, resources.GetString("$this.ToolTip"));
			this.Load += new System.EventHandler(this.frmGhsHazardStatements_Load);
			this.scStatements.Panel1.ResumeLayout(false);
			this.scStatements.Panel1.PerformLayout();
			this.scStatements.Panel2.ResumeLayout(false);
			this.scStatements.Panel2.PerformLayout();
			this.scStatements.ResumeLayout(false);
			this.pnlStatementsOuter.ResumeLayout(false);
			this.pnlStatementsOuter.PerformLayout();
			this.ssStatements.ResumeLayout(false);
			this.ssStatements.PerformLayout();
			this.ResumeLayout(false);
			this.PerformLayout();

		}

		#endregion

		private System.Windows.Forms.Label lblInstructions;
		private System.Windows.Forms.Panel pnlStatementsOuter;
		private System.Windows.Forms.StatusStrip ssStatements;
		private System.Windows.Forms.ToolStripStatusLabel tsslStatement;
		private System.Windows.Forms.Button btnCancel;
		private System.Windows.Forms.Label lblCustomHazardStatements;
		private System.Windows.Forms.Label lblHazardStatements;
		private System.Windows.Forms.Button btnOK;
		private System.Windows.Forms.ToolTip ttHazardStatement;
		private System.Windows.Forms.SplitContainer scStatements;
		private System.Windows.Forms.TableLayoutPanel tlpHazardStatements;
		private System.Windows.Forms.ListView lvHazardStatements;
		private System.Windows.Forms.ColumnHeader chCode;
		private System.Windows.Forms.ColumnHeader chStatement;
	}
}
