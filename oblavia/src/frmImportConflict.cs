using System.Drawing;
using System.Windows.Forms;

namespace oblavia
{
    /// <summary>
    /// Asks the user to mend one imported row: shows the row (beside the row it clashes with),
    /// a prompt and the value to edit. OK takes the value, Cancel skips the row, Abort skips it
    /// and every row after it.
    /// </summary>
    public class frmImportConflict : Form
    {
        private readonly DataGridView dgvRows = new DataGridView();
        private readonly Label lblPrompt = new Label();
        private readonly TextBox txtValue = new TextBox();

        private frmImportConflict(object[][] rows, string prompt, string value)
        {
            Text = Localizable.RecordConflict;
            ClientSize = new Size(640, 230);
            StartPosition = FormStartPosition.CenterParent;
            MinimizeBox = MaximizeBox = false;
            ShowInTaskbar = false;

            dgvRows.Dock = DockStyle.Fill;
            dgvRows.ReadOnly = true;
            dgvRows.AllowUserToAddRows = false;
            dgvRows.RowHeadersVisible = false;
            dgvRows.ColumnCount = rows[0].Length;
            foreach (object[] row in rows)
                dgvRows.Rows.Add(row);

            lblPrompt.Dock = DockStyle.Bottom;
            lblPrompt.AutoSize = true;
            lblPrompt.Padding = new Padding(3);
            lblPrompt.Text = prompt;
            txtValue.Dock = DockStyle.Bottom;
            txtValue.Text = value;

            FlowLayoutPanel buttons = new FlowLayoutPanel();
            buttons.Dock = DockStyle.Bottom;
            buttons.AutoSize = true;
            buttons.FlowDirection = FlowDirection.RightToLeft;
            buttons.Controls.Add(NewButton("Skip All", DialogResult.Abort));
            buttons.Controls.Add(NewButton("Skip", DialogResult.Cancel));
            buttons.Controls.Add(NewButton("OK", DialogResult.OK));
            AcceptButton = (IButtonControl)buttons.Controls[2];
            CancelButton = (IButtonControl)buttons.Controls[1];

            Controls.Add(dgvRows);
            Controls.Add(lblPrompt);
            Controls.Add(txtValue);
            Controls.Add(buttons);
            ActiveControl = txtValue;
        }

        private static Button NewButton(string text, DialogResult result)
        {
            return new Button { Text = text, DialogResult = result, AutoSize = true };
        }

        /// <summary>Shows one row; value is updated whatever the answer.</summary>
        public static DialogResult Show(IWin32Window owner, object[] row, string prompt, ref string value)
        {
            return Show(owner, new object[][] { row }, prompt, ref value);
        }

        /// <summary>Shows the existing row above the new one that clashes with it.</summary>
        public static DialogResult Show(IWin32Window owner, object[] existingRow, object[] newRow, string prompt, ref string value)
        {
            return Show(owner, new object[][] { existingRow, newRow }, prompt, ref value);
        }

        private static DialogResult Show(IWin32Window owner, object[][] rows, string prompt, ref string value)
        {
            using (frmImportConflict frm = new frmImportConflict(rows, prompt, value))
            {
                DialogResult result = frm.ShowDialog(owner);
                value = frm.txtValue.Text;
                return result;
            }
        }
    }
}
