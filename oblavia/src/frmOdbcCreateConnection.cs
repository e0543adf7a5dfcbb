/*
 * Lets the user pick an ODBC connection either from a list of data source names or by typing a
 * connection string, and returns the result through ConnectionString. The checked radio button
 * decides which controls are enabled and which form ConnectionString takes. OK checks the input
 * and then opens a real connection; a validation or connection failure sets DialogResult to None
 * so the dialog stays open. Test runs the same connection attempt and reports success. Message
 * boxes go through a MessageBoxProxy bound to this form.
 */
using System;
using System.Windows.Forms;
using System.Globalization;
using System.Data.Odbc;
using oblavia.Odbc;

namespace oblavia
{
	public partial class frmOdbcCreateConnection : Form
	{
		private MessageBoxProxy m_MessageBoxProxy;

		#region Public Properties

		public string ConnectionString
		{
			get
			{
				if (rbConnectionString.Checked == true)
				{
					return txtConnectionString.Text;
				}
				else
				{
					// For example, choosing the DSN "Reports" yields "DSN=Reports", formatted with
					// the invariant culture.
					return string.Format(CultureInfo.InvariantCulture, "DSN={0}", cmbDataSourceNames.Text);
				}
			}
		}

		#endregion Public Properties

		#region Constructors

		public frmOdbcCreateConnection()
		{
			InitializeComponent();

			//dynamically fill the available data sources
			cmbDataSourceNames.DataSource = Odbc.Odbc.DataSourceNames;
		}

		#endregion Constructors



		#region Event Handlers

		private void rbDataSourceNames_CheckedChanged(object sender, EventArgs e)
		{
			// Unchecking rbDataSourceNames also raises CheckedChanged, so this one handler covers
			// switches in both directions.
			cmbDataSourceNames.Enabled = btnRefreshDSNs.Enabled = rbDataSourceNames.Checked;
			txtConnectionString.Enabled = btnBuildConnectionString.Enabled = rbConnectionString.Checked;
		}

		//refreshes the list of available DSNs
		private void btnRefreshDSNs_Click(object sender, EventArgs e)
		{
			cmbDataSourceNames.DataSource = Odbc.Odbc.DataSourceNames;
		}

		//check values for missing and other issues
		private void btnOK_Click(object sender, EventArgs e)
		{
			// Setting DialogResult to None cancels the close that btnOK's DialogResult.OK would
			// otherwise cause.
			if (rbDataSourceNames.Checked)
			{
				//data source name was chossen
				if (cmbDataSourceNames.SelectedIndex < 0)
				{
					//no DSN is selected
					DialogResult = DialogResult.None;
					MessageBox.Show(this, Localizable.InvalidOdbcDsnError, Localizable.ConnectionErrorTitle, MessageBoxButtons.OK, MessageBoxIcon.Error);
				}
			}
			else if (rbConnectionString.Checked)
			{
				//connection string was chosen
				if (string.IsNullOrEmpty(txtConnectionString.Text))
				{
					//no connection string
					DialogResult = DialogResult.None;
					MessageBox.Show(this, Localizable.InvalidOdbcConnectionStringError, Localizable.ConnectionErrorTitle, MessageBoxButtons.OK, MessageBoxIcon.Error);
				}
			}

			//if there are no issues, try to open the connection (test the connection)
			if (DialogResult != DialogResult.None && TestConnection() == false)
			{
				// TestConnection has already shown its own error, so this only keeps the dialog
				// open.
				DialogResult = DialogResult.None;
			}
		}

		private void btnTestConnection_Click(object sender, EventArgs e)
		{
			if (TestConnection() == true)
			{
				MessageBox.Show(this, Localizable.ConnectionSuccessMessage, Localizable.ConnectionSuccessTitle, MessageBoxButtons.OK, MessageBoxIcon.Information);
			}
		}

		private bool TestConnection()
		{
			// In DSN mode the "DSN=" prefix means the string is never empty, so only the text-box
			// mode reaches this branch.
			if (string.IsNullOrEmpty(ConnectionString))
			{
				MessageBox.Show(Localizable.ConnectionStringEmpty, Localizable.ConnectionErrorTitle, MessageBoxButtons.OK, MessageBoxIcon.Error);
				return false;
			}

			try
			{
				//ty to connect
				using (OdbcConnection conn = new OdbcConnection(ConnectionString))
				{
					// The connection is disposed right after opening, so this only probes
					// reachability.
					conn.Open();

					return true;
				}
			}
			catch (Exception exc)
			{
				// ODBC and argument errors are reported and give false; any other exception
				// propagates.
				if (exc is OdbcException || exc is ArgumentException)
				{
					MessageBox.Show(this, exc.Message, Localizable.ConnectionErrorTitle, MessageBoxButtons.OK, MessageBoxIcon.Error);
					return false;
				}
				else
				{
					throw;
				}
			}
		}

		#endregion Event Handlers



		#region Infrastructure

		/// <summary>
		/// Created on first use and then reused; this property hides
		/// System.Windows.Forms.MessageBox inside the class, so every MessageBox.Show here goes
		/// through the proxy.
		/// </summary>
		protected MessageBoxProxy MessageBox
		{
			get
			{
				if (this.m_MessageBoxProxy == null)
				{
					this.m_MessageBoxProxy = new MessageBoxProxy(this);
				}

				return this.m_MessageBoxProxy;
			}
		}

		protected override void Dispose(bool disposing)
		{
			if (disposing && (components != null))
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		#endregion Infrastructure

	}
}
