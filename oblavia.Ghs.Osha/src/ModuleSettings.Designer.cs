namespace oblavia.Ghs.Osha {
	partial class ModuleSettings {
		private System.ComponentModel.IContainer components = null;

		protected override void Dispose(bool disposing) {
			if (disposing && (components != null)) {
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		#region Component Designer generated code

		private void InitializeComponent() {
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ModuleSettings));
			this.chkFixedSymbol = new System.Windows.Forms.CheckBox();
			this.lblFixed1 = new System.Windows.Forms.Label();
			this.lblFixed2 = new System.Windows.Forms.Label();
			this.nudFixedSymbols = new System.Windows.Forms.NumericUpDown();
			((System.ComponentModel.ISupportInitialize)(this.nudFixedSymbols)).BeginInit();
			this.SuspendLayout();
			// 
			// chkFixedSymbol
			// 
			resources.ApplyResources(this.chkFixedSymbol, "chkFixedSymbol");
			this.chkFixedSymbol.Name = "chkFixedSymbol";
			this.chkFixedSymbol.UseVisualStyleBackColor = true;
			this.chkFixedSymbol.CheckedChanged += new System.EventHandler(this.chkFixedSymbol_CheckedChanged);
			// 
			// lblFixed1
			// 
			resources.ApplyResources(this.lblFixed1, "lblFixed1");
			this.lblFixed1.Name = "lblFixed1";
			// 
			// lblFixed2
			// 
			resources.ApplyResources(this.lblFixed2, "lblFixed2");
			this.lblFixed2.Name = "lblFixed2";
			// 
			// nudFixedSymbols
			// 
			resources.ApplyResources(this.nudFixedSymbols, "nudFixedSymbols");
			this.nudFixedSymbols.Maximum = new decimal(new int[] {
			5,
			0,
			0,
			0});
			this.nudFixedSymbols.Minimum = new decimal(new int[] {
			1,
			0,
			0,
			0});
			this.nudFixedSymbols.Name = "nudFixedSymbols";
			this.nudFixedSymbols.Value = new decimal(new int[] {
			1,
			0,
			0,
			0});
			// 
			// ModuleSettings
			// 
			resources.ApplyResources(this, "$this");
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Controls.Add(this.nudFixedSymbols);
			this.Controls.Add(this.lblFixed2);
			this.Controls.Add(this.lblFixed1);
			this.Controls.Add(this.chkFixedSymbol);
			this.Name = "ModuleSettings";
			((System.ComponentModel.ISupportInitialize)(this.nudFixedSymbols)).EndInit();
			this.ResumeLayout(false);
			this.PerformLayout();
		}

		#endregion

		private System.Windows.Forms.CheckBox chkFixedSymbol;
		private System.Windows.Forms.Label lblFixed1;
		private System.Windows.Forms.Label lblFixed2;
		private System.Windows.Forms.NumericUpDown nudFixedSymbols;
	}
}
