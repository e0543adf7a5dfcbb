using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Windows.Forms;

namespace oblavia.Ghs.Core
{
	/// <summary>
	/// Represents the dialog form used to specify custom items to print as part of another print job.
	/// </summary>
	public partial class frmGhsPrintCustom : Form
	{
		/// <summary>
		/// Both tables are the caller's own objects and must be set before the form loads. Moves
		/// edit them directly, so Cancel does not undo moves already made.
		/// </summary>
		private DataTable m_AvailableItems;

		/// <summary>
		/// Gets or sets the available items data table.
		/// </summary>
		public DataTable AvailableItems
		{
			get { return this.m_AvailableItems; }
			set { this.m_AvailableItems = value; }
		}

		private DataTable m_SelectedItems;

		/// <summary>
		/// Gets or sets the selected items data table.
		/// </summary>
		public DataTable SelectedItems
		{
			get { return this.m_SelectedItems; }
			set { this.m_SelectedItems = value; }
		}

		/// <summary>
		/// Initializes a new instance of the <see cref="frmGhsPrintCustom"/> class.
		/// </summary>
		public frmGhsPrintCustom()
		{
			this.InitializeComponent();
		}

		/// <summary>
		/// Handles the Load event of the frmGhsPrintCustom control.
		/// </summary>
		/// <param name="sender">the sender</param>
		/// <param name="e">the event arguments</param>
		private void frmGhsPrintCustom_Load(object sender, EventArgs e)
		{
			// set data sources
			this.dgvAvailable.DataSource = this.m_AvailableItems;
			// Both tables need a ProductId column. It stays in each row and is only hidden from
			// view.
			this.dgvAvailable.Columns["ProductId"].Visible = false;
			this.dgvSelected.DataSource = this.m_SelectedItems;
			this.dgvSelected.Columns["ProductId"].Visible = false;
		}

		#region Transfer Buttons
		/// <summary>
		/// Handles the Click event of the tsbtnAddSelected control.
		/// Adds the selected item(s) to the selected items.
		/// </summary>
		/// <param name="sender">the sender</param>
		/// <param name="e">the event arguments</param>
		private void tsbtnAddSelected_Click(object sender, EventArgs e)
		{
			foreach (DataGridViewRow row in this.dgvAvailable.SelectedRows)
			{
				// The row is copied while it is still in its table, then removed. ImportRow copies
				// only columns the target table has, so both tables should share one layout.
				DataRow dataRow = ((DataRowView)row.DataBoundItem).Row;
				this.m_SelectedItems.ImportRow(dataRow);
				this.m_AvailableItems.Rows.Remove(dataRow);
			}
		}

		/// <summary>
		/// Handles the Click event of the tsbtnRemoveSelected control.
		/// Removes the selected item(s) from the selected items.
		/// </summary>
		/// <param name="sender">the sender</param>
		/// <param name="e">the event arguments</param>
		private void tsbtnRemoveSelected_Click(object sender, EventArgs e)
		{
			foreach (DataGridViewRow row in this.dgvSelected.SelectedRows)
			{
				DataRow dataRow = ((DataRowView)row.DataBoundItem).Row;
				this.m_AvailableItems.ImportRow(dataRow);
				this.m_SelectedItems.Rows.Remove(dataRow);
			}
		}

		/// <summary>
		/// Handles the Click event of the tsbtnAddAll control.
		/// Adds all items to the selected items.
		/// </summary>
		/// <param name="sender">the sender</param>
		/// <param name="e">the event arguments</param>
		private void tsbtnAddAll_Click(object sender, EventArgs e)
		{
			// Walks backward so removing Rows[ctRow] never shifts a row not yet visited. For
			// example, with three rows it takes 2, 1, 0, so they land in the target in reverse
			// order.
			for (int ctRow = this.m_AvailableItems.Rows.Count - 1; ctRow >= 0; ctRow--)
			{
				this.m_SelectedItems.ImportRow(this.m_AvailableItems.Rows[ctRow]);
				this.m_AvailableItems.Rows.Remove(this.m_AvailableItems.Rows[ctRow]);
			}
		}

		/// <summary>
		/// Handles the Click event of the tsbtnRemoveAll control.
		/// Removes all selected items.
		/// </summary>
		/// <param name="sender">the sender</param>
		/// <param name="e">the event arguments</param>
		private void tsbtnRemoveAll_Click(object sender, EventArgs e)
		{
			// Same backward walk as Add All, for the same reason.
			for (int ctRow = this.m_SelectedItems.Rows.Count - 1; ctRow >= 0; ctRow--)
			{
				this.m_AvailableItems.ImportRow(this.m_SelectedItems.Rows[ctRow]);
				this.m_SelectedItems.Rows.Remove(this.m_SelectedItems.Rows[ctRow]);
			}
		}
		#endregion Transfer Buttons

		#region OK/Cancel Buttons
		/// <summary>
		/// Handles the Click event of the btnOK control.
		/// Processes OK button presses and closes the dialog box.
		/// </summary>
		/// <param name="sender">the sender</param>
		/// <param name="e">the event arguments</param>
		private void btnOK_Click(object sender, EventArgs e)
		{
			this.DialogResult = DialogResult.OK;
		}
		#endregion OK/Cancel buttons

		/// <summary>
		/// Handles the CellDoubleClick event of the dgvAvailable control.
		/// </summary>
		/// <param name="sender">the sender</param>
		/// <param name="e">the event arguments</param>
		private void dgvAvailable_CellDoubleClick(object sender, DataGridViewCellEventArgs e)
		{
			// Moves a row only when exactly one row is selected and it is the row clicked. A
			// header double-click has RowIndex -1 and never matches.
			if (this.dgvAvailable.SelectedRows.Count == 1 && e.RowIndex == this.dgvAvailable.SelectedRows[0].Index)
			{
				DataRow dataRow = ((DataRowView)this.dgvAvailable.SelectedRows[0].DataBoundItem).Row;
				this.m_SelectedItems.ImportRow(dataRow);
				this.m_AvailableItems.Rows.Remove(dataRow);
			}
		}

		/// <summary>
		/// Handles the CellDoubleClick event of the dgvSelected control.
		/// </summary>
		/// <param name="sender">the sender</param>
		/// <param name="e">the event arguments</param>
		private void dgvSelected_CellDoubleClick(object sender, DataGridViewCellEventArgs e)
		{
			if (this.dgvSelected.SelectedRows.Count == 1 && e.RowIndex == this.dgvSelected.SelectedRows[0].Index)
			{
				DataRow dataRow = ((DataRowView)this.dgvSelected.SelectedRows[0].DataBoundItem).Row;
				this.m_AvailableItems.ImportRow(dataRow);
				this.m_SelectedItems.Rows.Remove(dataRow);
			}
		}

		/// <summary>
		/// Releases the unmanaged resources used by the Control and its child controls and optionally releases the managed resources.
		/// </summary>
		/// <param name="disposing">true to release both managed and unmanaged resources; false to release only unmanaged resources.</param>
		protected override void Dispose(bool disposing)
		{
			if (disposing && (this.components != null))
			{
				this.components.Dispose();
				if (this.m_AvailableItems != null) { this.m_AvailableItems.Dispose(); }
				if (this.m_SelectedItems != null) { this.m_SelectedItems.Dispose(); }
			}
			base.Dispose(disposing);
		}
	}
}
