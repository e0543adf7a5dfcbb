namespace oblavia.cb4x3 {
	partial class frmMain : frmNfpa	{
		/// <summary>
		/// Designer variable used to keep track of non-visual components.
		/// </summary>
		private System.ComponentModel.IContainer components = null;
		
		/// <summary>
		/// This method is required for Windows Forms designer support.
		/// Do not change the method contents inside the source code editor. The Forms designer might
		/// not be able to load this method if it was changed manually.
		/// </summary>
		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmMain));
			this.panel1.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.imgSpecificRating)).BeginInit();
			this.pnlSymbols.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.sym8)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.sym7)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.sym6)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.sym5)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.sym4)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.sym3)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.sym2)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.sym1)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.nudHealth)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.nudReactivity)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.nudFire)).BeginInit();
			this.SuspendLayout();
			// 
			// panel1
			// 
			this.panel1.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("panel1.BackgroundImage")));
			this.panel1.Location = new System.Drawing.Point(9, 14);
			this.panel1.Size = new System.Drawing.Size(350, 400);
			// 
			// btnEditOrganHazards
			// 
			this.btnEditOrganHazards.Location = new System.Drawing.Point(320, 329);
			// 
			// btnEditHealthHazards
			// 
			this.btnEditHealthHazards.Location = new System.Drawing.Point(320, 300);
			// 
			// imgSpecificRating
			// 
			this.imgSpecificRating.Location = new System.Drawing.Point(609, 245);
			this.imgSpecificRating.Visible = false;
			// 
			// lblSpecific
			// 
			this.lblSpecific.Location = new System.Drawing.Point(607, 245);
			this.lblSpecific.Visible = false;
			// 
			// lblReactivity
			// 
			this.lblReactivity.Font = new System.Drawing.Font("Arial", 27.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblReactivity.Location = new System.Drawing.Point(296, 208);
			this.lblReactivity.Size = new System.Drawing.Size(34, 49);
			// 
			// lblFire
			// 
			this.lblFire.Font = new System.Drawing.Font("Arial", 27.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblFire.Location = new System.Drawing.Point(296, 144);
			this.lblFire.Size = new System.Drawing.Size(34, 49);
			// 
			// lblHealth
			// 
			this.lblHealth.Font = new System.Drawing.Font("Arial", 27.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblHealth.Location = new System.Drawing.Point(296, 79);
			this.lblHealth.Size = new System.Drawing.Size(34, 49);
			// 
			// pnlSymbols
			// 
			this.pnlSymbols.Location = new System.Drawing.Point(5, 298);
			this.pnlSymbols.Size = new System.Drawing.Size(313, 55);
			// 
			// btnEditImages
			// 
			this.btnEditImages.Location = new System.Drawing.Point(320, 300);
			this.btnEditImages.TabIndex = 6;
			// 
			// sym8
			// 
			this.sym8.Location = new System.Drawing.Point(270, 8);
			// 
			// sym7
			// 
			this.sym7.Location = new System.Drawing.Point(231, 8);
			// 
			// sym6
			// 
			this.sym6.Location = new System.Drawing.Point(193, 8);
			// 
			// sym5
			// 
			this.sym5.Location = new System.Drawing.Point(156, 8);
			// 
			// sym4
			// 
			this.sym4.Location = new System.Drawing.Point(118, 8);
			// 
			// sym3
			// 
			this.sym3.Location = new System.Drawing.Point(79, 8);
			// 
			// sym2
			// 
			this.sym2.Location = new System.Drawing.Point(41, 8);
			// 
			// sym1
			// 
			this.sym1.Location = new System.Drawing.Point(3, 8);
			// 
			// lblMSDS
			// 
			this.lblMSDS.Font = new System.Drawing.Font("Arial", 6.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblMSDS.Location = new System.Drawing.Point(10, 383);
			this.lblMSDS.Size = new System.Drawing.Size(281, 15);
			// 
			// lblOrganHazards
			// 
			this.lblOrganHazards.Location = new System.Drawing.Point(119, 329);
			this.lblOrganHazards.Size = new System.Drawing.Size(197, 46);
			// 
			// lblHealthHazards
			// 
			this.lblHealthHazards.Location = new System.Drawing.Point(119, 298);
			this.lblHealthHazards.Size = new System.Drawing.Size(197, 28);
			// 
			// lblOH
			// 
			this.lblOH.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblOH.Location = new System.Drawing.Point(11, 329);
			this.lblOH.Size = new System.Drawing.Size(109, 17);
			// 
			// lblHH
			// 
			this.lblHH.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblHH.Location = new System.Drawing.Point(11, 298);
			this.lblHH.Size = new System.Drawing.Size(112, 17);
			// 
			// lblSignalWord
			// 
			this.lblSignalWord.Font = new System.Drawing.Font("Arial", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblSignalWord.Location = new System.Drawing.Point(153, 274);
			this.lblSignalWord.Size = new System.Drawing.Size(101, 22);
			// 
			// lblCAS
			// 
			this.lblCAS.Location = new System.Drawing.Point(3, 274);
			// 
			// txtCAS
			// 
			this.txtCAS.Location = new System.Drawing.Point(61, 270);
			this.txtCAS.Size = new System.Drawing.Size(92, 26);
			this.txtCAS.TabIndex = 4;
			// 
			// cboSignalWord
			// 
			this.cboSignalWord.Font = new System.Drawing.Font("Arial", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.cboSignalWord.Location = new System.Drawing.Point(250, 270);
			this.cboSignalWord.Size = new System.Drawing.Size(97, 26);
			this.cboSignalWord.TabIndex = 5;
			// 
			// nudHealth
			// 
			this.nudHealth.BackColor = System.Drawing.Color.White;
			this.nudHealth.Font = new System.Drawing.Font("Arial", 27.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.nudHealth.Location = new System.Drawing.Point(304, 79);
			this.nudHealth.Size = new System.Drawing.Size(44, 46);
			this.nudHealth.TabIndex = 1;
			// 
			// nudReactivity
			// 
			this.nudReactivity.BackColor = System.Drawing.Color.White;
			this.nudReactivity.Font = new System.Drawing.Font("Arial", 27.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.nudReactivity.Location = new System.Drawing.Point(304, 208);
			this.nudReactivity.Size = new System.Drawing.Size(44, 46);
			this.nudReactivity.TabIndex = 3;
			// 
			// nudFire
			// 
			this.nudFire.BackColor = System.Drawing.Color.White;
			this.nudFire.Font = new System.Drawing.Font("Arial", 27.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.nudFire.Location = new System.Drawing.Point(304, 144);
			this.nudFire.Size = new System.Drawing.Size(44, 46);
			this.nudFire.TabIndex = 2;
			// 
			// lblName
			// 
			this.lblName.Font = new System.Drawing.Font("Arial", 15.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblName.Location = new System.Drawing.Point(3, 6);
			this.lblName.MaximumSize = new System.Drawing.Size(343, 58);
			this.lblName.Size = new System.Drawing.Size(343, 58);
			// 
			// txtName
			// 
			this.txtName.Font = new System.Drawing.Font("Arial", 15.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.txtName.Location = new System.Drawing.Point(3, 6);
			this.txtName.MaximumSize = new System.Drawing.Size(343, 58);
			this.txtName.Multiline = true;
			this.txtName.Size = new System.Drawing.Size(343, 58);
			// 
			// txtComments
			// 
			this.txtComments.Location = new System.Drawing.Point(600, 298);
			this.txtComments.Visible = false;
			// 
			// txtPPE
			// 
			this.txtPPE.Location = new System.Drawing.Point(1015, 326);
			this.txtPPE.Visible = false;
			// 
			// lblPPE
			// 
			this.lblPPE.Location = new System.Drawing.Point(916, 329);
			this.lblPPE.Visible = false;
			// 
			// txtStorage
			// 
			this.txtStorage.Location = new System.Drawing.Point(785, 362);
			this.txtStorage.Visible = false;
			// 
			// lblStorage
			// 
			this.lblStorage.Location = new System.Drawing.Point(596, 365);
			this.lblStorage.Visible = false;
			// 
			// lblComments
			// 
			this.lblComments.Location = new System.Drawing.Point(365, 370);
			this.lblComments.Visible = false;
			// 
			// clbSpecific
			// 
			this.clbSpecific.Location = new System.Drawing.Point(500, 136);
			this.clbSpecific.Visible = false;
			// 
			// frmMain
			// 
			this.ClientSize = new System.Drawing.Size(370, 428);
			this.Name = "frmMain";
			this.Load += new System.EventHandler (this.FrmMainLoad);
			this.panel1.ResumeLayout(false);
			this.panel1.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.imgSpecificRating)).EndInit();
			this.pnlSymbols.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.sym8)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.sym7)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.sym6)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.sym5)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.sym4)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.sym3)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.sym2)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.sym1)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.nudHealth)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.nudReactivity)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.nudFire)).EndInit();
			this.ResumeLayout(false);

		}
	}
}
