using System;
using System.Collections.Generic;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using System.Drawing;
using System.Globalization;

namespace oblavia.Ghs.Core
{
	public partial class frmGhsHazardCategories : Form
	{
        /// <summary>
        /// The Maximum number of hazard symbols allowed per ghsLabel
        /// </summary>
        private int m_MaximumSymbols = 4;

        /// <summary>
        /// The dialog warning that the allowed number has been exceeded
        /// </summary>
        private string m_MaximumSymbolsExceeded = string.Empty;

        /// <summary>
        /// Gets the collection of hazard categories.
        /// </summary>
        /// <value>
        /// The collection of hazard categories.
        /// </value>
        public GhsHazardCategoryCollection HazardCategories
        {
            get
            {
                // This is the live collection that the dialog edits. It reflects every check
                // change, whether or not OK was pressed.
                return m_HazardCategories;
            }
        }

        /// <summary>
        /// Gets or sets the maximum symbols supported.
        /// </summary>
        /// <value>
        /// The maximum symbols.
        /// </value>
        public int MaximumSymbols
        {
            get
            {
                return m_MaximumSymbols;
            }
            set
            {
                m_MaximumSymbols = value;
                // The warning text includes the limit, so it is rebuilt whenever the limit
                // changes.
                m_MaximumSymbolsExceeded = 
                    string.Format(
                    CultureInfo.CurrentCulture,
                        Localizable.CategoriesSelectionYieldsTooManySymbolsFormattedError,
                        m_MaximumSymbols
                    );
            }
        }

        /// <summary>
        /// The maximum length an entry can take for hazard statements.
        /// </summary>
        private const int STATEMENTDATA_MAX = 512;

        /// <summary>
        /// A reference to the GHS label with which this dialog will be associated.
        /// </summary>
        private GhsLabel m_GhsLabel;

        /// <summary>
        /// The hazard categories associated with this dialog.
        /// </summary>
        private GhsHazardCategoryCollection m_HazardCategories;

        /// <summary>
        /// A reference to the current GHS database.
        /// </summary>
        private IGhsDatabase m_GhsDatabase;

        /// <summary>
        /// Sorter for the GHS hazard classes.
        /// </summary>
        internal class GhsHazardClassComparer : IComparer<GhsHazardClass>
        {
            /// <summary>
            /// Compares two GHS hazard classes for order purposes.
            /// </summary>
            /// <param name="x">The first GHS Hazard class to compare.</param>
            /// <param name="y">The second GHS Hazard class to compare.</param>
            /// <returns>
            /// 	<see cref="string.Compare(string, string, StringComparison)"/>
            /// </returns> 
            public int Compare(GhsHazardClass x, GhsHazardClass y)
            {
                // Culture-sensitive ordering by name, so the group order can differ between
                // cultures.
                return 
                    string.Compare(x.Name, y.Name, StringComparison.CurrentCulture); //Culture sensitive
            }
        }

        public frmGhsHazardCategories(
            GhsLabel ghsLabel,
            IGhsDatabase ghsDatabase)
        {
            m_GhsLabel = ghsLabel;
            m_GhsDatabase = ghsDatabase;

            //Create a new hazard category container from the assigned label
            m_HazardCategories = new GhsHazardCategoryCollection();
            // Subscribed before the label's categories are copied in, so each copied category gets
            // its statement row. The copy loop must stay after InitializeComponent, because the
            // handler adds controls to tlpHazardStatements.
            m_HazardCategories.CollectionChanged += m_HazardCategories_CollectionChanged;

            InitializeComponent();


            //Copy the categories from the GHS label
            foreach (GhsHazardCategory category in m_GhsLabel.HazardCategories)
            {
                m_HazardCategories.Add(category);
            }

            // Builds the warning for the default limit of 4 in case MaximumSymbols is never set.
            m_MaximumSymbolsExceeded =
                    string.Format(
                    CultureInfo.CurrentCulture,
                        Localizable.CategoriesSelectionYieldsTooManySymbolsFormattedError,
                        m_MaximumSymbols
                    );

            if (Environment.OSVersion.Version.Major < 6)
            {
                //Expand Collapse buttons not supported on XP
                pnlExpandCollapse.Hide();
            }
        }

