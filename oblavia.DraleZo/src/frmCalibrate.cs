/*
 * Edits two whole-number print offsets in spin boxes limited to -1000 through 1000; the caller
 * sets XOffset and YOffset, shows the dialog, then reads them back.
 */
using System;
using System.Windows.Forms;

namespace oblavia.DraleZo
{
    /// <summary>
    /// Asks for the print offsets of the active module. frmPrinting reads XOffset and YOffset
    /// back only when the dialog ends with OK.
    /// </summary>
    public class frmCalibrate : System.Windows.Forms.Form
    {
        private System.Windows.Forms.Label lblX;
        private System.Windows.Forms.Label lblY;
        private System.Windows.Forms.NumericUpDown nudX;
        private System.Windows.Forms.NumericUpDown nudY;
        private System.Windows.Forms.Button btnOK;
        private System.Windows.Forms.Button btnCancel;

        public frmCalibrate()
        {
            InitializeComponent();
        }

        public int XOffset
        {
            get { return Convert.ToInt32(nudX.Value); }
            // A value outside -1000 to 1000 makes NumericUpDown throw ArgumentOutOfRangeException,
            // so the offsets passed in must lie in that range.
            set { nudX.Value = value; }
        }

        public int YOffset
        {
            get { return Convert.ToInt32(nudY.Value); }
            set { nudY.Value = value; }
        }

        private void InitializeComponent()
        {
            this.lblX = new System.Windows.Forms.Label();
            this.lblY = new System.Windows.Forms.Label();
            this.nudX = new System.Windows.Forms.NumericUpDown();
            this.nudY = new System.Windows.Forms.NumericUpDown();
            this.btnOK = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            ((System.ComponentModel.ISupportInitialize)(this.nudX)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.nudY)).BeginInit();
            this.SuspendLayout();
            // 
            // lblX / nudX
            // 
            this.lblX.AutoSize = true;
            this.lblX.Location = new System.Drawing.Point(12, 16);
            this.lblX.Text = "X offset:";
            this.nudX.Location = new System.Drawing.Point(90, 12);
            this.nudX.Minimum = -1000;
            this.nudX.Maximum = 1000;
            this.nudX.Name = "nudX";
            this.nudX.Size = new System.Drawing.Size(80, 20);
            this.nudX.TabIndex = 0;
            // 
            // lblY / nudY
            // 
            this.lblY.AutoSize = true;
            this.lblY.Location = new System.Drawing.Point(12, 46);
            this.lblY.Text = "Y offset:";
            this.nudY.Location = new System.Drawing.Point(90, 42);
            this.nudY.Minimum = -1000;
            this.nudY.Maximum = 1000;
            this.nudY.Name = "nudY";
            this.nudY.Size = new System.Drawing.Size(80, 20);
            this.nudY.TabIndex = 1;
            // 
            // btnOK
            // 
            this.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.btnOK.Location = new System.Drawing.Point(26, 80);
            this.btnOK.Name = "btnOK";
            this.btnOK.Size = new System.Drawing.Size(75, 23);
            this.btnOK.TabIndex = 2;
            this.btnOK.Text = "OK";
            // 
            // btnCancel
            // 
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Location = new System.Drawing.Point(107, 80);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(75, 23);
            this.btnCancel.TabIndex = 3;
            this.btnCancel.Text = "Cancel";
            // 
            // frmCalibrate
            // 
            this.AcceptButton = this.btnOK;
            this.CancelButton = this.btnCancel;
            this.ClientSize = new System.Drawing.Size(194, 115);
            this.Controls.AddRange(new System.Windows.Forms.Control[] { this.lblX, this.nudX, this.lblY, this.nudY, this.btnOK, this.btnCancel });
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmCalibrate";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Calibration";
            ((System.ComponentModel.ISupportInitialize)(this.nudX)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.nudY)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
