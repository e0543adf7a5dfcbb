using System.Drawing;
using System.Windows.Forms;

namespace oblavia.DraleZo
{
    /// <summary>
    /// Borderless window shown while frmPrinting scans the modules folder. The scan reports each
    /// step through SetProgressMessage, invoked on the thread that owns this window.
    /// </summary>
    public class frmLoadScreen : System.Windows.Forms.Form
    {
        public delegate void ProgressMessageDelegate(string msg);

        private System.Windows.Forms.Label lblProgress;

        public frmLoadScreen()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Shows the message at once, without waiting for the next paint.
        /// </summary>
        public void SetProgressMessage(string msg)
        {
            lblProgress.Text = msg;
            lblProgress.Refresh();
        }

        private void InitializeComponent()
        {
            this.lblProgress = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // lblProgress
            // 
            this.lblProgress.Dock = System.Windows.Forms.DockStyle.Fill;
            this.lblProgress.Font = new System.Drawing.Font(System.Drawing.SystemFonts.DefaultFont.FontFamily, 11F);
            this.lblProgress.Name = "lblProgress";
            this.lblProgress.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // frmLoadScreen
            // 
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(420, 110);
            this.Controls.Add(this.lblProgress);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.ControlBox = false;
            this.Name = "frmLoadScreen";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.TopMost = true;
            this.ResumeLayout(false);
        }
    }
}