        void m_HazardCategories_CollectionChanged(object sender, GhsCollectionChangedEventArgs<GhsHazardCategory> e)
        {
            // Only additions build UI here. Rows for removed categories are taken out by
            // RemoveStatements from lvHazards_ItemCheck, before Remove is called.
            if (e.GhsCollectionChangedType == GhsCollectionChangedType.ItemAdded)
            {
                GhsHazardCategory category = e.NewItem;

                FlowLayoutPanel statement = new FlowLayoutPanel();
                statement.Tag = category;
                statement.Margin = Padding.Empty;
                statement.Padding = Padding.Empty;

                //Add the statement title
                Label title = new Label();
                title.Text = 
                    string.Format(
                        CultureInfo.CurrentCulture,
                        "{0} - {1}", 
                        category.Class.Name, 
                        category.Name
                        );
                title.AutoSize = true;
                title.Anchor = AnchorStyles.Left;
                title.Font = new Font(this.Font, FontStyle.Underline);
                statement.Controls.Add(title);
                statement.SetFlowBreak(title, true);

                // A category without a hazard statement gets only its title row.
                if (category.HazardStatement != null)
                {
                    //Hazard statement exists, add it to the control
                    if (category.HazardStatement.Statement.Contains("<"))
                    {
                        // Placeholders are angle-bracketed names. For the statement "Causes damage
                        // to <organ> through <route>" with StatementData "<lungs><inhalation>",
                        // two text boxes are created and prefilled with "lungs" and "inhalation".
                        MatchCollection matches = 
                            Regex.Matches(category.HazardStatement.Statement, "<[^>]+>");
                        MatchCollection dataMatches = 
                            Regex.Matches(((category.HazardStatement.StatementData == null) ? string.Empty : category.HazardStatement.StatementData), "<[^>]*>");

                        int substringStart = 0;
                        for (int i = 0; i < matches.Count; i++)
                        {
                            // A literal label is added only when the gap before a placeholder is
                            // longer than one character. Gaps of zero or one character get no
                            // label.
                            if (matches[i].Index - substringStart > 1)
                            {
                                string substring =
                                    category.HazardStatement.Statement.Substring(substringStart, matches[i].Index - substringStart);
                                statement.Controls.Add(new Label()
                                {
                                    Text = substring,
                                    Anchor = AnchorStyles.Left,
                                    AutoSize = true
                                });
                            }
                            // The bare placeholder name becomes the box's Tag and tooltip.
                            // dynamicData_Enter also shows it in the status strip.
                            string match = matches[i].Value.Substring(1, matches[i].Value.Length-2); //Remove <>

                            TextBox tb = new TextBox();
                            tb.MaxLength = STATEMENTDATA_MAX;
                            tb.Enter += dynamicData_Enter;
                            tb.Leave += dynamicData_Leave;
                            tb.Tag = match;
                            // Values are matched to placeholders by position. If there are fewer
                            // values, the later boxes stay empty; extra values are ignored.
                            if (dataMatches.Count > i
                                && !string.IsNullOrEmpty(dataMatches[i].Value))
                            {
                                tb.Text = dataMatches[i].Value.Substring(1, dataMatches[i].Value.Length - 2);
                            }
                            statement.Controls.Add(tb);
                            ttHazardStatement.SetToolTip(tb, match);

                            // The next literal segment starts just after this placeholder's
                            // closing bracket.
                            substringStart = matches[i].Index + matches[i].Length;
                        }
                        if (category.HazardStatement.Statement.Length - substringStart > 0)
                        {
                            statement.Controls.Add(new Label()
                            {
                                Text = category.HazardStatement.Statement.Substring(substringStart),
                                Anchor = AnchorStyles.Left,
                                AutoSize = true
                            });
                        }
                    }
                    else
                    {
                        statement.Controls.Add(new Label()
                        {
                            Text = category.HazardStatement.Statement,
                            AutoSize = true
                        });
                    }
                }

                if (MonoSupport.IsRunningOnMono)
                {
                    statement.AutoResize();
                }
                else
                {
                    statement.AutoSize = true;
                }
                // Each category takes one new row in column 0. ReflowTlpHazardStatements depends
                // on this one-control-per-row layout.
                tlpHazardStatements.Controls.Add(statement, 0, tlpHazardStatements.RowCount);
                tlpHazardStatements.RowCount++;
            }
        }

