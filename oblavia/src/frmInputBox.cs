/*
 * Prompts for one line of text in a modal dialog. Show fills the label, title bar and text box,
 * waits in ShowDialog until a button sets DialogResult, then returns that result.
 */
using System;
using System.Windows.Forms;

namespace oblavia
{
    public partial class frmInputBox : Form
    {
        public string Input
        {
            get { return txtInput.Text; }
            set { txtInput.Text = value; }
        }

        public string Caption
        {
            get { return lblText.Text; }
            set { lblText.Text = value; }
        }

        public frmInputBox()
        {
            InitializeComponent();
        }

        private void btnOK_Click(object sender, EventArgs e)
        {
            DialogResult = DialogResult.OK;
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            DialogResult = DialogResult.Cancel;
        }

        public static DialogResult Show(string text, string caption, ref string input)
        {
            frmInputBox frm = new frmInputBox();
            frm.lblText.Text = text;
            frm.Text = caption;
            frm.txtInput.Text = input;
            DialogResult result = frm.ShowDialog();
            // The text is copied back on Cancel too, so input alone does not show which button
            // closed the dialog.
            input = frm.Input;
            return result;
        }
    }
}
