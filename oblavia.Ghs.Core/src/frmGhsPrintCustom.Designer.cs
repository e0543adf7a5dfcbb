namespace oblavia.Ghs.Core
{
	partial class frmGhsPrintCustom
	{
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.IContainer components;

		#region Windows Form Designer generated code

		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmGhsPrintCustom));
			this.dgvAvailable = new System.Windows.Forms.DataGridView();
			this.dgvSelected = new System.Windows.Forms.DataGridView();
			this.tlpItems = new System.Windows.Forms.TableLayoutPanel();
			this.tsControls = new System.Windows.Forms.ToolStrip();
			this.tsbtnAddSelected = new System.Windows.Forms.ToolStripButton();
			this.tsbtnRemoveSelected = new System.Windows.Forms.ToolStripButton();
			this.tsbtnAddAll = new System.Windows.Forms.ToolStripButton();
			this.tsbtnRemoveAll = new System.Windows.Forms.ToolStripButton();
			this.lblAvailable = new System.Windows.Forms.Label();
			this.lblSelected = new System.Windows.Forms.Label();
			this.label3 = new System.Windows.Forms.Label();
			this.btnCancel = new System.Windows.Forms.Button();
			this.btnOK = new System.Windows.Forms.Button();
			((System.ComponentModel.ISupportInitialize)(this.dgvAvailable)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.dgvSelected)).BeginInit();
			this.tlpItems.SuspendLayout();
			this.tsControls.SuspendLayout();
			this.SuspendLayout();
			// 
			// dgvAvailable
			// 
			resources.ApplyResources(this.dgvAvailable, "dgvAvailable");
			this.dgvAvailable.AllowUserToAddRows = false;
			this.dgvAvailable.AllowUserToDeleteRows = false;
			this.dgvAvailable.AllowUserToResizeRows = false;
			this.dgvAvailable.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
			this.dgvAvailable.Name = "dgvAvailable";
			this.dgvAvailable.ReadOnly = true;
			this.dgvAvailable.RowHeadersVisible = false;
			this.dgvAvailable.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
			this.dgvAvailable.CellDoubleClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvAvailable_CellDoubleClick);
			// 
			// dgvSelected
			// 
			resources.ApplyResources(this.dgvSelected, "dgvSelected");
			this.dgvSelected.AllowUserToAddRows = false;
			this.dgvSelected.AllowUserToDeleteRows = false;
			this.dgvSelected.AllowUserToResizeRows = false;
			this.dgvSelected.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
			this.dgvSelected.Name = "dgvSelected";
			this.dgvSelected.ReadOnly = true;
			this.dgvSelected.RowHeadersVisible = false;
			this.dgvSelected.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
			this.dgvSelected.CellDoubleClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvSelected_CellDoubleClick);
			// 
			// tlpItems
			// 
			resources.ApplyResources(this.tlpItems, "tlpItems");
			this.tlpItems.Controls.Add(this.tsControls, 1, 1);
			this.tlpItems.Controls.Add(this.dgvAvailable, 0, 1);
			this.tlpItems.Controls.Add(this.dgvSelected, 2, 1);
			this.tlpItems.Controls.Add(this.lblAvailable, 0, 0);
			this.tlpItems.Controls.Add(this.lblSelected, 2, 0);
			this.tlpItems.Name = "tlpItems";
			// 
			// tsControls
			// 
			resources.ApplyResources(this.tsControls, "tsControls");
			this.tsControls.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
			this.tsControls.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
			this.tsbtnAddSelected,
			this.tsbtnRemoveSelected,
			this.tsbtnAddAll,
			this.tsbtnRemoveAll});
			this.tsControls.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.VerticalStackWithOverflow;
			this.tsControls.Name = "tsControls";
			// 
			// tsbtnAddSelected
			// 
			resources.ApplyResources(this.tsbtnAddSelected, "tsbtnAddSelected");
			this.tsbtnAddSelected.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
			this.tsbtnAddSelected.Image = global::oblavia.Ghs.Core.Properties.Resources.RightArrowHS;
			this.tsbtnAddSelected.Name = "tsbtnAddSelected";
			this.tsbtnAddSelected.Click += new System.EventHandler(this.tsbtnAddSelected_Click);
			// 
			// tsbtnRemoveSelected
			// 
			resources.ApplyResources(this.tsbtnRemoveSelected, "tsbtnRemoveSelected");
			this.tsbtnRemoveSelected.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
			this.tsbtnRemoveSelected.Image = global::oblavia.Ghs.Core.Properties.Resources.btnRemoveSelected_Image;
			this.tsbtnRemoveSelected.Name = "tsbtnRemoveSelected";
			this.tsbtnRemoveSelected.Click += new System.EventHandler(this.tsbtnRemoveSelected_Click);
			// 
			// tsbtnAddAll
			// 
			resources.ApplyResources(this.tsbtnAddAll, "tsbtnAddAll");
			this.tsbtnAddAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
			this.tsbtnAddAll.Image = global::oblavia.Ghs.Core.Properties.Resources.btnAddAll_Image;
			this.tsbtnAddAll.Name = "tsbtnAddAll";
			this.tsbtnAddAll.Click += new System.EventHandler(this.tsbtnAddAll_Click);
			// 
			// tsbtnRemoveAll
			// 
			resources.ApplyResources(this.tsbtnRemoveAll, "tsbtnRemoveAll");
			this.tsbtnRemoveAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
			this.tsbtnRemoveAll.Image = global::oblavia.Ghs.Core.Properties.Resources.btnRemoveAll_Image;
			this.tsbtnRemoveAll.Name = "tsbtnRemoveAll";
			this.tsbtnRemoveAll.Click += new System.EventHandler(this.tsbtnRemoveAll_Click);
			// 
			// lblAvailable
			// 
			resources.ApplyResources(this.lblAvailable, "lblAvailable");
			this.lblAvailable.Name = "lblAvailable";
			// 
			// lblSelected
			// 
			resources.ApplyResources(this.lblSelected, "lblSelected");
			this.lblSelected.Name = "lblSelected";
			// 
			// label3
			// 
			resources.ApplyResources(this.label3, "label3");
			this.label3.Name = "label3";
			// 
			// btnCancel
			// 
			resources.ApplyResources(this.btnCancel, "btnCancel");
			this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.btnCancel.Name = "btnCancel";
			this.btnCancel.UseVisualStyleBackColor = true;
			// 
			// btnOK
			// 
			resources.ApplyResources(this.btnOK, "btnOK");
			this.btnOK.Name = "btnOK";
			this.btnOK.UseVisualStyleBackColor = true;
			this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
			// 
			// frmGhsPrintCustom
			// 
			this.AcceptButton = this.btnOK;
			resources.ApplyResources(this, "$this");
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.CancelButton = this.btnCancel;
			this.Controls.Add(this.btnCancel);
			this.Controls.Add(this.btnOK);
			this.Controls.Add(this.label3);
			this.Controls.Add(this.tlpItems);
			this.Name = "frmGhsPrintCustom";
			this.ShowIcon = false;
			this.ShowInTaskbar = false;
			this.Load += new System.EventHandler(this.frmGhsPrintCustom_Load);
			((System.ComponentModel.ISupportInitialize)(this.dgvAvailable)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.dgvSelected)).EndInit();
			this.tlpItems.ResumeLayout(false);
			this.tlpItems.PerformLayout();
			this.tsControls.ResumeLayout(false);
			this.tsControls.PerformLayout();
			this.ResumeLayout(false);
			this.PerformLayout();
		}

		#endregion

		private System.Windows.Forms.DataGridView dgvAvailable;
		private System.Windows.Forms.DataGridView dgvSelected;
		private System.Windows.Forms.TableLayoutPanel tlpItems;
		private System.Windows.Forms.ToolStrip tsControls;
		private System.Windows.Forms.ToolStripButton tsbtnAddSelected;
		private System.Windows.Forms.ToolStripButton tsbtnRemoveSelected;
		private System.Windows.Forms.ToolStripButton tsbtnAddAll;
		private System.Windows.Forms.ToolStripButton tsbtnRemoveAll;
		private System.Windows.Forms.Label lblAvailable;
		private System.Windows.Forms.Label lblSelected;
		private System.Windows.Forms.Label label3;
		private System.Windows.Forms.Button btnCancel;
		private System.Windows.Forms.Button btnOK;
	}
}