        private void dynamicData_Leave(object sender, EventArgs e)
        {
            tsslStatement.Text = string.Empty;
        }

        private void dynamicData_Enter(object sender, EventArgs e)
        {
            // The Tag holds the placeholder name set when the box was created.
            tsslStatement.Text = ((TextBox)sender).Tag.ToString();
        }

        private void OnHazardTitleClicked(object sender, EventArgs e)
        {
            ((Control)sender).BackColor = SystemColors.Highlight;
        }

        private void frmGhsHazards_Load(object sender, EventArgs e)
        {
            bgwLoadHazards.RunWorkerAsync();
        }

        /// <summary>
        /// Removes any free text entry fields that are associated with a category.
        /// </summary>
        /// <param name="hCat">The category whose entries are to be removed</param>
        private void RemoveStatements(GhsHazardCategory hCat)
        {
            // Iterates backwards because RemoveAt shifts the indices of later controls. Statement
            // panels are matched by the category stored in their Tag.
            for (int i = tlpHazardStatements.Controls.Count-1; i >= 0; i--)
            {
                if (hCat.Equals(tlpHazardStatements.Controls[i].Tag))
                {
                    tlpHazardStatements.Controls.RemoveAt(i);
                    // Reflows after every single removal, so each reflow closes the gap that one
                    // removed row leaves.
                    ReflowTlpHazardStatements();
                }
            }
        }

        /// <summary>
        /// Reflows controls / rows in the table layout panel that has holes in it that need to be closed up.
        /// </summary>
        private void ReflowTlpHazardStatements()
        {
            // Example: rows 0:A, 1:empty, 2:B with RowCount 3. Row 1 is recorded, B moves to row
            // 1, and RowCount becomes 2.
            int amountToReduceRowCount = 0;
            int newRowIndex = -1;
            for (int i = 0; i < tlpHazardStatements.RowCount; i++)
            {
                Control control = tlpHazardStatements.GetControlFromPosition(0, i);
                if (control == null)
                {
                    //If the control is null, that indicates that we're on a row that's been removed
                    //and thus that we need to notify that the number of rows is decreasing
                    amountToReduceRowCount++;
                    if (newRowIndex == -1) newRowIndex = i;
                }
                else
                {
                    if (newRowIndex != -1)
                    {
                        //A control at an unaccounted location needs to be moved there
                        tlpHazardStatements.SetRow(control, newRowIndex);
                        newRowIndex++;
                    }
                }
            }
            
            //Reduce the row count determined above
            tlpHazardStatements.RowCount -= amountToReduceRowCount;
        }


        /// <summary>
        /// Handles the click event of the btnOK control.
        /// </summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="System.EventArgs"/> instance containing the event data.</param>
        private void btnOK_Click(object sender, EventArgs e)
        {
            //Check that the symbols selected do not exceed the maximum allowable
            if (m_GhsLabel.SymbolsPrecedenceCallback(m_HazardCategories).Count > m_MaximumSymbols)
            {
                MessageBox.Show(
                    m_MaximumSymbolsExceeded,
                    Localizable.TooManyHazardSymbolsTitle,
                    MessageBoxButtons.OK,
                     MessageBoxIcon.Error);
                return;
            }

            // The form closes only after this handler returns, so SaveHazardStatements completes
            // first. Statement data is saved only on OK.
            DialogResult = System.Windows.Forms.DialogResult.OK;          

            SaveHazardStatements();
        }

