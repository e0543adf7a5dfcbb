/*
 * Combines a borderless text box with a drop-down list of search results that floats over the
 * top-level form, plus a small grip panel for resizing that list. Setting SearchResults attaches
 * the list and grip to the top-level control, sizes and places them below this control, and binds
 * the array as the list's data source; a null or empty array hides them instead. Keyboard, wheel,
 * hover and click handlers move the list selection and copy the chosen item into the text box. A
 * hint text, taken from the designer text, is shown while m_IsReset is set. SearchTextChanged is
 * raised only while the text box or the list has focus.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using System.ComponentModel;

namespace oblavia.DraleZo
{
    [DefaultEvent("SearchTextChanged")]
    public partial class SearchBox : UserControl
    {
        /// <summary>
        /// A ListBox that also reports scrolling, top-index changes and completed paints as events,
        /// so the overlapping grip panel knows when to repaint.
        /// </summary>
        private class SearchResultsListBox : ListBox
        {
            private const int WM_HSCROLL = 276;
            private const int WM_VSCROLL = 277;
            /// <summary>
            /// These are the message identifiers WndProc compares against m.Msg.
            /// </summary>
            private const int LB_SETTOPINDEX = 407;

            protected override void WndProc(ref Message m)
            {
                // The events are raised before base.WndProc handles the message, so for
                // LB_SETTOPINDEX TopIndex still holds the old value, which the comparison with
                // WParam relies on.
                if (m.Msg == WM_HSCROLL || m.Msg == WM_VSCROLL)
                {
                    OnScroll(EventArgs.Empty);
                }
                else if (m.Msg == LB_SETTOPINDEX && TopIndex != (int)m.WParam)
                {
                    OnTopIndexChanged(EventArgs.Empty);
                }
                // Every message still reaches the base list box; the events only observe it.
                base.WndProc(ref m);
            }

            public event EventHandler Scroll;

            protected virtual void OnScroll(EventArgs e)
            {
                if (Scroll != null)
                {
                    Scroll(this, e);
                }
            }
            
            public event EventHandler TopIndexChanged;

            protected virtual void OnTopIndexChanged(EventArgs e)
            {
                if (TopIndexChanged != null)
                {
                    TopIndexChanged(this, e);
                }
            }

            public event PaintEventHandler Painted;

            protected override void OnPaint(PaintEventArgs e)
            {
                // Painted is raised after the base paint, so subscribers react to a finished list.
                base.OnPaint(e);
                if (Painted != null)
                {
                    Painted(this, e);
                }
            }
        }
            
        /// <summary>
        /// A transparent panel that draws a mirrored size grip at the list's bottom-left corner and
        /// repaints after each list paint; on Mono it also draws the list row lying under it.
        /// </summary>
        private class SearchResultsSizeGrip : Panel
        {
            private SearchResultsListBox m_ResultsBox;

            private void m_ResultsBox_Painting(object sender, PaintEventArgs e)
            {
                // Queues a repaint of the grip after every list paint so the list does not end up
                // drawn over it.
                Invalidate();
            }

            public SearchResultsSizeGrip(SearchResultsListBox resultsBox)
            {
                // Opaque suppresses background erasing; with WS_EX_TRANSPARENT and the empty
                // OnPaintBackground, the list shows through wherever the grip draws nothing.
                SetStyle(ControlStyles.Opaque, true);
                UpdateStyles();

                m_ResultsBox = resultsBox;
                m_ResultsBox.Painted += new PaintEventHandler(m_ResultsBox_Painting);
            }

            protected override CreateParams CreateParams
            {
                get
                {
                    CreateParams cp = base.CreateParams;
                    cp.ExStyle |= 0x20; // WS_EX_TRANSPARENT
                    return cp;
                }
            }

            protected override void OnPaintBackground(PaintEventArgs e)
            {
                // We don't want to paint the back ground because that will
                // conflict with the results box, and windows will repeatedly
                // paint over each other.
            }

            /// <summary>
            /// Draws a sunken frame: dark outer lines on top and left, light outer lines on bottom
            /// and right, then an inner ring one pixel in.
            /// </summary>
            private void DrawBorderFixed3D(Graphics g, Rectangle area)
            {
                g.DrawLine(SystemPens.ControlDark, area.X, area.Y, area.X + area.Width, area.Y);
                g.DrawLine(SystemPens.ControlDark, area.X, area.Y, area.X, area.Y + area.Height);
                g.DrawLine(SystemPens.ControlLight, area.X, area.Y + area.Height - 1, area.X + area.Width, area.Y + area.Height - 1);
                g.DrawLine(SystemPens.ControlLight, area.X + area.Width - 1, area.Y, area.X + area.Width - 1, area.Y + area.Height);
                g.DrawLine(SystemPens.ActiveBorder, area.X + 1, area.Bottom - 2, area.Right - 2, area.Bottom - 2);
                g.DrawLine(SystemPens.ActiveBorder, area.Right - 2, area.Top + 1, area.Right - 2, area.Bottom - 2);
                g.DrawLine(SystemPens.ControlDarkDark, area.X + 1, area.Top + 1, area.X + 1, area.Bottom - 3);
                g.DrawLine(SystemPens.ControlDarkDark, area.X + 1, area.Top + 1, area.Right - 3, area.Top + 1);
            }

            protected override void OnPaint(PaintEventArgs e)
            {
                // On Mono the panel paints the list's bottom visible row itself: background, frame
                // and item text, in highlight colours when that row is selected.
                if (MonoSupport.IsRunningOnMono)
                {
                    string searchResult = string.Empty;
                    bool isSelected = false;
                    if (m_ResultsBox.Items.Count > 0)
                    {
                        // Example: Height 130 and ItemHeight 13 give visibleCount 10; with
                        // TopIndex 5, bottomIndex is 14. With fewer items than that, the text
                        // stays empty.
                        int visibleCount = m_ResultsBox.Height / m_ResultsBox.ItemHeight;
                        int bottomIndex = m_ResultsBox.TopIndex + visibleCount - 1;

                        if (bottomIndex < m_ResultsBox.Items.Count)
                        {
                            searchResult = m_ResultsBox.Items[bottomIndex] as string;
                        }
                        isSelected = m_ResultsBox.SelectedIndex == bottomIndex;
                    }
                    Color backColor = isSelected ? SystemColors.Highlight : m_ResultsBox.BackColor;
                    Color textColor = isSelected ? SystemColors.HighlightText : m_ResultsBox.ForeColor;

                    e.Graphics.Clear(backColor);
                    // The rectangle starts 2 pixels above and ends 2 pixels past the panel, so
                    // only the left and bottom frame lines fall inside it: with Height H the
                    // bottom lines land at y = H-1 and H-2, while the top lines at -2 and -1 and
                    // the right lines at Width+1 and Width are clipped.
                    DrawBorderFixed3D(e.Graphics, new Rectangle(
                        0, -2, Width + 2, Height + 2));
                    // The y offset moves the text up by ItemHeight - Height, because the panel
                    // covers only the lower part of the row, and centres the font within the item
                    // height.
                    e.Graphics.DrawString(searchResult, m_ResultsBox.Font,
                        new SolidBrush(textColor), new Point(2,
                        ((m_ResultsBox.Font.Height - m_ResultsBox.ItemHeight) / 2 - 2) -
                        (m_ResultsBox.ItemHeight - Height)));
                }

                // The clip leaves the two left columns and two bottom rows alone, so the grip does
                // not overdraw the frame lines.
                e.Graphics.SetClip(new Rectangle(2, 0, Width, Height - 2));
                System.Drawing.Drawing2D.GraphicsState state = e.Graphics.Save();
                // Translating by Width and scaling x by -1 mirrors the usual bottom-right grip
                // into a bottom-left one, matching the SizeNESW cursor; Restore undoes the mirror.
                e.Graphics.TranslateTransform(Width, 0);
                e.Graphics.ScaleTransform(-1, 1);
                ControlPaint.DrawSizeGrip(e.Graphics, Color.White, ClientRectangle);
                e.Graphics.Restore(state);
            }
        }

        /// <summary>
        /// The array currently bound to the list; null or empty keeps the list hidden.
        /// </summary>
        private string[] m_SearchResults;
        private bool m_ReadOnly = false;

        /// <summary>
        /// Created here but given no parent until PopOutResults first runs with results.
        /// </summary>
        private SearchResultsListBox m_lbResults = new SearchResultsListBox();
        private SearchResultsSizeGrip m_pnlDrag;

        /// <summary>
        /// True while the text box holds the hint rather than user input. txtSearch_TextChanged
        /// clears it; SearchBox_Leave sets it while detaching that handler, so assigning the hint
        /// does not clear it again.
        /// </summary>
        private bool m_IsReset = true;
        private string m_HintText = string.Empty;

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public string[] SearchResults
        {
            get
            {
                return m_SearchResults;
            }
            set
            {
                // PopOutResults runs before the data source is bound. For a non-empty array it
                // uses TopLevelControl, which must not be null, so this control must already be on
                // a form.
                m_SearchResults = value;

                PopOutResults();
                
                m_lbResults.DataSource = m_SearchResults;
            }
        }

		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool ResultsShown
        {
            get
            {
                return m_lbResults.Visible;
            }
        }

        /// <summary>
        /// The setter raises ReadOnlyChanged even when the value does not change.
        /// </summary>
        public bool ReadOnly
        {
            get
            {
                return m_ReadOnly;
            }
            set
            {
                m_ReadOnly = value;
                OnReadOnlyChanged(EventArgs.Empty);
            }
        }

        public override string Text
        {
            get
            {
                // txtSearch is null until InitializeComponent has run.
                if (txtSearch == null)
                {
                    return string.Empty;
                }
                else
                {
                    return txtSearch.Text;
                }
            }
            set
            {
                txtSearch.Text = value;
            }
        }

        public SearchBox()
        {
            InitializeComponent();

            // Whatever text InitializeComponent applied from resources becomes the hint restored
            // by Reset and SearchBox_Leave.
            m_HintText = txtSearch.Text;

            // InitializeComponent does not wire MouseWheel; attaching it here lets the wheel over
            // the text box scroll the list.
            txtSearch.MouseWheel += new MouseEventHandler(txtSearch_MouseWheel);

            m_lbResults.Visible = false;
            // Width 200 is also the limit m_pnlDrag_MouseMove checks when the list is narrowed.
            m_lbResults.MinimumSize = new Size(200, m_lbResults.ItemHeight);
            m_lbResults.MouseClick += new MouseEventHandler(m_lbResults_MouseClick);
            m_lbResults.MouseHover += new EventHandler(m_lbResults_MouseHover);
            m_lbResults.MouseMove += new MouseEventHandler(m_lbResults_MouseMove);
            // Selection changes, scrolling and top-index changes all repaint both the grip and the
            // list, so the grip and the row drawn under it on Mono stay in step.
            m_lbResults.SelectedIndexChanged += new EventHandler(Results_Invalidate);
            m_lbResults.Scroll += new EventHandler(Results_Invalidate);
            m_lbResults.TopIndexChanged += new EventHandler(Results_Invalidate);

            m_pnlDrag = new SearchResultsSizeGrip(m_lbResults);
            if (!MonoSupport.IsRunningOnMono)
            {
                m_pnlDrag.Size = new Size(9, 9);
            }
            else
            {
                m_pnlDrag.Size = new Size(12, 12);
            }
            
            m_pnlDrag.Visible = false;
            m_pnlDrag.Cursor = Cursors.SizeNESW;
            m_pnlDrag.MouseMove += new MouseEventHandler(m_pnlDrag_MouseMove);
        }

        private void Results_Invalidate(object sender, EventArgs e)
        {
            m_pnlDrag.Invalidate();
            m_lbResults.Invalidate();
        }

        /// <summary>
        /// e.X and e.Y are relative to the grip. Dragging left (e.X negative) widens the list and
        /// moves its left edge, keeping the right edge fixed: Width 250 with e.X = -20 gives 270
        /// &gt; 200, so Left moves by -20 and Width becomes 270; e.X = 60 gives 190, so nothing
        /// changes.
        /// </summary>
        private void m_pnlDrag_MouseMove(object sender, MouseEventArgs e)
        {
            if (e.Button == MouseButtons.Left)
            {
                if (m_lbResults.Width - e.X > m_lbResults.MinimumSize.Width)
                {
                    m_lbResults.Left += e.X;
                    m_lbResults.Width -= e.X;
                    m_pnlDrag.Left = m_lbResults.Left;
                }

                // Height changes in whole rows and only after the pointer moves more than one row.
                // Example: ItemHeight 13, Height 130 (10 rows), e.Y = 30 gives changeCount 2 and
                // actualCount 12; if at least 12 items exist, Height becomes 156. Integer division
                // truncates toward zero, so e.Y = -30 gives -2, and actualCount must stay above 0.
                if (Math.Abs(e.Y) > m_lbResults.ItemHeight)
                {
                    int visibleCount = m_lbResults.Height / m_lbResults.ItemHeight;
                    int changeCount = e.Y / m_lbResults.ItemHeight;
                    int actualCount = visibleCount + changeCount;
                    if (m_lbResults.Items.Count >= actualCount &&
                        actualCount > 0)
                    {
                        m_lbResults.Height += changeCount * m_lbResults.ItemHeight;
                        if (MonoSupport.IsRunningOnMono)
                        {
                            // On Mono, if the new height would reach past the last item, TopIndex
                            // is shifted back by changeCount.
                            if (m_lbResults.TopIndex + actualCount > m_lbResults.Items.Count)
                            {
                                m_lbResults.TopIndex -= changeCount;
                            }
                        }
                        // Keeps the grip aligned with the list's new bottom edge.
                        m_pnlDrag.Top = m_lbResults.Bottom - m_pnlDrag.Height;
                    }
                }
            }
        }

        private void PopOutResults()
        {
            if (m_SearchResults != null &&
                m_SearchResults.Length != 0)
            {
                if (m_lbResults.Parent == null)
                {
                    this.TopLevelControl.Controls.Add(m_lbResults);
                }
                if (m_pnlDrag.Parent == null)
                {
                    this.TopLevelControl.Controls.Add(m_pnlDrag);
                }

                // Ten or more results give exactly 10 rows; fewer give one row more than the
                // count, so 3 results make the list 4 rows tall.
                if (m_SearchResults.Length >= 10)
                {
                    m_lbResults.Height = m_lbResults.ItemHeight * 10;
                }
                else
                {
                    m_lbResults.Height = m_lbResults.ItemHeight * (m_SearchResults.Length + 1);
                }

                m_lbResults.Top = this.Bottom;
                m_lbResults.Left = this.Left;
                m_lbResults.Width = this.Width;
                m_lbResults.Show();

                m_pnlDrag.Left = this.Left;
                m_pnlDrag.Top = m_lbResults.Bottom - m_pnlDrag.Height;
                m_pnlDrag.Show();

                // The grip is brought forward last so it stays above the list as well as above the
                // form's other controls.
                m_lbResults.BringToFront();
                m_pnlDrag.BringToFront();
            }
            else
            {
                PopInResults();
            }
            // Focus goes back to the text box whether results were shown or hidden.
            txtSearch.Focus();
        }

        private void PopInResults()
        {
            m_lbResults.Visible = false;
            m_pnlDrag.Visible = false;
        }

        #region Implement SearchTextChanged event

        [Category("Property Changed")]
        public event EventHandler SearchTextChanged;

        protected virtual void OnSearchTextChanged(EventArgs e)
        {
            // Changes made while neither the text box nor the list has focus raise nothing.
            if (SearchTextChanged != null &&
                (txtSearch.Focused || m_lbResults.Focused))
            {
                SearchTextChanged(this, e);
            }
        }
        
        #endregion

        private void txtSearch_TextChanged(object sender, EventArgs e)
        {
            // The first change after the hint is shown clears the flag, so a later Enter does not
            // wipe the user's text.
            if (m_IsReset)
            {
                m_IsReset = false;
            }
            OnSearchTextChanged(e);
        }

        private void m_lbResults_MouseClick(object sender, MouseEventArgs e)
        {
            // The selection already follows the pointer through MouseMove and MouseHover, so Text
            // here is the item under the click. Unbinding the data source empties the list before
            // it is hidden.
            txtSearch.Text = m_lbResults.Text;
            txtSearch.Focus();
            m_lbResults.DataSource = null;
            PopInResults();
        }

        private void txtSearch_KeyDown(object sender, KeyEventArgs e)
        {
            // KeyPress also swallows the Escape and Return characters.
            if (e.KeyCode == Keys.Escape)
            {
                PopInResults();
                e.Handled = true;
            }
            else if (e.KeyCode == Keys.Return)
            {
                // Return accepts the selected item only while the list is visible; otherwise the
                // key is just consumed.
                if (ResultsShown)
                {
                    txtSearch.Text = m_lbResults.Text;
                    m_lbResults.DataSource = null;
                    Focus();
                    PopInResults();
                    e.Handled = true;
                }
                else
                {
                    e.Handled = true;
                }
            }
            else if (m_lbResults.Items.Count > 0)
            {
                if (e.KeyCode == Keys.Down)
                {
                    // Down stops at the last item; from no selection (-1) it selects item 0. Up
                    // stops at 0.
                    if (m_lbResults.SelectedIndex != m_lbResults.Items.Count - 1)
                    {
                        m_lbResults.SelectedIndex++;
                    }
                    e.Handled = true;
                }
                else if (e.KeyCode == Keys.Up)
                {
                    if (m_lbResults.SelectedIndex > 0)
                    {
                        m_lbResults.SelectedIndex--;
                    }
                    e.Handled = true;
                }
                else if (e.KeyCode == Keys.Next)
                {
                    // PageDown moves by one page. Example: 10 visible rows, 50 items, TopIndex 0,
                    // SelectedIndex 3: 10 < 49 and 13 < 49, so TopIndex becomes 10 and
                    // SelectedIndex 13. Nearer the end it jumps to the last item.
                    int visibleCount = m_lbResults.Height / m_lbResults.ItemHeight;
                    if (m_lbResults.TopIndex + visibleCount < m_lbResults.Items.Count - 1 &&
                        m_lbResults.SelectedIndex + visibleCount < m_lbResults.Items.Count - 1)
                    {
                        m_lbResults.TopIndex += visibleCount;
                        m_lbResults.SelectedIndex += visibleCount;
                    }
                    else
                    {
                        m_lbResults.SelectedIndex = m_lbResults.Items.Count - 1;
                    }
                    e.Handled = true;
                }
                else if (e.KeyCode == Keys.Prior)
                {
                    int visibleCount = m_lbResults.Height / m_lbResults.ItemHeight;
                    // PageUp sets both TopIndex and SelectedIndex to the old selection minus one
                    // page, e.g. 25 - 10 = 15; otherwise it selects the first item.
                    if (m_lbResults.TopIndex > 0 &&
                        m_lbResults.SelectedIndex - visibleCount > 0)
                    {
                        m_lbResults.TopIndex = m_lbResults.SelectedIndex - visibleCount;
                        m_lbResults.SelectedIndex = m_lbResults.SelectedIndex - visibleCount;
                    }
                    else
                    {
                        m_lbResults.SelectedIndex = 0;
                    }
                    e.Handled = true;
                }
            }
        }

        private void txtSearch_MouseWheel(object sender, MouseEventArgs e)
        {
            // Only deltas of exactly one notch (120) are handled, so a single event with a larger
            // delta, such as 240, does not scroll.
            if (e.Delta == 120 && m_lbResults.TopIndex != 0)
            {
                m_lbResults.TopIndex--;
            }
            else if (e.Delta == -120 && m_lbResults.TopIndex != m_lbResults.Items.Count)
            {
                m_lbResults.TopIndex++;
            }
        }

        private void m_lbResults_MouseHover(object sender, EventArgs e)
        {
            m_lbResults.SelectedIndex = m_lbResults.IndexFromPoint(
                    m_lbResults.PointToClient(Cursor.Position));
        }

        private void m_lbResults_MouseMove(object sender, MouseEventArgs e)
        {
            m_lbResults.SelectedIndex = m_lbResults.IndexFromPoint(
                        m_lbResults.PointToClient(Cursor.Position));

            // While the left button is held, both controls are repainted explicitly.
            if (e.Button == MouseButtons.Left)
            {
                m_lbResults.Invalidate();
                m_pnlDrag.Invalidate();
            }
        }

        protected override void OnEnabledChanged(EventArgs e)
        {
            // Disabling hides the results and sets the inactive grey colours; enabling changes no
            // colours here, as SearchBox_Enter sets the active ones.
            if (!Enabled)
            {
                PopInResults();
                BackColor = SystemColors.Control;
                txtSearch.BackColor = SystemColors.Control;
                txtSearch.ForeColor = SystemColors.GrayText;
            }
            base.OnEnabledChanged(e);
        }

        private void SearchBox_MouseClick(object sender, MouseEventArgs e)
        {
            // A click on the control's border area forwards focus to the text box unless ReadOnly
            // is set.
            if (!m_ReadOnly)
            {
                txtSearch.Focus();
            }
        }

        /// <summary>
        /// Assigning the hint raises txtSearch_TextChanged when the text differs, so
        /// SearchTextChanged fires if the text box is focused.
        /// </summary>
        public void Reset()
        {
            PopInResults();
            m_IsReset = true;
            txtSearch.Text = m_HintText;
        }

        private void txtSearch_Enter(object sender, EventArgs e)
        {
            BackColor = SystemColors.Window;
            // Clearing the hint here lets typing start in an empty box.
            if (m_IsReset)
            {
                txtSearch.Text = string.Empty;
            }
        }

        private void txtSearch_Leave(object sender, EventArgs e)
        {
            // Moving focus from the text box into the list keeps the results open.
            if (!m_lbResults.Focused)
            {
                PopInResults();
            }
        }

        private void SearchBox_Enter(object sender, EventArgs e)
        {
            BackColor = SystemColors.Window;
            txtSearch.BackColor = SystemColors.Window;
            txtSearch.ForeColor = SystemColors.WindowText;
			if (txtSearch.Text == "")
				txtSearch.Text = "";
            // Focus is forwarded to the inner text box after the active colours are applied.
            txtSearch.Focus();
        }

        private void SearchBox_Leave(object sender, EventArgs e)
        {
            // The hint comes back when the text is empty or still unchanged; TextChanged is
            // detached for the assignment so neither m_IsReset nor SearchTextChanged reacts to it.
            if (txtSearch.Text == string.Empty ||
                m_IsReset)
            {
                m_IsReset = true;
                txtSearch.TextChanged -= new EventHandler(txtSearch_TextChanged);
                txtSearch.Text = m_HintText;
                txtSearch.TextChanged += new EventHandler(txtSearch_TextChanged);
                txtSearch.BackColor = SystemColors.Control;
                txtSearch.ForeColor = SystemColors.GrayText;
                BackColor = SystemColors.Control;
            }
        }

        #region Implement ReadOnlyChanged event

        [Category("Property Changed")]
        public event EventHandler ReadOnlyChanged;

        protected virtual void OnReadOnlyChanged(EventArgs e)
        {
            // Turning read-only on hides the results before the event is raised.
            if (m_ReadOnly)
            {
                PopInResults();
            }

            if (ReadOnlyChanged != null)
            {
                ReadOnlyChanged(this, e);
            }
        }

        #endregion

        private void txtSearch_KeyPress(object sender, KeyPressEventArgs e)
        {
            // KeyDown handles these keys, so their characters are also marked handled and are not
            // passed on to the text box as input.
            if (e.KeyChar == (char)Keys.Return || e.KeyChar == (char)Keys.Escape)
            {
                e.Handled = true;
            }
        }
    }
}
