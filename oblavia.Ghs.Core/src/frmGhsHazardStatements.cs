/*
 * Runs a dialog where database hazard statements are checked or unchecked in a list view, and each
 * checked statement gets an editable row in a table layout. Checking adds the statement to
 * m_HazardStatements, whose CollectionChanged handler builds the row. Unchecking removes the row
 * directly, compacts the table, then drops the statement from the collection. OK copies the row
 * textboxes back into each statement's StatementData.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.Linq;
using System.Windows.Forms;
using System.Text.RegularExpressions;

namespace oblavia.Ghs.Core
{
	/// <summary>
	/// Dialog for managing GHS hazard statements
	/// </summary>
	public partial class frmGhsHazardStatements : Form
	{
		/// <summary>
		/// Maximum length of each placeholder textbox.
		/// </summary>
		const int STATEMENTDATA_MAX = 512;
        
		private GhsLabel m_GhsLabel;
		private GhsHazardStatementCollection m_HazardStatements;
		private IGhsDatabase m_GhsDatabase;

		/// <summary>
		/// Hazard statements to be rendered on the label. May be modified in dialog.
		/// </summary>
		public GhsHazardStatementCollection HazardStatements
		{
			get { return m_HazardStatements; }
			set{m_HazardStatements = value;}
		}

		/// <summary>
		/// Ctor of frmGhsHazardStatements, forms dialog for managing GHS hazard statements
		/// </summary>
		/// <param name="label">Label with hazard statements data.</param>
		public frmGhsHazardStatements(GhsLabel label, IGhsDatabase ghsDatabase)
		{
			m_GhsLabel = label;
			m_GhsDatabase = ghsDatabase;
			m_HazardStatements = new GhsHazardStatementCollection(m_GhsLabel);
			m_HazardStatements.CollectionChanged += new GhsObservableCollection<GhsHazardStatement>.GhsCollectionChangedEventHandler(m_HazardStatements_CollectionChanged);

			// The label's statements are added only after the controls exist, because each Add
			// runs the handler that fills tlpHazardStatements.
			InitializeComponent();

			foreach (GhsHazardStatement hs in m_GhsLabel.HazardStatements)
			{
				m_HazardStatements.Add(hs);
			}
		}

		/// <summary>
		/// add and remove statements to/from panel
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		void m_HazardStatements_CollectionChanged(object sender, GhsCollectionChangedEventArgs<GhsHazardStatement> e)
		{
			// Only additions are handled; rows are removed by RemoveHazardStatement.
			if (e.GhsCollectionChangedType == GhsCollectionChangedType.ItemAdded)
			{
				GhsHazardStatement hState = m_HazardStatements[e.Index];
				FlowLayoutPanel flp = new FlowLayoutPanel();
				flp.Tag = hState;
				flp.Margin = Padding.Empty;
				flp.Padding = Padding.Empty;
				Label ldlg = new Label();
				ldlg.Text = string.Format(CultureInfo.InvariantCulture, "{0}", hState.Code);
				ldlg.AutoSize = true;
				ldlg.Anchor = AnchorStyles.Left;
				ldlg.Font = new Font(Font, FontStyle.Underline);
				flp.Controls.Add(ldlg);
				// The break puts the code label alone on the first line, with the statement text
				// flowing below it.
				flp.SetFlowBreak(ldlg, true);

				// add dynamic text (if statement contains text in <> )
				if (hState.Statement.Contains("<"))
				{
					// Example: "Avoid <X> near <Y>." becomes the label "Avoid ", a textbox for X,
					// the label " near ", a textbox for Y, and the label ".".
					MatchCollection statementPlaceholders = Regex.Matches(hState.Statement, @"<[^>]+>");
					// Saved data is a run of "<value>" items, and the ith item fills the ith
					// placeholder; empty "<>" still matches, so the positions stay aligned.
					MatchCollection statementData = Regex.Matches(((hState.StatementData == null) ? (string.Empty) : (hState.StatementData)), @"<[^>]*>");

					int lastPos = 0;
					for (int i = 0; i < statementPlaceholders.Count; i++)
					{
						// Text before a placeholder gets a label only when it is longer than one
						// character.
						if (statementPlaceholders[i].Index - lastPos > 1)
						{
							string addLabelText = hState.Statement.Substring(lastPos, statementPlaceholders[i].Index - lastPos);
							flp.Controls.Add(new Label() { Text = addLabelText, Anchor = AnchorStyles.Left, AutoSize = true });
						}

						string placeHolderText = statementPlaceholders[i].Value.Substring(1, statementPlaceholders[i].Value.Length - 2);
						TextBox txtBox = new TextBox() { MaxLength = STATEMENTDATA_MAX };
						txtBox.Enter+=new EventHandler(dynamicData_Enter);
						txtBox.Leave += new EventHandler(dynamicData_Leave);
						txtBox.Tag = placeHolderText;
						// Placeholders with no saved item keep an empty textbox.
						if (statementData.Count > i && !string.IsNullOrEmpty(statementData[i].Value))
							txtBox.Text = statementData[i].Value.Substring(1, statementData[i].Value.Length - 2);
						flp.Controls.Add(txtBox);
						ttHazardStatement.SetToolTip(txtBox, placeHolderText);

						// The next text segment starts just after this placeholder's closing
						// bracket.
						lastPos = statementPlaceholders[i].Index + statementPlaceholders[i].Length;

					}
					if (hState.Statement.Length - lastPos > 0)
						flp.Controls.Add(new Label() { Text = hState.Statement.Substring(lastPos), Anchor = AnchorStyles.Left, AutoSize = true });
				}
				else // add normal text-only statement
				{
					flp.Controls.Add(new Label() { Text = hState.Statement, AutoSize = true });
				}

				// On Mono the panel is sized by summing its children; elsewhere AutoSize is used.
				if(MonoSupport.IsRunningOnMono)
					flp.AutoResize();
				else
					flp.AutoSize = true;

				// The row is appended at the current RowCount, which then grows by one.
				tlpHazardStatements.Controls.Add(flp, 0, tlpHazardStatements.RowCount);
				tlpHazardStatements.RowCount++;
			}
			return;
		}

		void dynamicData_Leave(object sender, EventArgs e)
		{
			tsslStatement.Text = string.Empty;
		}

		/// <summary>
		/// While a textbox has focus, the status strip shows its placeholder name.
		/// </summary>
		void dynamicData_Enter(object sender, EventArgs e)
		{
			tsslStatement.Text = ((TextBox)sender).Tag.ToString();
		}

		/// <summary>
		/// After show, load modifyable list of HazardStatements
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void frmGhsHazardStatements_Load(object sender, EventArgs e)
		{
			// add predefined hazard statements - they are not modifyable          
			GhsHazardStatementCollection hStates = m_GhsDatabase.GetHazardStatements(m_GhsLabel.Language);
			foreach (GhsHazardStatement hState in hStates)
			{
				ListViewItem lvi = new ListViewItem(hState.Code);
				lvi.SubItems.Add(hState.Statement);
				lvi.Tag = hState;
				// Statements already in the working collection start checked.
				lvi.Checked = m_HazardStatements.Contains(hState);
				lvHazardStatements.Items.Add(lvi);

			}
			lvHazardStatements.AutoResizeColumn(0, ColumnHeaderAutoResizeStyle.HeaderSize);
			lvHazardStatements.AutoResizeColumn(1, ColumnHeaderAutoResizeStyle.ColumnContent);
		}

		private void RemoveHazardStatement(GhsHazardStatement hState)
		{
			// The loop runs backwards so that RemoveAt does not shift controls not yet visited.
			for (int i = tlpHazardStatements.Controls.Count - 1; i >= 0; i--)
			{
				if (hState.Equals(tlpHazardStatements.Controls[i].Tag))
				{
					tlpHazardStatements.Controls.RemoveAt(i);
					ReflowTlpHazardStatements();
				}
			}

			// This fires CollectionChanged, which the handler ignores for removals.
			m_HazardStatements.Remove(hState);
		}

		/// <summary>
		/// Moves each row below a gap up into the first free row, then trims the count of empty
		/// rows. Example: rows A, empty, B put B in row 1, and RowCount drops from 3 to 2.
		/// </summary>
		private void ReflowTlpHazardStatements()
		{
			int c = 0;
			int f = -1;
			for (int r = 0; r < tlpHazardStatements.RowCount; r++)
			{
				Control ctrl = tlpHazardStatements.GetControlFromPosition(0, r);
				if (ctrl == null)
				{
					c++;
					if (f == -1) f = r;
				}
				else if (f != -1)
				{
					tlpHazardStatements.SetRow(ctrl, f);
					f++;
				}
			}
			tlpHazardStatements.RowCount -= c;
		}

		private void AddHazardStatement(Int32 idx)
		{
			// The Add triggers CollectionChanged, which builds the row.
			m_HazardStatements.Add((GhsHazardStatement)lvHazardStatements.Items[idx].Tag);
		}

		private void btnOK_Click(object sender, EventArgs e)
		{
			SaveHazardStatements();

			// Setting DialogResult closes a modally shown form.
			this.DialogResult = DialogResult.OK;
		}

		private void SaveHazardStatements()
		{
			// save entered data. Dialog direktly acts on list of GHSStatements of Label -> no save necessary.
			foreach (Control ctlHazardStatement in tlpHazardStatements.Controls)
			{
				// Only statements with placeholders get StatementData rebuilt, as "<a><b>…" from
				// their textboxes in order.
				if (((GhsHazardStatement)ctlHazardStatement.Tag).Statement.Contains("<"))
				{
					((GhsHazardStatement)ctlHazardStatement.Tag).StatementData = string.Empty;
					foreach (Control ctlStatementTextbox in ctlHazardStatement.Controls)
						if (ctlStatementTextbox is TextBox)
							((GhsHazardStatement)ctlHazardStatement.Tag).StatementData = ((GhsHazardStatement)ctlHazardStatement.Tag).StatementData + "<" + ctlStatementTextbox.Text + ">";
				}
			}
			
		}

		/// <summary>
		/// The item index maps back to its statement through the Tag set in the Load handler.
		/// </summary>
		private void lvHazardStatements_ItemChecked(object sender, ItemCheckedEventArgs e)
		{
			if(e.Item.Checked)
				AddHazardStatement(e.Item.Index);
			else
				RemoveHazardStatement((GhsHazardStatement)lvHazardStatements.Items[e.Item.Index].Tag);
		}
	}

}
