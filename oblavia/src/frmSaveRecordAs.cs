/*
 * Dialog that collects a record name. RecordName reads and writes the text box directly, and the
 * OK and Cancel buttons set DialogResult, which closes a modally shown form.
 */
using System;
using System.Windows.Forms;

namespace oblavia
{
    /// <summary>Dialog for entering the name under which a record is saved.</summary>
    public partial class frmSaveRecordAs : Form
    {
        public string RecordName
        {
            get
            {
                return txtRecordName.Text;
            }

            set
            {
                txtRecordName.Text = value;
            }
        }


        public frmSaveRecordAs()
        {
            // Must run first, since RecordName uses the text box it creates.
            InitializeComponent();
        }

        #region Event Handlers
        
        private void btnOK_Click(object sender, EventArgs e)
        {
            DialogResult = DialogResult.OK;
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            DialogResult = DialogResult.Cancel;
        }
        #endregion
    }
}
