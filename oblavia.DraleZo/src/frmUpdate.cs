/*
 * Checks a remote version file for a newer release, then downloads and launches it from this
 * dialog. Loading the form (or calling CheckNewUpdates beforehand) creates the shared WebClient
 * and fills m_UpdateURL and m_UpdateName. It then compares the four-part version found in the file
 * name with the running assembly's version, and enables the download button if the remote one is
 * newer. The download button saves the file asynchronously into an Updates folder under the
 * startup directory. The progress and completion handlers drive the bars and enable Install, which
 * starts the file. Each outcome ends the dialog by setting DialogResult.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.IO;
using System.Reflection;
using System.Net;
using System.Net.NetworkInformation;
using System.Text.RegularExpressions;
using System.Globalization;

namespace oblavia.DraleZo
{
    public class frmUpdate : System.Windows.Forms.Form
    {
        /// <summary>
        /// Created in Update_Load or CheckNewUpdates; the download and cancel buttons use it, so
        /// one of those must have run first.
        /// </summary>
        WebClient m_DLClient;
        /// <summary>
        /// Full download URL, read as the whole response of the remote version file.
        /// </summary>
        String m_UpdateURL = String.Empty;
        /// <summary>
        /// The text after the last slash of m_UpdateName's URL, used as the local file name under
        /// Updates and as the source of the version number.
        /// </summary>
        String m_UpdateName = String.Empty;
        /// <summary>
        /// Spinner position 0..3, advanced once per progress event.
        /// </summary>
        int m_Spin = 0;

        private MessageBoxProxy m_MessageBoxProxy;

        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.Button btnInstall;
        private System.Windows.Forms.Button btnCancel;
        private System.Windows.Forms.ProgressBar pbDownload;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label lblFile;
        private System.Windows.Forms.Button btnDownload;
        private System.Windows.Forms.Label lblSpin;
        private ProgressBar pbRDownload;
        private Label lblUpdateStatus;

        public frmUpdate()
        {
            //
            // Required for Windows Form Designer support
            //
            InitializeComponent();
        }

        private void Update_Load(object sender, EventArgs e)
        {
            // Skips the check when the client already exists, for example after CheckNewUpdates
            // has filled in the labels.
            if (m_DLClient == null)
            {
                try
                {
                    OperatingSystem OSVer = Environment.OSVersion;
                    m_DLClient = new WebClient();

                    // Uses the system default proxy and the current user's default credentials,
                    // for both the proxy and the server.
                    m_DLClient.Proxy = WebProxy.GetDefaultProxy();

                    String AppVer = Assembly.GetExecutingAssembly().GetName().Version.ToString();

                    m_DLClient.Proxy.Credentials = CredentialCache.DefaultCredentials;
                    m_DLClient.UseDefaultCredentials = true;

                    m_UpdateURL = m_DLClient.DownloadString("https://www.updates.example/industrial-labeling-software/currentversion.txt");
                    // For a response ending in /Setup_1.2.3.4.exe, the name becomes
                    // Setup_1.2.3.4.exe; with no slash, LastIndexOf gives -1 and the whole string
                    // is kept.
                    m_UpdateName = m_UpdateURL.Substring(m_UpdateURL.LastIndexOf(@"/") + 1,
                                                         m_UpdateURL.Length - (m_UpdateURL.LastIndexOf(@"/") + 1));

                    // Takes the first match of four dot-separated digit runs, so Setup_1.2.3.4.exe
                    // yields the parts 1, 2, 3, 4.
                    Regex regxVer = new Regex(@"\d*\.\d*\.\d*\.\d*");
                    String[] newVer = regxVer.Match(m_UpdateName).Value.Split(new Char[] { '.' });

                    String[] curVer = AppVer.Split(new Char[] { '.' });

                    if ((Convert.ToInt32(curVer[0]) < Convert.ToInt32(newVer[0])) ||
                        ((Convert.ToInt32(curVer[0]) == Convert.ToInt32(newVer[0])) && (Convert.ToInt32(curVer[1]) < Convert.ToInt32(newVer[1]))) ||
                        ((Convert.ToInt32(curVer[0]) == Convert.ToInt32(newVer[0])) && (Convert.ToInt32(curVer[1]) == Convert.ToInt32(newVer[1])) && (Convert.ToInt32(curVer[2]) < Convert.ToInt32(newVer[2]))) ||
                        ((Convert.ToInt32(curVer[0]) == Convert.ToInt32(newVer[0])) && (Convert.ToInt32(curVer[1]) == Convert.ToInt32(newVer[1])) && (Convert.ToInt32(curVer[2]) == Convert.ToInt32(newVer[2])) && (Convert.ToInt32(curVer[3]) < Convert.ToInt32(newVer[3]))))
                    {
                        lblUpdateStatus.BackColor = Color.LimeGreen;
                        lblUpdateStatus.Text = Localizable.NewUpdateAvailable;
                        this.Text = Localizable.UpdateAvailable;

                        lblFile.Text = m_UpdateName;
                        btnDownload.Enabled = true;
                    }
                    else
                    {
                        this.MessageBox.Show(Localizable.NoNewUpdates, Localizable.Update, MessageBoxButtons.OK);
                        // Setting DialogResult closes the form when it is shown with ShowDialog,
                        // so no download is offered.
                        this.DialogResult = DialogResult.Cancel;
                    }
                }
                catch
                {
                    // Any exception ends here, including network errors and FormatException from a
                    // name without digits, and is reported as a connection failure.
                    this.MessageBox.Show(Localizable.CouldNotConnect, Localizable.Update, MessageBoxButtons.OK);
                    this.DialogResult = DialogResult.Cancel;
                }
            }
        }

        /// <summary>
        /// Performs the same check as Update_Load but without the try/catch or message boxes, so
        /// exceptions reach the caller. True means the labels and the download button are already
        /// set for the newer version.
        /// </summary>
        public bool CheckNewUpdates()
        {
            OperatingSystem OSVer = Environment.OSVersion;
            m_DLClient = new WebClient();

            m_DLClient.Proxy = WebProxy.GetDefaultProxy();

            String AppVer = Assembly.GetExecutingAssembly().GetName().Version.ToString();

            m_DLClient.Proxy.Credentials = CredentialCache.DefaultCredentials;
            m_DLClient.UseDefaultCredentials = true;

            m_UpdateURL = m_DLClient.DownloadString("https://www.updates.example/industrial-labeling-software/currentversion.txt");
            m_UpdateName = m_UpdateURL.Substring(m_UpdateURL.LastIndexOf(@"/") + 1,
                                                 m_UpdateURL.Length - (m_UpdateURL.LastIndexOf(@"/") + 1));

            Regex regxVer = new Regex(@"\d*\.\d*\.\d*\.\d*");
            String[] newVer = regxVer.Match(m_UpdateName).Value.Split(new Char[] { '.' });

            String[] curVer = AppVer.Split(new Char[] { '.' });

            if ((Convert.ToInt32(curVer[0]) < Convert.ToInt32(newVer[0])) ||
                ((Convert.ToInt32(curVer[0]) == Convert.ToInt32(newVer[0])) && (Convert.ToInt32(curVer[1]) < Convert.ToInt32(newVer[1]))) ||
                ((Convert.ToInt32(curVer[0]) == Convert.ToInt32(newVer[0])) && (Convert.ToInt32(curVer[1]) == Convert.ToInt32(newVer[1])) && (Convert.ToInt32(curVer[2]) < Convert.ToInt32(newVer[2]))) ||
                ((Convert.ToInt32(curVer[0]) == Convert.ToInt32(newVer[0])) && (Convert.ToInt32(curVer[1]) == Convert.ToInt32(newVer[1])) && (Convert.ToInt32(curVer[2]) == Convert.ToInt32(newVer[2])) && (Convert.ToInt32(curVer[3]) < Convert.ToInt32(newVer[3]))))
            {
                lblUpdateStatus.BackColor = Color.LimeGreen;
                lblUpdateStatus.Text = Localizable.NewUpdateAvailable;
                this.Text = Localizable.UpdateAvailable;

                lblFile.Text = m_UpdateName;
                btnDownload.Enabled = true;

                return true;
            }
            return false;
        }

        private void dlClient_DownloadProgressChanged(object sender, DownloadProgressChangedEventArgs e)
        {
            // Writes the bars only when the percentage changes, and always gives both bars the
            // same value.
            if (pbDownload.Value != e.ProgressPercentage)
            {
                pbRDownload.Value = pbDownload.Value = e.ProgressPercentage; ;
            }
            // The first progress event removes the notice that btnDownload_Click appended and
            // restores the normal cursor.
            if (lblFile.Text != m_UpdateName)
            {
                lblFile.Text = m_UpdateName;
                Cursor = Cursors.Default;
            }
            // A value of 7 gives "  7%". The m_Spin cases then append |, \, - or / in turn,
            // cycling back to | after four events.
            lblSpin.Text =  pbDownload.Value.ToString(CultureInfo.InvariantCulture).PadLeft(3) + "%";
            if (m_Spin == 0)
            {
                lblSpin.Text += " |";
            }
            else if (m_Spin == 1)
            {
                lblSpin.Text += " \\";
            }
            else if (m_Spin == 2)
            {
                lblSpin.Text += " -";
            }
            else if (m_Spin == 3)
            {
                lblSpin.Text += " /";
            }
            m_Spin = (m_Spin + 1) % 4;
            // Repaints at once so the label and bars update during the transfer.
            Refresh();
        }

        private void dlClient_DownloadFileCompleted(object sender, System.ComponentModel.AsyncCompletedEventArgs e)
        {
            // Success needs both no error and the file present on disk; any other result closes
            // the dialog with Abort.
            if ((e.Error == null) && (File.Exists(Path.Combine(Application.StartupPath, Path.Combine("Updates", m_UpdateName)))))
            {
                pbRDownload.Value = pbRDownload.Maximum;
                pbDownload.Value = pbDownload.Maximum;
                // Ends the marquee style set when the download began.
                pbDownload.Style = ProgressBarStyle.Blocks;
                lblSpin.Text = "100%";
                btnDownload.Enabled = false;
                btnInstall.Enabled = true;
            }
            else
            {
                this.DialogResult = DialogResult.Abort;
            }
            Refresh();
        }

        private void btnInstall_Click(object sender, EventArgs e)
        {
            try
            {
                // Starts the downloaded file through the shell and closes with OK. A missing file
                // or an exception from Process.Start closes with Abort instead.
                if (File.Exists(Path.Combine(Application.StartupPath, Path.Combine("Updates", m_UpdateName))))
                {
                    System.Diagnostics.Process.Start(Path.Combine(Application.StartupPath, Path.Combine("Updates", m_UpdateName)));
                    this.DialogResult = DialogResult.OK;
                }
                else
                {
                    this.DialogResult = DialogResult.Abort;
                }
            }
            catch
            {
                this.DialogResult = DialogResult.Abort;
            }
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            // Cancels a pending asynchronous download before closing with Cancel.
            m_DLClient.CancelAsync();
            this.DialogResult = DialogResult.Cancel;
        }

        private void btnDownload_Click(object sender, EventArgs e)
        {
            // Ignores clicks while a download is already running.
            if (m_DLClient.IsBusy)
            {
                return;
            }
            pbDownload.Style = ProgressBarStyle.Marquee;
            pbDownload.MarqueeAnimationSpeed = 100;
            Cursor = Cursors.WaitCursor;
            // Appends a requesting notice to the file name; the first progress event puts the
            // plain name back.
            lblFile.Text += Localizable.RequestingFile;

            String strUpdatePath = Path.Combine(Application.StartupPath, "Updates");

            if (!Directory.Exists(strUpdatePath))
            {
                Directory.CreateDirectory(strUpdatePath);
            }

            // Removes an earlier copy so the new download replaces it.
            if (File.Exists(Path.Combine(strUpdatePath, m_UpdateName)))
            {
                File.Delete(Path.Combine(strUpdatePath, m_UpdateName));
            }

            // WebClient raises these events through the synchronization context captured when the
            // download starts, so the handlers can update controls directly.
            m_DLClient.DownloadFileCompleted += new AsyncCompletedEventHandler(dlClient_DownloadFileCompleted);
            m_DLClient.DownloadProgressChanged += new DownloadProgressChangedEventHandler(dlClient_DownloadProgressChanged);
            m_DLClient.DownloadFileAsync(new Uri(m_UpdateURL), Path.Combine(strUpdatePath, m_UpdateName));
        }

        /// <summary>
        /// Creates one MessageBoxProxy bound to this form on first use, and returns that same
        /// instance on every later access.
        /// </summary>
        protected MessageBoxProxy MessageBox
        {
            get
            {
                if (null == m_MessageBoxProxy)
                {
                    m_MessageBoxProxy = new MessageBoxProxy(this);
                }
                return m_MessageBoxProxy;
            }
        }

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (components != null)
                {
                    components.Dispose();
                }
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmUpdate));
            this.btnInstall = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.pbDownload = new System.Windows.Forms.ProgressBar();
            this.label1 = new System.Windows.Forms.Label();
            this.lblFile = new System.Windows.Forms.Label();
            this.btnDownload = new System.Windows.Forms.Button();
            this.lblSpin = new System.Windows.Forms.Label();
            this.pbRDownload = new System.Windows.Forms.ProgressBar();
            this.lblUpdateStatus = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // btnInstall
            // 
            resources.ApplyResources(this.btnInstall, "btnInstall");
            this.btnInstall.Name = "btnInstall";
            this.btnInstall.UseVisualStyleBackColor = true;
            this.btnInstall.Click += new System.EventHandler(this.btnInstall_Click);
            // 
            // btnCancel
            // 
            resources.ApplyResources(this.btnCancel, "btnCancel");
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // pbDownload
            // 
            resources.ApplyResources(this.pbDownload, "pbDownload");
            this.pbDownload.MarqueeAnimationSpeed = 0;
            this.pbDownload.Name = "pbDownload";
            this.pbDownload.Step = 1;
            // 
            // label1
            // 
            resources.ApplyResources(this.label1, "label1");
            this.label1.Name = "label1";
            // 
            // lblFile
            // 
            resources.ApplyResources(this.lblFile, "lblFile");
            this.lblFile.Name = "lblFile";
            // 
            // btnDownload
            // 
            resources.ApplyResources(this.btnDownload, "btnDownload");
            this.btnDownload.Name = "btnDownload";
            this.btnDownload.UseVisualStyleBackColor = true;
            this.btnDownload.Click += new System.EventHandler(this.btnDownload_Click);
            // 
            // lblSpin
            // 
            resources.ApplyResources(this.lblSpin, "lblSpin");
            this.lblSpin.Name = "lblSpin";
            // 
            // pbRDownload
            // 
            resources.ApplyResources(this.pbRDownload, "pbRDownload");
            this.pbRDownload.MarqueeAnimationSpeed = 500;
            this.pbRDownload.Name = "pbRDownload";
            // 
            // lblUpdateStatus
            // 
            resources.ApplyResources(this.lblUpdateStatus, "lblUpdateStatus");
            this.lblUpdateStatus.Name = "lblUpdateStatus";
            // 
            // frmUpdate
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.lblUpdateStatus);
            this.Controls.Add(this.pbRDownload);
            this.Controls.Add(this.lblSpin);
            this.Controls.Add(this.btnDownload);
            this.Controls.Add(this.lblFile);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.pbDownload);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.btnInstall);
            this.MaximizeBox = false;
            this.Name = "frmUpdate";
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
            this.Load += new System.EventHandler(this.Update_Load);
            this.ResumeLayout(false);
            this.PerformLayout();

        }
        #endregion
    }
}
