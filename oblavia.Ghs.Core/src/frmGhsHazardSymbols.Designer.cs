namespace oblavia.Ghs.Core
{
	partial class frmGhsHazardSymbols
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
			this.components = new System.ComponentModel.Container();
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmGhsHazardSymbols));
			this.lvAvailable = new System.Windows.Forms.ListView();
			this.ilSymbols = new System.Windows.Forms.ImageList(this.components);
			this.lvSelected = new System.Windows.Forms.ListView();
			this.lblAvailable = new System.Windows.Forms.Label();
			this.lblSelected = new System.Windows.Forms.Label();
			this.tsControls = new System.Windows.Forms.ToolStrip();
			this.tsbtnAddSelected = new System.Windows.Forms.ToolStripButton();
			this.tsbtnRemoveSelected = new System.Windows.Forms.ToolStripButton();
			this.btnOK = new System.Windows.Forms.Button();
			this.btnCancel = new System.Windows.Forms.Button();
			this.tlpSymbols = new System.Windows.Forms.TableLayoutPanel();
			this.lblInstructions = new System.Windows.Forms.Label();
			this.tsControls.SuspendLayout();
			this.tlpSymbols.SuspendLayout();
			this.SuspendLayout();
			// 
			// lvAvailable
			// 
			resources.ApplyResources(this.lvAvailable, "lvAvailable");
			this.lvAvailable.LargeImageList = this.ilSymbols;
			this.lvAvailable.Name = "lvAvailable";
			this.lvAvailable.Sorting = System.Windows.Forms.SortOrder.Ascending;
			this.lvAvailable.UseCompatibleStateImageBehavior = false;
			this.lvAvailable.ItemActivate += new System.EventHandler(this.lvAvailable_ItemActivate);
			// 
			// ilSymbols
			// 
			this.ilSymbols.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit;
			resources.ApplyResources(this.ilSymbols, "ilSymbols");
			this.ilSymbols.TransparentColor = System.Drawing.Color.Transparent;
			// 
			// lvSelected
			// 
			resources.ApplyResources(this.lvSelected, "lvSelected");
			this.lvSelected.LargeImageList = this.ilSymbols;
			this.lvSelected.Name = "lvSelected";
			this.lvSelected.UseCompatibleStateImageBehavior = false;
			this.lvSelected.ItemActivate += new System.EventHandler(this.lvSelected_ItemActivate);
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
			// tsControls
			// 
			resources.ApplyResources(this.tsControls, "tsControls");
			this.tsControls.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
			this.tsControls.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
			this.tsbtnAddSelected,
			this.tsbtnRemoveSelected});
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
			// tlpSymbols
			// 
			resources.ApplyResources(this.tlpSymbols, "tlpSymbols");
			this.tlpSymbols.Controls.Add(this.lvAvailable, 0, 1);
			this.tlpSymbols.Controls.Add(this.lblAvailable, 0, 0);
			this.tlpSymbols.Controls.Add(this.lvSelected, 2, 1);
			this.tlpSymbols.Controls.Add(this.lblSelected, 2, 0);
			this.tlpSymbols.Controls.Add(this.tsControls, 1, 1);
			this.tlpSymbols.Name = "tlpSymbols";
			// 
			// lblInstructions
			// 
			resources.ApplyResources(this.lblInstructions, "lblInstructions");
			this.lblInstructions.Name = "lblInstructions";
			// 
			// frmGhsHazardSymbols
			// 
			this.AcceptButton = this.btnOK;
			resources.ApplyResources(this, "$this");
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.CancelButton = this.btnCancel;
			this.Controls.Add(this.lblInstructions);
			this.Controls.Add(this.tlpSymbols);
			this.Controls.Add(this.btnCancel);
			this.Controls.Add(this.btnOK);
			this.Name = "frmGhsHazardSymbols";
			this.ShowIcon = false;
			this.ShowInTaskbar = false;
			this.tsControls.ResumeLayout(false);
			this.tsControls.PerformLayout();
			this.tlpSymbols.ResumeLayout(false);
			this.tlpSymbols.PerformLayout();
			this.ResumeLayout(false);
		}

		#endregion

		private System.Windows.Forms.ListView lvAvailable;
		private System.Windows.Forms.ListView lvSelected;
		private System.Windows.Forms.Label lblAvailable;
		private System.Windows.Forms.Label lblSelected;
		private System.Windows.Forms.ToolStrip tsControls;
		private System.Windows.Forms.ToolStripButton tsbtnAddSelected;
		private System.Windows.Forms.ToolStripButton tsbtnRemoveSelected;
		private System.Windows.Forms.Button btnOK;
		private System.Windows.Forms.Button btnCancel;
		private System.Windows.Forms.ImageList ilSymbols;
		private System.Windows.Forms.TableLayoutPanel tlpSymbols;
		private System.Windows.Forms.Label lblInstructions;
	}
}
