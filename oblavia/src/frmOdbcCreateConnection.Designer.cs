namespace oblavia
{
	partial class frmOdbcCreateConnection
	{
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.IContainer components = null;

		private System.Windows.Forms.RadioButton rbConnectionString;
		private System.Windows.Forms.Button btnRefreshDSNs;
		private System.Windows.Forms.RadioButton rbDataSourceNames;
		private System.Windows.Forms.ComboBox cmbDataSourceNames;
		private System.Windows.Forms.Button btnBuildConnectionString;
		private System.Windows.Forms.TextBox txtConnectionString;
		private System.Windows.Forms.Button btnOK;
		private System.Windows.Forms.Button btnCancel;
		private System.Windows.Forms.Button btnTestConnection;
		private System.Windows.Forms.GroupBox gbConnectionOptions;

		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmOdbcCreateConnection));
			this.rbConnectionString = new System.Windows.Forms.RadioButton();
			this.btnRefreshDSNs = new System.Windows.Forms.Button();
			this.rbDataSourceNames = new System.Windows.Forms.RadioButton();
			this.cmbDataSourceNames = new System.Windows.Forms.ComboBox();
			this.btnBuildConnectionString = new System.Windows.Forms.Button();
			this.txtConnectionString = new System.Windows.Forms.TextBox();
			this.btnOK = new System.Windows.Forms.Button();
			this.btnCancel = new System.Windows.Forms.Button();
			this.btnTestConnection = new System.Windows.Forms.Button();
			this.gbConnectionOptions = new System.Windows.Forms.GroupBox();
			this.gbConnectionOptions.SuspendLayout();
			this.SuspendLayout();
			// 
			// rbConnectionString
			// 
			resources.ApplyResources(this.rbConnectionString, "rbConnectionString");
			this.rbConnectionString.Name = "rbConnectionString";
			this.rbConnectionString.UseVisualStyleBackColor = true;
			// 
			// btnRefreshDSNs
			// 
			resources.ApplyResources(this.btnRefreshDSNs, "btnRefreshDSNs");
			this.btnRefreshDSNs.Name = "btnRefreshDSNs";
			this.btnRefreshDSNs.UseVisualStyleBackColor = true;
			this.btnRefreshDSNs.Click += new System.EventHandler(this.btnRefreshDSNs_Click);
			// 
			// rbDataSourceNames
			// 
			resources.ApplyResources(this.rbDataSourceNames, "rbDataSourceNames");
			this.rbDataSourceNames.Checked = true;
			this.rbDataSourceNames.Name = "rbDataSourceNames";
			this.rbDataSourceNames.TabStop = true;
			this.rbDataSourceNames.UseVisualStyleBackColor = true;
			this.rbDataSourceNames.CheckedChanged += new System.EventHandler(this.rbDataSourceNames_CheckedChanged);
			// 
			// cmbDataSourceNames
			// 
			resources.ApplyResources(this.cmbDataSourceNames, "cmbDataSourceNames");
			this.cmbDataSourceNames.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.cmbDataSourceNames.FormattingEnabled = true;
			this.cmbDataSourceNames.Name = "cmbDataSourceNames";
			this.cmbDataSourceNames.Sorted = true;
			// 
			// btnBuildConnectionString
			// 
			resources.ApplyResources(this.btnBuildConnectionString, "btnBuildConnectionString");
			this.btnBuildConnectionString.Name = "btnBuildConnectionString";
			this.btnBuildConnectionString.UseVisualStyleBackColor = true;
			// 
			// txtConnectionString
			// 
			resources.ApplyResources(this.txtConnectionString, "txtConnectionString");
			this.txtConnectionString.Name = "txtConnectionString";
			// 
			// btnOK
			// 
			resources.ApplyResources(this.btnOK, "btnOK");
			this.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK;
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
			// btnTestConnection
			// 
			resources.ApplyResources(this.btnTestConnection, "btnTestConnection");
			this.btnTestConnection.Name = "btnTestConnection";
			this.btnTestConnection.UseVisualStyleBackColor = true;
			this.btnTestConnection.Click += new System.EventHandler(this.btnTestConnection_Click);
			// 
			// gbConnectionOptions
			// 
			resources.ApplyResources(this.gbConnectionOptions, "gbConnectionOptions");
			this.gbConnectionOptions.Controls.Add(this.btnBuildConnectionString);
			this.gbConnectionOptions.Controls.Add(this.rbDataSourceNames);
			this.gbConnectionOptions.Controls.Add(this.txtConnectionString);
			this.gbConnectionOptions.Controls.Add(this.cmbDataSourceNames);
			this.gbConnectionOptions.Controls.Add(this.rbConnectionString);
			this.gbConnectionOptions.Controls.Add(this.btnRefreshDSNs);
			this.gbConnectionOptions.Name = "gbConnectionOptions";
			this.gbConnectionOptions.TabStop = false;
			// 
			// frmOdbcCreateConnection
			// 
			this.AcceptButton = this.btnOK;
			resources.ApplyResources(this, "$this");
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.CancelButton = this.btnCancel;
			this.Controls.Add(this.gbConnectionOptions);
			this.Controls.Add(this.btnTestConnection);
			this.Controls.Add(this.btnCancel);
			this.Controls.Add(this.btnOK);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "frmOdbcCreateConnection";
			this.ShowInTaskbar = false;
			this.gbConnectionOptions.ResumeLayout(false);
			this.gbConnectionOptions.PerformLayout();
			this.ResumeLayout(false);

		}
	}
}
