/*
 * Shows a fixed progress dialog and drives a BackgroundWorker that the Shown handler creates,
 * wires to WorkerThread and starts with WorkerObject. The job reports through ReportProgress,
 * which raises ProgressChanged to move the bar and optionally replace the caption. It polls
 * WorkerCancellationPending to stop cooperatively. Closing is refused while the worker is busy, so
 * Cancel and close requests only ask the job to stop, and the dialog closes when
 * RunWorkerCompleted sets the result.
 */
using System;
using System.ComponentModel;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace oblavia
{
    /// <summary>
    /// Modal dialog that runs WorkerThread on a background worker once shown, passing WorkerObject
    /// as its argument. The result is OK when the job finishes uncancelled and without error, and
    /// Cancel otherwise.
    /// </summary>
    public class frmProgressBar : Form
    {
        private const int SC_CLOSE = 0xF060;

        private const uint MF_GRAYED = 0x00000001;
        private const uint MF_BYCOMMAND = 0x00000000;

        private IContainer components = null;
        private ProgressBar prgProgress;
        private Label lblCaption;
        private Button btnCancel;
        private BackgroundWorker bgwWorkerThread;
   

        [DllImport("user32.dll")]
        private static extern IntPtr GetSystemMenu(IntPtr hWnd, bool bRevert);
        [DllImport("user32.dll")]
        private static extern bool EnableMenuItem(IntPtr hMenu, uint uIDEnableItem, uint uEnable);
   

        /// <summary>
        /// Greys out the Close command in the window's system menu through user32.
        /// </summary>
        private void DisableCloseButton()
        {
            IntPtr systemMenu = GetSystemMenu(Handle, false);
            EnableMenuItem(systemMenu, SC_CLOSE, MF_GRAYED);
        }
   
        public string Caption
        {
            get   {
                return lblCaption.Text;
            }
            set   {
                lblCaption.Text = value;
            }
        }
   
        public bool ShowCancel
        {
            get   {
                return btnCancel.Visible;
            }
            set   {
                btnCancel.Visible = value;
            }
        }
   
        public bool WorkerCancellationPending
        {
            get   {
                return bgwWorkerThread.CancellationPending;
            }
        }
   
        public int ProgressMaximum
        {
            get   {
                return prgProgress.Maximum;
            }
            set   {
                prgProgress.Maximum = value;
            }
        }
   
        public int ProgressMinimum
        {
            get   {
                return prgProgress.Minimum;
            }
            set   {
                prgProgress.Minimum = value;
            }
        }
   
        public ProgressBarStyle ProgressStyle
        {
            get   {
                return prgProgress.Style;
            }
            set   {
                prgProgress.Style = value;
            }
        }


   
        /// <summary>
        /// Must be assigned before the form is shown, because the Shown handler subscribes it once,
        /// when it starts the worker.
        /// </summary>
        public DoWorkEventHandler WorkerThread;
   
        public object WorkerObject
        {
            get;
            set;
        }

        public frmProgressBar()
        {
            InitializeComponent();
        }
   
        /// <summary>
        /// Setting DialogResult on a modal form starts a close, which FormClosing holds back until
        /// the worker has stopped.
        /// </summary>
        private void btnCancel_Click(Object sender, EventArgs e)
        {
            btnCancel.Enabled = false;
            bgwWorkerThread.CancelAsync();
            DialogResult = DialogResult.Cancel;
        }
   
        /// <summary>
        /// Works only after the dialog has been shown; before that the worker is the one from
        /// InitializeComponent, which does not report progress, so the call throws
        /// InvalidOperationException.
        /// </summary>
        public void ReportProgress(int percentProgress)
        {
            bgwWorkerThread.ReportProgress(percentProgress);
        }
   
        public void ReportProgress(int percentProgress, Object userState)
        {
            bgwWorkerThread.ReportProgress(percentProgress, userState);
        }
   
        private void bgwWorkerThread_ProgressChanged(Object sender, ProgressChangedEventArgs e)
        {
            var userState = e.UserState as frmProgressUserState;
            if (userState != null)
            {
                lblCaption.Text = Convert.ToString(userState.Caption);
            }
            // The percentage is treated as a step added to the current value, not as an absolute
            // position. Example: with Maximum 200, each report of 10 adds 20, and the bar is full
            // after ten reports; with Maximum 50, a report of 1 gives 0.5, which truncates to no
            // movement.
            var increment = (int)(prgProgress.Maximum * e.ProgressPercentage * 0.01);
            // Clamping keeps Value from going past Maximum, which the ProgressBar would reject
            // with an exception.
            if (prgProgress.Value + increment <= prgProgress.Maximum)
            {
                prgProgress.Value += increment;
            }
            else
            {
                prgProgress.Value = prgProgress.Maximum;
            }
        }
   
        private void bgwWorkerThread_RunWorkerCompleted(Object sender, RunWorkerCompletedEventArgs e)
        {
            // An exception thrown by WorkerThread arrives here as e.Error and produces Cancel, the
            // same as a user cancel; it is not rethrown.
            if (!e.Cancelled && e.Error == null)
            {
                DialogResult = DialogResult.OK;
            }
            else
            {
                DialogResult = DialogResult.Cancel;
            }
        }
   
        private void frmProgressBar_FormClosing(Object sender, FormClosingEventArgs e)
        {
            if (bgwWorkerThread.IsBusy)
            {
                bgwWorkerThread.CancelAsync();
                e.Cancel = true;
            }
        }
   
        private void frmProgressBar_Shown(Object sender, EventArgs e)
        {
            if (!MonoSupport.IsRunningOnMono)
            {
                DisableCloseButton();
            }
            // Replaces the worker made in InitializeComponent with one that reports progress and
            // supports cancellation, so the handlers must be attached again to this new instance.
            bgwWorkerThread = new BackgroundWorker();
            bgwWorkerThread.WorkerReportsProgress = true;
            bgwWorkerThread.WorkerSupportsCancellation = true;
            bgwWorkerThread.DoWork += WorkerThread;
            bgwWorkerThread.ProgressChanged += bgwWorkerThread_ProgressChanged;
            bgwWorkerThread.RunWorkerCompleted += bgwWorkerThread_RunWorkerCompleted;
            bgwWorkerThread.RunWorkerAsync(WorkerObject);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            ComponentResourceManager resources = new ComponentResourceManager(typeof(frmProgressBar));
            prgProgress = new ProgressBar();
            lblCaption = new Label();
            btnCancel = new Button();
            bgwWorkerThread = new BackgroundWorker();
            SuspendLayout();
            // 
            // prgProgress
            // 
            resources.ApplyResources(prgProgress, "prgProgress");
            prgProgress.Name = "prgProgress";
            // 
            // lblCaption
            // 
            resources.ApplyResources(lblCaption, "lblCaption");
            lblCaption.Name = "lblCaption";
            // 
            // btnCancel
            // 
            resources.ApplyResources(btnCancel, "btnCancel");
            btnCancel.Name = "btnCancel";
            btnCancel.UseVisualStyleBackColor = true;
            btnCancel.Click += btnCancel_Click;
            // 
            // bgwWorkerThread
            // 
            bgwWorkerThread.ProgressChanged += bgwWorkerThread_ProgressChanged;
            bgwWorkerThread.RunWorkerCompleted += bgwWorkerThread_RunWorkerCompleted;
            // 
            // frmProgressBar
            // 
            resources.ApplyResources(this, "$this");
            AutoScaleMode = AutoScaleMode.Font;
            Controls.Add(btnCancel);
            Controls.Add(lblCaption);
            Controls.Add(prgProgress);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = false;
            MinimizeBox = false;
            Name = "frmProgressBar";
            ShowIcon = false;
            ShowInTaskbar = false;
            FormClosing += frmProgressBar_FormClosing;
            Shown += frmProgressBar_Shown;
            ResumeLayout(false);
            PerformLayout();
        }
    }
}