        /// <summary>
        /// Populates statement data in the hazard statement into the hazard statement for each custom edit control created.
        /// </summary>
        private void SaveHazardStatements()
        {
            foreach (Control statement in tlpHazardStatements.Controls)
            {
                // Every control in tlpHazardStatements must carry a GhsHazardCategory Tag, since
                // each one is cast without a check.
                if (((GhsHazardCategory)statement.Tag).HazardStatement != null
                    && ((GhsHazardCategory)statement.Tag).HazardStatement.Statement.Contains("<"))
                {
                    ((GhsHazardCategory)statement.Tag).HazardStatement.StatementData = string.Empty;
                    foreach (Control dynamicField in statement.Controls)
                    {
                        if (dynamicField is TextBox)
                        {
                            ((GhsHazardCategory)statement.Tag).HazardStatement.StatementData +=
                                "<"
                                + dynamicField.Text
                                + ">";
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Handles the DrawColumnHeader event of the lvHazards control.
        /// </summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="System.Windows.Forms.DrawListViewColumnHeaderEventArgs"/> instance containing the event data.</param>
        private void lvHazards_DrawColumnHeader(object sender, DrawListViewColumnHeaderEventArgs e)
        {
            e.DrawDefault = true;
        }

        /// <summary>
        /// Handles the DrawSubItem event of the lvHazards control.
        /// </summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="System.Windows.Forms.DrawListViewSubItemEventArgs"/> instance containing the event data.</param>
        private void lvHazards_DrawSubItem(object sender, DrawListViewSubItemEventArgs e)
        {
            //Handles drawing the "symbols" column

            //Not working in mono
            if (!MonoSupport.IsRunningOnMono && e.SubItem.Tag != null)
            {
                // The selection colour is applied only while the list has focus, so an unfocused
                // selection shows the window colour.
                if (e.Item.Selected && lvHazards.Focused)
                {
                    e.SubItem.BackColor = SystemColors.Highlight;
                }
                else
                {
                    e.SubItem.BackColor = SystemColors.Window;
                }

                e.DrawBackground();

                for (int i = 0; i < ((GhsHazardSymbolCollection)e.SubItem.Tag).Count; i++)
                {
                    // Symbols are drawn as squares whose side is the row height, placed left to
                    // right. With a height of 20, symbol i starts at X + 20 * i.
                    e.Graphics.DrawImage((((GhsHazardSymbolCollection)e.SubItem.Tag))[i].ViewSymbol,
                        e.SubItem.Bounds.X + e.SubItem.Bounds.Height * i,
                        e.SubItem.Bounds.Y,
                        e.SubItem.Bounds.Height,
                        e.SubItem.Bounds.Height);
                }
            }
            else
            {
                e.DrawDefault = true;
            }
        }

        /// <summary>
        /// Handles the ItemCheck event of the lvHazards control.
        /// </summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="System.Windows.Forms.ItemCheckEventArgs"/> instance containing the event data.</param>
        private void lvHazards_ItemCheck(object sender, ItemCheckEventArgs e)
        {
            //A hazard category selection changed
            ListViewItem lvi = lvHazards.Items[e.Index];

            //Cannot select more than one in a group
            //If the one just clicked is being checked
            if (e.NewValue == CheckState.Checked)
            {
                // Enforces one checked category per group. Each Checked = false raises this
                // handler again for that item, which removes its category and statement row.
                foreach (ListViewItem groupedLvi in lvi.Group.Items)
                {
                    if (groupedLvi != lvi)
                    {
                        groupedLvi.Checked = false;
                    }
                }

                //Add the item to the collection of selected hazards
                if (!m_HazardCategories.Contains((GhsHazardCategory)lvi.Tag))
                {
                    m_HazardCategories.Add((GhsHazardCategory)lvi.Tag);
                }
            }
            else if (e.NewValue == CheckState.Unchecked)
            {
                //Remove any custom statements that may exist
                RemoveStatements((GhsHazardCategory)lvi.Tag);

                //Remove the item from the collection of selected hazards
                m_HazardCategories.Remove((GhsHazardCategory)lvi.Tag);
            }
        }

        /// <summary>
        /// Handles the Click event of the btnExpandAll control.
        /// </summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="System.EventArgs"/> instance containing the event data.</param>
        private void btnExpandAll_Click(object sender, EventArgs e)
        {
            foreach (ListViewGroup group in lvHazards.Groups)
            {
                // Collapsible without Collapsed is the expanded state, the same one used for
                // preselected groups on load.
                lvHazards.SetGroupState(group, ListViewGroupState.Collapsible);
            }
        }

        /// <summary>
        /// Handles the Click event of the btnCollapseAll control.
        /// </summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="System.EventArgs"/> instance containing the event data.</param>
        private void btnCollapseAll_Click(object sender, EventArgs e)
        {
            foreach (ListViewGroup group in lvHazards.Groups)
            {
                lvHazards.SetGroupState(group, 
                    ListViewGroupState.Collapsible | ListViewGroupState.Collapsed);
            }
        }

        #region BackgroundWorker Event Handlers

        /// <summary>
        /// DoWork event handler for the background worker to reload hazard data.
        /// </summary>
        /// <param name="sender">Reference to the background worker</param>
        /// <param name="e">The event arguments for the BackgroundWorker</param>
        private void bgwLoadHazards_DoWork(object sender, System.ComponentModel.DoWorkEventArgs e)
        {
            // Build the statement list
            List<GhsHazardClass> hazardClasses = 
                new List<GhsHazardClass>(m_GhsDatabase.GetHazardClasses(m_GhsLabel.Language));
            hazardClasses.Sort(new GhsHazardClassComparer());
            foreach (GhsHazardClass hazardClass in hazardClasses)
            {
                // Cancellation is checked once per hazard class.
                if (bgwLoadHazards.CancellationPending)
                {
                    e.Cancel = true;
                    return;
                }

                GhsHazardCategoryCollection hazardCategories = 
                    m_GhsDatabase.GetHazardCategories(hazardClass);
                // Only reads the database on the worker thread. All list view changes happen in
                // ProgressChanged on the UI thread. The percentage is always 0; only the payload
                // is used.
                bgwLoadHazards.ReportProgress(0,
                    new HazardClassLoaded()
                    {
                        HazardClass = hazardClass,
                        HazardCategories = hazardCategories
                    }
                    );
            }
        }

        private class HazardClassLoaded
        {
            public GhsHazardClass HazardClass;
            public GhsHazardCategoryCollection HazardCategories;
        }

        /// <summary>
        /// Progress changed event handler for the background worker.
        /// Loads the hazards classified in the arguments into the list view one at a time.
        /// </summary>
        /// <param name="sender">Reference to the background worker</param>
        /// <param name="e">The event arguments for the BackgroundWorker</param>
        private void bgwLoadHazards_ProgressChanged(object sender, System.ComponentModel.ProgressChangedEventArgs e)
        {
            HazardClassLoaded loadedHazard = e.UserState as HazardClassLoaded;
                ListViewGroup listViewGroup = new ListViewGroup(loadedHazard.HazardClass.Name);
                foreach (GhsHazardCategory category in loadedHazard.HazardCategories)
                {
                    ListViewItem listViewItem = new ListViewItem(category.Name);
                    listViewItem.SubItems.Add(category.SignalWord.SignalWord);
                    if (category.HazardStatement != null)
                    {
                        listViewItem.SubItems.Add(category.HazardStatement.Code);
                        listViewItem.SubItems.Add(category.HazardStatement.Statement);
                    }
                    else
                    {
                        listViewItem.SubItems.Add(string.Empty);
                        listViewItem.SubItems.Add(string.Empty);
                    }
                    listViewItem.SubItems.Add(Localizable.Symbols);
                    listViewItem.SubItems[listViewItem.SubItems.Count - 1].Name = "Symbols";
                    // This Tag is what marks the symbols column for custom drawing in
                    // lvHazards_DrawSubItem. The Localizable.Symbols text shows only when default
                    // drawing is used.
                    listViewItem.SubItems[listViewItem.SubItems.Count - 1].Tag = category.Symbols;

                    listViewItem.Group = listViewGroup;
                    listViewItem.Tag = category;

                    // ReportProgress calls can still arrive after CancelAsync, so cancellation is
                    // checked again before each list view change.
                    if (bgwLoadHazards.CancellationPending) return;

                    lvHazards.Items.Add(listViewItem);
                }
                // On cancellation the group is not added, even if some of its items were.
                if (bgwLoadHazards.CancellationPending) return;
                
                lvHazards.Groups.Add(listViewGroup);
        }

        /// <summary>
        /// Completion event handler for the background worker.
        /// Ensures that everything gets collapsed once load completes, and checks symbols that are currently in use.
        /// </summary>
        /// <param name="sender">Reference to the background worker</param>
        /// <param name="e">The event arguments for the BackgroundWorker</param>
        private void bgwLoadHazards_RunWorkerCompleted(object sender, System.ComponentModel.RunWorkerCompletedEventArgs e)
        {
            // After a cancelled load the groups are left uncollapsed, no preselected items are
            // checked, and the loading label stays visible.
            if (e.Cancelled) return;

            //Only collapse everything when the data is complete
            foreach (ListViewGroup group in lvHazards.Groups)
            {
                lvHazards.SetGroupState(group,
                    ListViewGroupState.Collapsible | ListViewGroupState.Collapsed);
            }

            //Expand and check the symbols being used
            foreach (ListViewItem item in lvHazards.Items)
            {
                // Setting Checked raises lvHazards_ItemCheck for categories already copied in the
                // constructor. The Contains check there stops them from being added again with a
                // second statement row.
                if (m_GhsLabel.HazardCategories.Contains((GhsHazardCategory)item.Tag))
                {
                    item.Checked = true;
                    lvHazards.SetGroupState(item.Group, ListViewGroupState.Collapsible);
                }
            }
            
            //Resize columns to fit
            lvHazards.Columns[1].AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent);
            // Columns 1 and 2 are the signal word and the code.
            lvHazards.Columns[2].AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent);

            //Display the control
            lvHazards.Enabled = true;
            lblLoading.Visible = false;
        }

        /// <summary>
        /// Handles the FormClosing event of the frmGhsHazardCategories control.
        /// Gracefully handles cancel in background worker.
        /// </summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="System.Windows.Forms.FormClosingEventArgs"/> instance containing the event data.</param>
        private void frmGhsHazardCategories_FormClosing(object sender, FormClosingEventArgs e)
        {
            // CancelAsync only sets CancellationPending. DoWork and ProgressChanged poll that
            // flag.
            if (bgwLoadHazards.IsBusy)
                bgwLoadHazards.CancelAsync();
        }

        #endregion

        /// <summary>
        /// Inside this form, MessageBox.Show resolves to this property rather than
        /// System.Windows.Forms.MessageBox. The proxy is created on first use.
        /// </summary>
        protected MessageBoxProxy MessageBox
        {
            get
            {
                if (m_MessageBoxProxy == null)
                {
                    m_MessageBoxProxy = new MessageBoxProxy(this);
                }
                return m_MessageBoxProxy;
            }
        }
        private MessageBoxProxy m_MessageBoxProxy;
	}
}
