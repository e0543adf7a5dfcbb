/*
 * Collects a list of short text items in a one-column grid dialog whose title comes from the
 * constructor. After OK, the caller reads Items, which gathers every row's value except the grid's
 * blank new-item row. ProcessDialogKey intercepts Ctrl+V and Ctrl+X. Ctrl+V pastes several
 * clipboard lines into consecutive rows, and Ctrl+X cuts the selected rows using
 * deleteSelectedDGVRows.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
namespace oblavia
{
    public partial class frmAddItems : Form
    {
        public frmAddItems(string title)
        {
            InitializeComponent();
            this.Text = title;
        }

        public string[] Items
        {
            get
            {
                List<string> newItems = new List<string>();
                // Stops one short of Rows.Count to leave out the trailing new-item row; a cell
                // left blank yields a null entry.
                for (int i = 0; i < this.dgvNewItems.Rows.Count - 1; i++)
                {
                    newItems.Add((string)this.dgvNewItems.Rows[i].Cells[0].Value);
                }
                return newItems.ToArray();
            }
        }

        private void frmAddItems_Load(object sender, EventArgs e)
        {

        }

        private void btnOK_Click(object sender, EventArgs e)
        {
            this.DialogResult = System.Windows.Forms.DialogResult.OK;
        }

        protected override bool ProcessDialogKey(Keys keyData)
        {
            switch (keyData)
            {
                case Keys.Control | Keys.V:
                    // Only acts when the first selected cell is not being edited; otherwise it
                    // falls through to the base handling.
                    if (dgvNewItems.SelectedCells.Count > 0 && !dgvNewItems.SelectedCells[0].IsInEditMode)
                    {
                        string newText = Clipboard.GetText();
                        // Empty lines are dropped, so a blank line between two values still yields
                        // just two lines.
                        string[] Lines = newText.Split(new string[] { Environment.NewLine }, StringSplitOptions.RemoveEmptyEntries);
                        if (Lines.Length > 1)
                        {
                            int startingRow = dgvNewItems.SelectedCells[0].RowIndex;
                            for (int i = 0; i < Lines.GetLength(0); i++)
                            {
                                // Overwrites rows from the selected row down and appends once past
                                // the last real row; e.g. selecting row 1 of two items plus the
                                // new row, three lines fill row 1 and add two rows.
                                if ((startingRow + i) < dgvNewItems.Rows.Count - 1)
                                {
                                    dgvNewItems.Rows[startingRow + i].Cells[0].Value = Lines[i];
                                }
                                else
                                {
                                    dgvNewItems.Rows.Add(Lines[i]);
                                }
                            }
                        }
                        else if (Lines.Length == 1)
                        {
                            // A single line is inserted above the selected row rather than
                            // overwriting it.
                            dgvNewItems.Rows.Insert(dgvNewItems.SelectedCells[0].RowIndex,Lines[0]);
                        }
                        
                        return true;
                    }
                    break;
                case Keys.Control | Keys.X:
                    if (dgvNewItems.SelectedCells.Count > 0)
                    {
                        if (dgvNewItems.SelectedCells.Count > 1)
                        {
                            string cutText = string.Empty;
                            List<int> selectedIndex = new List<int>();
                            for (int i = 0; i < dgvNewItems.Rows.Count; i++)
                            {
                                if (dgvNewItems.SelectedCells.Contains(dgvNewItems.Rows[i].Cells[0]))
                                {
                                    // Walks rows top to bottom, so the cut text is in grid order,
                                    // one value per line, whatever order the cells were selected
                                    // in.
                                    cutText = cutText + Convert.ToString(dgvNewItems.Rows[i].Cells[0].Value) + Environment.NewLine;
                                }
                               
                            }
                            Clipboard.SetText(cutText);
                        }
                        else
                        {
                            string cellText = Convert.ToString(dgvNewItems.SelectedCells[0].Value);
                            if (cellText.Length > 0)
                            {
                                Clipboard.SetText(cellText);
                            }
                            else
                            {
                                // An empty cell clears the clipboard instead, since SetText
                                // rejects an empty string.
                                Clipboard.Clear();
                            }
                        }
                        deleteSelectedDGVRows();
                        return true;
                    }
                    break;
            }
            
            return base.ProcessDialogKey(keyData);
        }

        private void deleteSelectedDGVRows()
        {
            if (dgvNewItems.SelectedCells.Count > 0)
            {
                List<int> selectedIndex = new List<int>();
                for (int i = 0; i < dgvNewItems.Rows.Count; i++)
                {
                    if (dgvNewItems.SelectedCells.Contains(dgvNewItems.Rows[i].Cells[0]))
                    {
                        selectedIndex.Add(dgvNewItems.Rows[i].Cells[0].RowIndex);
                    }
                }

                // Removes from the highest index down so each removal leaves the remaining indexes
                // valid; e.g. with rows 1 and 3 selected, row 3 goes first.
                for (int i = selectedIndex.Count - 1; i >= 0; i--)
                {
                    // The placeholder row for new items cannot be removed, so it is skipped.
                    if (!dgvNewItems.Rows[selectedIndex[i]].IsNewRow)
                    {
                        dgvNewItems.Rows.RemoveAt(selectedIndex[i]);
                    }
                }
            }
        }

    }
}
