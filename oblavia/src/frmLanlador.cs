/*
 * Shows one label record in editable controls, reads it back out, and prints it. setRecord and
 * setLabelData push a record into the controls. getLabel and getPPEItems build a new record from
 * whatever the controls hold. Printing paths reach DrawCommonLabel, which moves the controls with
 * ShiftLabel so they match the label being printed, draws text at those positions, then moves them
 * back for currentLabel. The toolbar handlers keep the danger level items and the incident energy
 * and category items acting as exclusive choices, writing the result into currentLabel.
 * listViewPPE and ppeItemList are filled together and are read by position throughout, so their
 * order and count have to stay matched.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Data;
using System.Drawing.Printing;
using System.Collections;
using System.Threading;
using System.Reflection;
using System.Drawing.Drawing2D;
using System.Collections.Generic;
using System.Globalization;
using Svg;

namespace oblavia
{
    public partial class frmLanlador : Form
    {
        #region Protected/Public Variables
        /// <summary>
        /// Written only by setMode and read by nearly every handler. It decides whether edits are
        /// accepted: listViewPPE_ItemCheck reverts checks in Display mode. It also decides whether
        /// printing uses currentLabel as stored or a fresh getLabel snapshot of the controls.
        /// </summary>
        protected internal DisplayMode                     currentMode;
        protected internal ArrayList                       editControls = new ArrayList();   //middle column labels
        protected internal ArrayList                       dispControls = new ArrayList();   //right column show data
        protected internal PrintDialog                     pDlg;
        protected internal PrintDocument                   pDoc;
        protected internal PrintPreviewDialog              ppDlg;
        protected internal PageSetupDialog                 psDlg;
        /// <summary>
        /// The record last loaded through setRecord, or replaced in tsbPPE_Click. The danger level
        /// and category handlers write straight into it. setLanguageText tests it for null before
        /// use. Most other members read it without that check, so it must be set before those run.
        /// </summary>
        protected internal lanlador                             currentLabel;
        protected internal lanlador            	               printLabel;
        protected internal lanlador                             newLabel;
        protected internal ImcLanlador        	               mc;
        /// <summary>
        /// Set by pDoc_BeginPrint and cleared by pDoc_EndPrint. These handlers are attached only to
        /// documents built in SetupPrintDocument.
        /// </summary>
        protected          bool                            m_IsPrinting;                     //flag to indicate printing in progress
        protected          bool                            m_IsPreview;
        /// <summary>
        /// Caches the heading font the first time a non-English language is shown. Each later
        /// language switch then starts from this original size, rather than shrinking an already
        /// reduced font again.
        /// </summary>
        private            System.Drawing.Font             defaultHeadingFont;
        /// <summary>
        /// Starts at -1 and is overwritten with the chosen copy count just before each do-while
        /// print loop in Print(lanlador) and QuickPrint. It counts down to zero inside that loop.
        /// </summary>
        private            int                             m_SpecialCopies = -1;             // Holds the adjusted number copies for toro printers  
        /// <summary>
        /// Filled in the same order as listViewPPE.Items by addPPECheckBoxes, so index i in one
        /// matches index i in the other. clearLabel, setPPEItems, setLanguageText and
        /// listViewPPE_ItemCheck all rely on that pairing. Each entry's Required flag is the stored
        /// check state, and getPPEItems copies it into records.
        /// </summary>
        protected internal List<ppe>                       ppeItemList = new List<ppe>();    //The list of ppe items
        #endregion variables

        #region Controls
        protected System.Windows.Forms.Label lblDanger;
        protected System.Windows.Forms.ToolStrip toolStrip1;
        protected System.Windows.Forms.ToolStripButton btnImportData;
        protected System.Windows.Forms.ToolTip toolTip1;
        protected System.Windows.Forms.TextBox txtBoundary;
        protected System.Windows.Forms.Label lblWorkingDistance;
        protected System.Windows.Forms.TextBox txtVac;
        protected System.Windows.Forms.Label lblLimAppBoundary;
        protected System.Windows.Forms.Label lblFlashHazCat;
        protected System.Windows.Forms.Label lblVacShock;
        protected System.Windows.Forms.Label lblIncidentEnergy;
        protected System.Windows.Forms.Label lblFlashProtection;
        protected System.Windows.Forms.Label lblFlashProtBoundary;
        protected System.Windows.Forms.Label lblShockProtection;
        protected System.Windows.Forms.Label lblHeading;
        protected System.Windows.Forms.Label lblResAppBoundary;
        protected System.Windows.Forms.TextBox txtCategory;
        protected System.Windows.Forms.TextBox txtRating;
        protected System.Windows.Forms.TextBox txtRestricted;
        protected System.Windows.Forms.TextBox txtLimited;
        protected System.Windows.Forms.TextBox txtEquipmentid;
        protected System.Windows.Forms.TextBox txtCondition;
        protected System.Windows.Forms.Label lblPPEChecks;
        protected System.Windows.Forms.Label lblEquipmentID;
        protected System.Windows.Forms.Panel pLanlador;
        protected System.Windows.Forms.ToolStripSeparator toolStripSeparator2;
        protected System.Windows.Forms.ToolStripLabel lblProject;
        protected System.Windows.Forms.ToolStripComboBox cboProjects;
        protected System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
        protected System.Windows.Forms.ToolStripSeparator toolStripSeparator3;
        protected System.Windows.Forms.ToolStripLabel lblAssignPrj;
        protected System.Windows.Forms.ToolStripComboBox cboPrj;
        protected PictureBoxEx pbSymbol;
        protected System.Windows.Forms.ToolStripComboBox cbLanguage;
        protected System.Windows.Forms.ToolStripDropDownButton toolStripDropDownButtonLanguage;
        protected System.Windows.Forms.ToolStripMenuItem deleteToolStripMenuItem;
        protected System.Windows.Forms.ToolStripMenuItem newToolStripMenuItem;
        protected System.Windows.Forms.ToolStripMenuItem editToolStripMenuItem;
        protected System.Windows.Forms.ToolStripDropDownButton toolStripDropDownButtonOptions;
        protected System.Windows.Forms.ToolStripMenuItem gridToolStripMenuItem;
        protected System.Windows.Forms.Label lsBottom;
        protected System.Windows.Forms.Label lsMiddle;
        protected System.Windows.Forms.Label lsTop;
        protected System.Windows.Forms.Panel pHeader;
        private System.Windows.Forms.ToolStripButton tsbPPE;
        protected System.Windows.Forms.ComboBox cmbVacShock;
        protected System.Windows.Forms.TextBox txtWorkingDistance;
        protected System.Windows.Forms.Label lblIncidentEnergyUnit;
        protected System.Windows.Forms.Label lblDateOfAssessment;
        protected System.Windows.Forms.DateTimePicker dtpDate;
        protected System.Windows.Forms.Label lblRight;
        protected System.Windows.Forms.Label lblBottom;
        protected System.Windows.Forms.Label lblLeft;
        protected System.Windows.Forms.Label lblTop;
        protected System.Windows.Forms.ToolStripMenuItem borderToolStripMenuItem;
        protected System.Windows.Forms.ToolStripDropDownButton toolStripDropDownButtonDangerLevel;
        protected System.Windows.Forms.ToolStripMenuItem dangerToolStripMenuItem;
        protected System.Windows.Forms.ToolStripMenuItem cautionToolStripMenuItem;
        protected System.Windows.Forms.ToolStripMenuItem warningToolStripMenuItem;
        protected System.Windows.Forms.Label lblPPECategory;
        protected System.Windows.Forms.ComboBox cmbPPECategory;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator4;
        protected System.Windows.Forms.ToolStripMenuItem toolStripButtonIncidentEnergy;
        protected System.Windows.Forms.ToolStripMenuItem toolStripButtonShowCategory;
        protected frmLanlador.MyListView listViewPPE;
        private System.Windows.Forms.ColumnHeader LvRequiredColumn;

        /// <summary>
        /// The PPE list's concrete type. The two public flags are set from setMode and
        /// listViewPPE_ItemCheck when running under Mono.
        /// </summary>
        public class MyListView : System.Windows.Forms.ListView
        {
            public bool DisplayCancel = false;
            public bool PPERequired = false;

            /// <summary>
            /// Runs after the base handler so the colour set here is the one that remains once
            /// Enabled changes.
            /// </summary>
            protected override void OnEnabledChanged(EventArgs e)
            {
                base.OnEnabledChanged(e);

                // Update the ForeColor since changing Enabled doesn't trigger DrawListViewItem.
                // On Linux the ForeColor doesn't change like it does in Windows.
                this.ForeColor = Color.Black;
            }

            protected override void OnItemCheck(ItemCheckEventArgs ice)
            {
                base.OnItemCheck(ice);
            }
        }

        /// <summary>
        /// A piece of text printed with its own font.
        /// </summary>
        protected class TextPart
        {
            public string String { get; set; }
            public Font Font { get; set; }
        }

        protected System.Windows.Forms.ToolStripMenuItem tsmiShowDate;
        #endregion Controls

        #region Constructor/Destructor
        /// <summary>
        /// frmLanlador
        /// </summary>
        public frmLanlador()
        {
            InitializeComponent();

            // Groups are added in a fixed order: indexes 0 to 3 are the four numbered categories,
            // and index 4 is the last group. addPPECheckBoxes relies on this. It places category n
            // items in group n - 1 and every other item in Groups[Count - 1].
            listViewPPE.Groups.Add(new ListViewGroup("Category 1"));
            listViewPPE.Groups.Add(new ListViewGroup("Category 2"));
            listViewPPE.Groups.Add(new ListViewGroup("Category 3"));
            listViewPPE.Groups.Add(new ListViewGroup("Category 4"));
            listViewPPE.Groups.Add(new ListViewGroup("Others"));

            // The start-up symbol is read from the embedded resource bytes. The danger level
            // handlers later replace it with a new SvgImage.
            pbSymbol.Image = (SvgImage)System.Drawing.Image.FromStream(new System.IO.MemoryStream(oblavia.Properties.Resources.Danger_white_Symbol));
            // The category choices are "*" and then "1" to "4", so an item's index equals its
            // category number. For example, index 3 is "3". setLabelData and txtRating_TextChanged
            // depend on this when they set SelectedIndex directly from a number.
            cmbPPECategory.Items.Add("*");
            for (int i = 1; i < 5; i++)
            {
                cmbPPECategory.Items.Add(i.ToString(CultureInfo.InvariantCulture));
            }
        }
        
        protected void frmLanlador_Load(object sender, System.EventArgs e)
        {

        }
        #endregion constructor
        
        #region Useful Methods
        /// <summary>
        /// In this class it always returns false. As a result, answering Yes in
        /// frmLanlador_FormClosing cancels the close unless a subclass overrides this check.
        /// </summary>
        protected internal virtual bool testData()
        {
            return false;
        }
        
        /// <summary>
        /// Sets Available Projects
        /// </summary>
        /// <param name="prjs"></param>
        protected internal void setProjectNames(string[] prjs)
        {
            // The old selection is saved before the lists are cleared, because Clear drops it. It
            // is restored below only if the same item is still among the new names.
            object currentSelectedProject = cboProjects.SelectedItem;
            cboProjects.Items.Clear();
            cboPrj.Text = string.Empty;
            cboPrj.Items.Clear();
            // Index 0 is the all-projects filter. The new project names follow it, so setMode and
            // cboProjects_SelectedIndexChanged can treat index 0 as "no filter".
            cboProjects.Items.Add(Localizable.AllProjectsFilter);
            cboPrj.Items.AddRange(prjs);
            cboProjects.Items.AddRange(prjs);

            // Setting SelectedIndex after the clear raises SelectedIndexChanged, so
            // cboProjects_SelectedIndexChanged runs either the project search or the clear again
            // for the restored or fallback choice.
            if (currentSelectedProject == null || cboProjects.Items.IndexOf(currentSelectedProject) < 0)
            {
                cboProjects.SelectedIndex = 0;
            }
            else
            {
                cboProjects.SelectedIndex = cboProjects.Items.IndexOf(currentSelectedProject);
            }
        }
        /// <summary>
        /// Sets Available Languages
        /// </summary>
        /// <param name="langs"></param>
        protected internal void setLanguages(string[] langs)
        {
            // After Clear the selection is -1, so either assignment below changes the index. That
            // runs cbLanguage_SelectedIndexChanged, which loads the chosen language and relabels
            // the whole form.
            cbLanguage.Items.Clear();
            cbLanguage.Items.AddRange(langs);

            if (cbLanguage.Items.IndexOf(mc.DefaultLanguage) >= 0)
            {
                cbLanguage.SelectedIndex = cbLanguage.Items.IndexOf(mc.DefaultLanguage);
            }
            else
            {
                cbLanguage.SelectedIndex = 0;
            }
        }
        /// <summary>
        /// Sets the Mode for the Form.
        /// </summary>
        /// <param name="dm"></param>
        protected internal void setMode(DisplayMode dm)
        {
            try
            {
                // The mode is stored before enableEdit runs. enableEdit reads currentMode to
                // decide whether cmbVacShock keeps the label's AC/DC choice or resets to index 0.
                // Any exception in this switch is swallowed, and the form is still refreshed at
                // the end.
                switch (dm)
                {
                    case DisplayMode.Display:
                        // When leaving New or Edit, the project filter is moved onto the edited
                        // label's project, unless the filter already matches or shows all
                        // projects. FindString matches by prefix, so the first project whose name
                        // starts with the label's project is chosen. An empty project falls back
                        // to the all-projects entry.
                        if (currentMode == DisplayMode.New || currentMode == DisplayMode.Edit)
                        {
                            if ((cboProjects.SelectedItem.ToString() != currentLabel.Project) && (cboProjects.SelectedIndex != 0))
                            {
                                if (currentLabel.Project != string.Empty)
                                {
                                    if (cboProjects.FindString(currentLabel.Project) >= 0)
                                    {
                                        cboProjects.SelectedIndex = cboProjects.FindString(currentLabel.Project);
                                    }
                                }
                                else
                                {
                                    cboProjects.SelectedIndex = 0;
                                }
                            }
                        }
                        // The mode is set to Display only after disableEdit. disableEdit itself
                        // does not read the mode, but code reacting to the enabled-state changes
                        // will still see the previous mode.
                        disableEdit();
                        currentMode = DisplayMode.Display;

                        if (MonoSupport.IsRunningOnMono)
                        {
                            listViewPPE.DisplayCancel = true;
                        }
                        break;
                    case DisplayMode.Edit:
                        currentMode = DisplayMode.Edit;

                        if (MonoSupport.IsRunningOnMono)
                        {
                            listViewPPE.DisplayCancel = false;
                        }
                        enableEdit();
                        txtCategory.Focus();
                        break;
                    case DisplayMode.New:
                        currentMode = DisplayMode.New;

                        if (MonoSupport.IsRunningOnMono)
                        {
                            listViewPPE.DisplayCancel = false;
                        }
                        enableEdit();
                        // clearLabel follows enableEdit so a new label starts from empty fields,
                        // the default danger level, and the incident energy layout. The AC/DC
                        // choice set by enableEdit is left in place.
                        clearLabel();
                        txtCategory.Focus();
                        break;
                }
            }
            catch
            {
            }

            this.Refresh();
        }
        #endregion

        #region Printing
        /// <summary>
        /// Prints a control.
        /// </summary>
        /// <param name="g">Graphics Object</param>
        /// <param name="c">Control to Print</param>
        /// <param name="text">Text to Print</param>
        protected internal virtual void printControl(Graphics g, Control c, string text)
        {
            StringFormat sf = null;
            SizeF textSizeF = g.MeasureString(text, c.Font);

            // Text more than 30 units wider than the control is word-wrapped onto several lines.
            // Text within that allowance is drawn in one piece. For example, a 100 wide control
            // with text measuring 140 wraps, while text measuring 125 prints on one line. In that
            // one-line case a TextBox wider than 25 over gets a one unit lower baseline.
            if (textSizeF.Width > c.Width + 30)
            {
                int lineNumber = 0;

                // Lines are built greedily from words split on single spaces. Each word is added
                // while the growing line still fits within width + 30. A word that does not fit
                // starts the next line, so one very long word can still exceed the width. Line
                // pitch is the height of the whole measured text.
                string[] words = text.Split(' ');
                if (words != null && words.GetLength(0) > 0)
                {
                    string line = words[0];
                    for (int i = 1; i < words.GetLength(0); i++)
                    {
                        SizeF lineSizeF = g.MeasureString(line + " " + words[i], c.Font);
                        if (lineSizeF.Width <= c.Width + 30)
                        {
                            line = line + " " + words[i];
                        }
                        else
                        {
                            // Only a plain Label with top-centre alignment is centred, by
                            // offsetting half the unused width of each line. Subclasses of Label
                            // and TextBox fail these exact type tests and print left aligned.
                            if (c.GetType() == typeof(Label) && ((Label)c).TextAlign == ContentAlignment.TopCenter)
                            {
                                g.DrawString(line, c.Font, Brushes.Black, (float)c.Location.X + ((c.Width - g.MeasureString(line, c.Font).Width) / 2), (float)c.Location.Y + ((lineNumber * textSizeF.Height) + 1), sf);
                            }
                            else
                            {
                                if (c.GetType() == typeof(TextBox))
                                    g.DrawString(line, c.Font, Brushes.Black, (float)c.Location.X, (float)c.Location.Y + ((lineNumber * textSizeF.Height) + c.Margin.Top + 1), sf);
                                else
                                    g.DrawString(line, c.Font, Brushes.Black, (float)c.Location.X, (float)c.Location.Y + ((lineNumber * textSizeF.Height) + c.Margin.Top), sf);
                            }
                            lineNumber++;
                            line = words[i];
                        }
                    }

                    // The last collected line is drawn here because the loop only prints a line
                    // when the next word overflows it.
                    if (line != string.Empty)
                    {
                        if (c.GetType() == typeof(Label) && ((Label)c).TextAlign == ContentAlignment.TopCenter)
                        {
                            g.DrawString(line, c.Font, Brushes.Black, (float)c.Location.X + ((c.Width - g.MeasureString(line, c.Font).Width) / 2), (float)c.Location.Y + (lineNumber * textSizeF.Height) + 1, sf);
                        }
                        else
                        {
                            if (c.GetType() == typeof(TextBox))
                                g.DrawString(line, c.Font, Brushes.Black, (float)c.Location.X, (float)c.Location.Y + (lineNumber * textSizeF.Height) + c.Margin.Top, sf);
                            else
                                g.DrawString(line, c.Font, Brushes.Black, (float)c.Location.X, (float)c.Location.Y + (lineNumber * textSizeF.Height), sf);
                        }
                    }
                }
            }
            else
                if (textSizeF.Width > c.Width + 25 && c.GetType() == typeof(TextBox))
                    g.DrawString(text, c.Font, Brushes.Black, (float)c.Location.X, (float)(c.Location.Y + c.Margin.Top + 1), sf);
                else
                    g.DrawString(text, c.Font, Brushes.Black, (float)c.Location.X, (float)(c.Location.Y + c.Margin.Top), sf);
        }
        /// <summary>
        /// Converts a ContentAlignment to a StringFormat Object
        /// </summary>
        /// <param name="contentAlign"></param>
        /// <returns></returns>
        protected internal virtual StringFormat convertContentAlignmentToStringFormat(ContentAlignment contentAlign)
        {
            // Maps the nine ContentAlignment values onto horizontal and vertical string alignment.
            // Any other value leaves the StringFormat defaults of near and near.
            StringFormat sf = new StringFormat();
            switch (contentAlign)
            {
                case ContentAlignment.TopCenter:
                    sf.Alignment = StringAlignment.Center;
                    sf.LineAlignment = StringAlignment.Near;
                    break;
                case ContentAlignment.TopLeft:
                    sf.Alignment = StringAlignment.Near;
                    sf.LineAlignment = StringAlignment.Near;
                    break;
                case ContentAlignment.TopRight:
                    sf.Alignment = StringAlignment.Far;
                    sf.LineAlignment = StringAlignment.Near;
                    break;
                case ContentAlignment.MiddleCenter:
                    sf.Alignment = StringAlignment.Center;
                    sf.LineAlignment = StringAlignment.Center;
                    break;
                case ContentAlignment.MiddleLeft:
                    sf.Alignment = StringAlignment.Near;
                    sf.LineAlignment = StringAlignment.Center;
                    break;
                case ContentAlignment.MiddleRight:
                    sf.Alignment = StringAlignment.Far;
                    sf.LineAlignment = StringAlignment.Center;
                    break;
                case ContentAlignment.BottomCenter:
                    sf.Alignment = StringAlignment.Center;
                    sf.LineAlignment = StringAlignment.Far;
                    break;
                case ContentAlignment.BottomLeft:
                    sf.Alignment = StringAlignment.Near;
                    sf.LineAlignment = StringAlignment.Far;
                    break;
                case ContentAlignment.BottomRight:
                    sf.Alignment = StringAlignment.Far;
                    sf.LineAlignment = StringAlignment.Far;
                    break;
            }
            return sf;
        }
        /// <summary>
        /// Prints the provided controls
        /// </summary>
        /// <param name="g">Graphics Object to Print on</param>
        /// <param name="controls">Array Of Controls to print</param>
        /// <param name="lbl">Label containing the data</param>
        protected internal void printControls(Graphics g, object[] controls, lanlador lbl)
        {
            foreach (object o in controls)
            {
                try
                {
                    string s = "";
                    printControl(g, o as Control, lbl[s].ToString());
                }
                catch
                { }
            }
        }

        /// <summary>
        /// Helper function that prints the PPE check boxes.
        /// </summary>
        protected internal virtual void printCheckboxes(Graphics g, lanlador label)
        {
            // Check rows start at the PPE heading. When the label shows a category, they move 26
            // down and 4 right, clearing the heading line and category value that DrawCommonLabel
            // prints there.
            Point p = lblPPEChecks.Location;
            if (label.ShowCategory != 0)
            {
                p.Y += 26;
                p.X += 4;
            }

            // Rows follow the order of the full PPE item list, not the label's own table. Items
            // that are missing or not required are skipped without leaving a gap.
            List<string> PPEitems = mc.GetPPEItems();
            foreach (string str in PPEitems)
            {
                if (label.PPEItems.Contains(str) == true) {
                    if ((label.PPEItems[str] as ppe).Required == true)
                    {
                        // Each required item gets a filled square, one font height on a side, in
                        // place of a check box.
                        g.FillRectangle(Brushes.Black, new RectangleF(p.X, p.Y, listViewPPE.Font.Height, listViewPPE.Font.Height));

                        float textSize = g.MeasureString(mc.StringTable[str].ToString(), listViewPPE.Font).Width;
                        // Counts how many lines the item text needs at the column width, less the
                        // box and its 2 unit gap. It rounds up when more than 2 units spill over.
                        // For example, text 250 wide, column 120 and font height 18 leave 100 per
                        // line. That gives 2 lines, and the 50 left over makes it 3.
                        int intNumbersColumns = (int)(textSize / (listViewPPE.Columns[0].Width - (listViewPPE.Font.Height + 2)));
                        if (textSize - (listViewPPE.Columns[0].Width - (listViewPPE.Font.Height + 2)) * intNumbersColumns > 2)
                            intNumbersColumns = intNumbersColumns + 1;

                        RectangleF rf = new RectangleF(p.X + listViewPPE.Font.Height + 2, p.Y, listViewPPE.Columns[0].Width, listViewPPE.Font.Height * intNumbersColumns);
                        g.DrawText(mc.StringTable[str].ToString(), listViewPPE.Font, Brushes.Black, rf);
                        // The next row starts below all lines of this item plus 4 units. In the
                        // example above, that is 18 × 3 + 4 = 58.
                        p.Y += ((listViewPPE.Font.Height) * intNumbersColumns) + 4;
                    }
                }
            }
        }

        protected internal virtual void ShiftLabel(lanlador label)
        {
            // Rebuilds the vertical layout from the flash protection heading down, placing each
            // row one control height below the previous. The incident energy and working distance
            // rows exist only when ShowCategory is 0, so everything below moves up when a category
            // is shown. DrawCommonLabel calls this for the printed label and again for
            // currentLabel afterwards.
            Point p = lblFlashProtection.Location; //the first one on the left

            // flash protection group
            p.Y += txtCategory.Height;
            // The category text box keeps its own X and only takes the row's Y, so it stays in its
            // column while its row moves.
            lblFlashHazCat.Location = p;
            Point p2 = txtCategory.Location;
            p2.Y = p.Y;
            txtCategory.Location = p2;

            p.Y += txtCategory.Height;
            if (label.ShowCategory == 0)
            {
                lblIncidentEnergy.Location = p;
                p2 = p;
                p2.X = txtCategory.Location.X;
                lblIncidentEnergyUnit.Location = p2;
                p2 = p;
                // The rating box sits 4 units left of the category box's X, so the unit label
                // placed at that X follows directly after the value. It is also raised by half the
                // height difference so it lines up with the label's text.
                p2.X = txtCategory.Location.X - txtRating.Width - 4;
                p2.Y -= (txtRating.Height - lblIncidentEnergy.Height) / 2;
                txtRating.Location = p2;
                p.Y += txtRating.Height;
                RepositionLine(p, lblWorkingDistance, txtWorkingDistance);
                p.Y += txtWorkingDistance.Height;
            }
            RepositionLine(p, lblFlashProtBoundary, txtBoundary);
            p.Y += txtBoundary.Height;

            // shock protection group
            txtVac.Location = p;
            lblVacShock.Location = p;
            p2 = cmbVacShock.Location;
            p2.Y = p.Y;
            cmbVacShock.Location = p2;

            // Only the text height drives the step here, so the voltage label and the voltage text
            // box share one row. The row after that holds the condition text.
            p.Y += txtVac.Height;
            txtCondition.Location = p;
            p.Y += txtCondition.Height;
            p2 = p;
            p2.X -= 2;
            lblShockProtection.Location = p2;
            p.Y += lblShockProtection.Height;

            // LRP group
            RepositionLine(p, lblLimAppBoundary, txtLimited);
            p.Y += txtLimited.Height;
            RepositionLine(p, lblResAppBoundary, txtRestricted);
        }
        /// <summary>
        /// Puts the label at Pos and right-aligns the text box 2 units left of the middle
        /// separator, centred on the label's height. For example, a separator at X 300 and a box 80
        /// wide give X 218. A box 20 high beside a label 14 high is raised by 3. Without a label
        /// nothing moves, and the text box is used only when the label is also given.
        /// </summary>
        protected internal virtual void RepositionLine(Point Pos, Control lbl = null, Control txt = null)
        {
            Point p = Pos;
            if (lbl != null)
            {
                lbl.Location = Pos;
                if (txt != null) {
                    p.X = lsMiddle.Location.X - txt.Width - 2;
                    p.Y -= (txt.Height - lbl.Height) / 2;
                    txt.Location = p;
                }
            }
        }

        /// <summary>
        /// Estimates the printed height of the required PPE rows for the overflow check. It starts
        /// at 16, widens each measured width by a fixed factor, and divides by the list's full
        /// width, not the column width. Every ppeItemList name has to be a key in labelppe. Callers
        /// pass a getLabel table, which getPPEItems fills with each name.
        /// </summary>
        protected virtual float MeasureCheckBoxes(Graphics g, Hashtable labelppe)
        {
            int y = 16;
            foreach (ppe item in ppeItemList)
            {
                if ((labelppe[item.Name] as ppe).Required == true)
                {
                    float textSize = g.MeasureString(item.Text, listViewPPE.Font).Width * 1.0416667f;
                    int intNumbersColumns = (int)(textSize / (listViewPPE.Width - (listViewPPE.Font.Height + 2)));
                    if (textSize - (listViewPPE.Width - (listViewPPE.Font.Height + 2)) * intNumbersColumns > 2)
                        intNumbersColumns = intNumbersColumns + 1;

                    y += (listViewPPE.Font.Height * intNumbersColumns) + 4;
                }
            }

            return y;
        }
        /// <summary>
        /// Prints to text strings side by side with the provided fonts
        /// </summary>
        /// <param name="grfx"></param>
        /// <param name="startLocation"></param>
        /// <param name="firstFont"></param>
        /// <param name="firstString"></param>
        /// <param name="secondFont"></param>
        /// <param name="secondString"></param>
        /// <param name="sf"></param>
        protected virtual float PrintStringsSameRow(Graphics grfx, PointF startLocation, Font firstFont, string firstString, Font secondFont, string secondString, StringFormat sf)
        {
            // Draws two strings on one row: the first at the start point, the second at the first
            // tab stop. It returns the X where the second string ends, which
            // PrintFlashProtectionGroup uses to place the unit text.
            float x = startLocation.X;
            float y = startLocation.Y;
            float y2 = startLocation.Y;
            // Moves the second string down so its baseline matches the first. The point size
            // difference is scaled by the font's ascent share and converted from points to pixels
            // (96 per 72). For example, 12 pt and 10 pt with an ascent share of 0.9 give 2 × 0.9 /
            // 72 × 96 = 2.4 down.
            float fontFactor = (float)firstFont.FontFamily.GetCellAscent(firstFont.Style) / (float)firstFont.FontFamily.GetEmHeight(firstFont.Style);
            y += ((firstFont.Size - secondFont.Size) * fontFactor / 72) * 96;
            float floatCount;
            float[] tabStops = sf.GetTabStops(out floatCount);

            grfx.DrawString(firstString, firstFont, Brushes.Black, x, y2, sf);
            // The first tab stop is the only one used, so the StringFormat must carry at least
            // one, as every caller in this form sets.
            grfx.DrawString(secondString, secondFont, Brushes.Black, x + tabStops[0], y, sf);

            SizeF secondStringSize = grfx.MeasureString(secondString, secondFont, new PointF(x + tabStops[0], y), sf);
            return x + tabStops[0] + secondStringSize.Width;
        }

        /// <summary>
        /// Draws both strings into rectangles as wide as both controls together, tall enough for
        /// the line count. The count uses the same round-up-over-2 rule as the check rows: combined
        /// text 300 wide in 120 + 80 gives one line, plus one for the 100 left over. The second
        /// string starts at the tab stop and is lowered by 0.6 of the height difference.
        /// </summary>
        protected virtual void PrintStringsSameRowMultiRow(Graphics grfx, PointF startLocation, Font firstFont, string firstString, int widthFirst, Font secondFont, string secondString, int widthSecond, StringFormat sf)
        {
            float yTempOffset = 0;
            SizeF sizeFirst = grfx.MeasureString(firstString, firstFont);
            SizeF sizeSecond = grfx.MeasureString(secondString, secondFont);
            if (sizeFirst.Height != 0 && sizeSecond.Height != 0)
                yTempOffset = (sizeFirst.Height - sizeSecond.Height) * 0.6f;
            int intNumbersColumns = (int)((sizeFirst.Width + sizeSecond.Width) / (widthFirst + widthSecond));
            if (sizeFirst.Width + sizeSecond.Width - (widthFirst + widthSecond) * intNumbersColumns > 2)
                intNumbersColumns = intNumbersColumns + 1;

            float floatCount;
            float[] tabStops = sf.GetTabStops(out floatCount);

            RectangleF firstRect = new RectangleF(startLocation, new Size(widthFirst + widthSecond, (int)sizeFirst.Height * intNumbersColumns));
            grfx.DrawText(firstString, firstFont, Brushes.Black, firstRect, sf);
            RectangleF secondRect = new RectangleF(new PointF(startLocation.X + tabStops[0], startLocation.Y + yTempOffset), new Size(widthFirst + widthSecond, (int)sizeFirst.Height * intNumbersColumns));
            grfx.DrawText(secondString, secondFont, Brushes.Black, secondRect, sf);
        }
        
        /// <summary>
        /// The tab stop is the measured width of text1, or the first control's width when that
        /// control has no text. There is no padding, unlike the single-row variant below.
        /// </summary>
        protected virtual void PrintStringsSameRowMultiRow(Graphics grfx, Control ctrl1, Control ctrl2, string text1, string text2)
        {
            StringFormat sf = new StringFormat();
            float[] tabStops = new float[1];
            if (ctrl1.Text != string.Empty)
                tabStops[0] = grfx.MeasureString(text1, ctrl1.Font).Width;
            else
                tabStops[0] = ctrl1.Width;
            sf.SetTabStops(0.0f, tabStops);
            PrintStringsSameRowMultiRow(grfx, ctrl1.Location, ctrl1.Font, text1, ctrl1.Width, ctrl2.Font, text2, ctrl2.Width, sf);
        }

        /// <summary>
        /// This variant measures the control's own Text rather than text1, and adds 10 units of
        /// space before the value either way.
        /// </summary>
        protected virtual void PrintStringsSameRow(Graphics grfx, Control ctrl1, Control ctrl2, string text1, string text2)
        {
            StringFormat sf = new StringFormat();
            float[] tabStops = new float[1];
            if (ctrl1.Text != string.Empty)
                tabStops[0] = grfx.MeasureString(ctrl1.Text, ctrl1.Font).Width + 10;
            else
                tabStops[0] = ctrl1.Width + 10;
            sf.SetTabStops(0.0f, tabStops);
            PrintStringsSameRow(grfx, ctrl1.Location, ctrl1.Font, text1, ctrl2.Font, text2, sf);
        }
        /// <summary>
        /// This method handles printing the flash protection group
        /// e.g. Flash Protection, Flash Hazard Category, Incident Energy, Flash Protection Boundary.
        /// </summary>
        /// <param name="label">Label</param>
        /// <param name="grfx">Graphics</param>
        protected virtual void PrintFlashProtectionGroup(lanlador label, Graphics grfx)
        {
            // One tab stop, set to the widest of the three titles plus 10, lines up all the values
            // in this group under each other. The incident energy row then swaps in its own stop.
            StringFormat sf = new StringFormat();
            float[] tabStops = new float[1];
            SizeF title = grfx.MeasureString(lblFlashHazCat.Text, lblFlashHazCat.Font);
            float topMax = title.Width;
            title = grfx.MeasureString(lblIncidentEnergy.Text, lblIncidentEnergy.Font);
            if (topMax < title.Width)
                topMax = title.Width;
            title = grfx.MeasureString(lblFlashProtBoundary.Text, lblFlashProtBoundary.Font);
            if (topMax < title.Width)
                topMax = title.Width;
            tabStops[0] = topMax + 10.0f;
            sf.SetTabStops(0.0f, tabStops);

            PrintStringsSameRow(grfx, lblFlashHazCat.Location, lblFlashHazCat.Font, lblFlashHazCat.Text, txtCategory.Font, label.Category, sf);
            PrintStringsSameRow(grfx, lblFlashProtBoundary.Location, lblFlashProtBoundary.Font, lblFlashProtBoundary.Text, txtBoundary.Font, label.Boundary, sf);

            // Working distance and incident energy are printed only when the label shows incident
            // energy, mirroring the rows ShiftLabel creates only in that case.
            if (label.ShowCategory == 0)
            {
                PrintStringsSameRow(grfx, lblWorkingDistance.Location, lblWorkingDistance.Font, lblWorkingDistance.Text, txtWorkingDistance.Font, label.WorkingDistance, sf);
                {
                    // The tab stop is moved left by the rating's width so the number ends about 5
                    // units past the widest title, right-aligning it. For example, titles 150 wide
                    // and a rating 30 wide give a stop of 125, so the value ends at 155. The unit
                    // text then follows 5 units after the returned end.
                    tabStops[0] = topMax - grfx.MeasureString(label.Rating, txtRating.Font).Width + 5;
                    sf.SetTabStops(0.0f, tabStops);
                    float endpos = PrintStringsSameRow(grfx, lblIncidentEnergy.Location, lblIncidentEnergy.Font, lblIncidentEnergy.Text, txtRating.Font, label.Rating, sf);
                    grfx.DrawString(lblIncidentEnergyUnit.Text, lblIncidentEnergyUnit.Font, Brushes.Black, endpos + 5, lblIncidentEnergy.Top);
                }
            }
        }
        /// <summary>
        /// This method handles printing the LRP group, which includes
        /// Limited Approach Boundary and Restricted Approach Boundary.
        /// </summary>
        /// <param name="label">Label</param>
        /// <param name="grfx">Graphics</param>
        protected virtual void PrintLRPGroup(lanlador label, Graphics grfx)
        {
            StringFormat sf = new StringFormat();
            float[] tabStops = new float[1];
            SizeF title = grfx.MeasureString(lblLimAppBoundary.Text, lblLimAppBoundary.Font);
            float topMax = title.Width;
            title = grfx.MeasureString(lblResAppBoundary.Text, lblResAppBoundary.Font);
            if (topMax < title.Width)
                topMax = title.Width;
            // The same widest-title-plus-10 rule as the flash group, applied to the two approach
            // boundary rows only.
            tabStops[0] = topMax + 10.0f;
            sf.SetTabStops(0.0f, tabStops);

            PrintStringsSameRow(grfx, lblLimAppBoundary.Location, lblLimAppBoundary.Font, lblLimAppBoundary.Text, txtLimited.Font, label.LimitedApproachBoundary, sf);
            PrintStringsSameRow(grfx, lblResAppBoundary.Location, lblResAppBoundary.Font, lblResAppBoundary.Text, txtRestricted.Font, label.RestrictedApproachBoundary, sf);
        }
        /// <summary>
        /// Prints the provided controls
        /// </summary>
        /// <param name="g">Graphics Object to Print on</param>
        /// <param name="controls">Array Of Controls to print</param>
        /// <param name="lbl">Label containing the data</param>
        protected internal void printControls(Graphics g, ArrayList controls, lanlador lbl)
        {
            for (int i = 0; i < controls.Count; i++)
            {
                try
                {
                    string s = "";
                    printControl(g, controls[i] as Control, lbl[s].ToString());
                }
                catch
                { }
            }
        }
        /// <summary>
        /// Helper that draws the signal word and the symbol.
        /// </summary>
        /// <param name="g">Graphics Object</param>
        /// <returns></returns>
        protected virtual RectangleF DrawHeadingSymbol(Graphics g)
        {
            // Keeps the symbol's size and Y, and recomputes X so the symbol, a 10 unit gap, and
            // the signal word measured as a path are centred across the panel.
            RectangleF SymbolRect = pbSymbol.Bounds;

            using (GraphicsPath Path = new GraphicsPath())
            {
                Path.AddString(lblDanger.Text, lblDanger.Font.FontFamily, (int)lblDanger.Font.Style, (float)lblDanger.Font.Height, Point.Empty, StringFormat.GenericTypographic);
                RectangleF PathBounds = Path.GetBounds();
                SymbolRect.X = (pLanlador.Width - (PathBounds.Width + SymbolRect.Width + 10)) / 2;
            }

            // The full-colour setting prints the on-screen symbol image. Otherwise the black
            // symbol resource is drawn.
            if (Properties.Settings.Default.PrintFullColor == true)
                g.DrawImage(pbSymbol.Image, SymbolRect);
            else
                g.DrawImage(new SvgImage(global::oblavia.Properties.Resources.Warning_black_svg), SymbolRect);

            return SymbolRect;
        }
        /// <summary>
        /// Draws the Signal Word and Symbol.
        /// </summary>
        /// <param name="g"></param>
        /// <param name="maxTextWidth"></param>
        /// <param name="label"></param>
        protected void DrawSignalWordAndSymbol(Graphics g, int maxTextWidth, lanlador label)
        {
            SizeF TextMaxSizeF;
            int dangerLevel;
            string text;
            // Normally the level stored in the record is used. When the data manager reports
            // IsEasy, the level comes from the toolbar items instead: caution 2, warning 1, and 0
            // otherwise, including when none is checked.
            if (!mc.LanladorDataManager.IsEasy)
            {
                dangerLevel = label.DangerLevel;
            }
            else
            {
                if (cautionToolStripMenuItem.Checked)
                {
                    dangerLevel = 2;
                }
                else if (warningToolStripMenuItem.Checked)
                {
                    dangerLevel = 1;
                }
                else
                {
                    dangerLevel = 0;
                }
            }

            // Both header controls are made visible again, because setLabelData and the level
            // handlers hide them for a level outside 0 to 2.
            if (!lblDanger.Visible)
            {
                lblDanger.Visible = true;
                pbSymbol.Visible = true;
            }

            // Any level other than 1 or 2 prints the danger word, including 3, the value stored
            // when no level item is checked.
            if (dangerLevel == 2)
            {
                text = mc.StringTable["caution"].ToString();
            }
            else if (dangerLevel == 1)
            {
                text = mc.StringTable["warning"].ToString();
            }
            else
            {
                text = mc.StringTable["danger"].ToString();
            }

            // Get the available size.
            TextMaxSizeF = new SizeF(maxTextWidth, pbSymbol.Height);
            RectangleF r = new RectangleF(PointF.Empty, TextMaxSizeF);

            // The available rectangle is passed through the current transform so its size is in
            // the same space as the path bounds FitTextToSize measures.
            using (Region RotatedRegion = new Region(r))
            {
                RotatedRegion.Transform(g.Transform);
                r = RotatedRegion.GetBounds(g);
                TextMaxSizeF = r.Size;
            }

            // Get the right font.
            int FontHeight = FitTextToSize(text, lblDanger.Font, TextMaxSizeF, g.Transform);
            // Find the bounds for the text.
            using (GraphicsPath Path = new GraphicsPath(FillMode.Winding))
            {
                // The path is built at the fitted size, and its bounds give the real ink width and
                // offset. These are used to centre and bottom-align the word.
                Path.AddString(text, lblDanger.Font.FontFamily, (int)lblDanger.Font.Style, (float)FontHeight, Point.Empty, StringFormat.GenericTypographic);
                RectangleF PathBounds = Path.GetBounds();

                // Calculate the location for the text and the symbol.

                RectangleF SymbolRect = pbSymbol.Bounds;
                // The symbol and the word, with a 3 unit gap, are centred as one unit across the
                // panel width.
                SymbolRect.X = (pLanlador.Width - (PathBounds.Width + SymbolRect.Width + 3)) / 2;

                // Level 0 uses the white symbol and white text. Every other level uses the black
                // symbol and black text, matching the on-screen header colours set by the level
                // handlers.
                if (dangerLevel == 0)
                {
                    g.DrawImage(new SvgImage(global::oblavia.Properties.Resources.Danger_white_svg), SymbolRect);
                }
                else
                {
                    g.DrawImage(new SvgImage(global::oblavia.Properties.Resources.Warning_black_svg), SymbolRect);
                }
                using (Brush b = new SolidBrush(dangerLevel == 0 ? Color.White : Color.Black))
                {
                    GraphicsState gs = g.Save();
                    // Moves the origin 3 units right of the symbol and down so the bottom of the
                    // text's ink lines up with the symbol's bottom. The graphics state is saved
                    // and restored so later drawing is not shifted.
                    g.TranslateTransform((SymbolRect.Right + 3) * GraphicsExtensions.GetTranslateFactor(g), (pbSymbol.Bottom - PathBounds.Y - PathBounds.Height) * GraphicsExtensions.GetTranslateFactor(g));
                    g.FillPath(b, Path);
                    g.Restore(gs);
                }
            }
        }

        /// <summary>
        /// Grows the font size one unit at a time from 1, measuring the text path's bounds through
        /// the matrix. It stops as soon as the bounds reach either the target height or width, then
        /// returns that last measured size. A zero target height or width skips the loop and
        /// returns 0.
        /// </summary>
        protected int FitTextToSize(string text, Font font, SizeF sizeF, Matrix matrix)
        {
            int thisSize = 1;
            RectangleF workingSize = RectangleF.Empty;
            using (GraphicsPath Path = new GraphicsPath(FillMode.Winding))
            {
                while (workingSize.Height < sizeF.Height && workingSize.Width < sizeF.Width)
                {
                    Path.AddString(text, font.FontFamily, (int)font.Style, (float)thisSize, Rectangle.Empty, StringFormat.GenericTypographic);
                    workingSize = Path.GetBounds(matrix);
                    Path.Reset();
                    thisSize++;
                }
                // The loop has already advanced one past the size it last measured, so this steps
                // back to it.
                thisSize--;
            }
            return thisSize;
        }

        /// <summary>
        /// Prints the provided controls next to each other.
        /// </summary>
        /// <param name="g">Graphics Object to Print on</param>
        /// <param name="controls">Ordered Array Of Controls to print</param>
        protected void PrintStringsSameRow(Graphics g, params Control[] controls)
        {
            PrintStringsSameRow(g, 0f, controls);
        }

        /// <summary>
        /// Prints the provided controls next to each other with the specified padding.
        /// The padding is only applied after the control, so even after the last control.
        /// </summary>
        /// <param name="g">Graphics Object to Print on</param>
        /// <param name="padding"></param>
        /// <param name="controls">Ordered Array Of Controls to print</param>
        protected void PrintStringsSameRow(Graphics g, float padding, params Control[] controls)
        {
            // Every control is drawn in a box with the first control's Y and height, one after
            // another. So at least one control must be given, and the row height comes from the
            // first.
            RectangleF drawBox = controls[0].Bounds;

            foreach (Control c in controls)
            {
                drawBox.Width = c.Width;
                StringFormat sf;
                if (c is Label)
                    sf = ConvertToStringFormat((c as Label).TextAlign);
                else
                    sf = new StringFormat();

                g.DrawString(c.Text, c.Font, Brushes.Black, drawBox, sf);

                // Padding follows every control, including the last, as the summary states. It
                // does not change what is drawn, only where a further control would go.
                drawBox.X += c.Width + padding;
            }
        }

        /// <summary>
        /// Prints the provided text parts next to each other, the provided start location offset 
        /// by the width of the text part and the padding. This method prints every consecutive
        /// part to the left of the point printed before.
        /// </summary>
        /// <param name="g"></param>
        /// <param name="start"></param>
        /// <param name="padding"></param>
        /// <param name="parts"></param>
        protected void PrintTextPartsSameRowGrowRtl(Graphics g, PointF start, float padding, params TextPart[] parts)
        {
            // Works right to left: start is the right edge, and each part is drawn ending at the
            // current X. For example, a start of 400, a value 80 wide, padding 10 and a title 120
            // wide put the value at 320 and the title at 190. Parts therefore appear on the page
            // in reverse of the order given.
            SizeF p;
            foreach (var part in parts)
            {
                p = g.MeasureString(part.String, part.Font);
                start.X -= p.Width;
                g.DrawText(part.String, part.Font, Brushes.Black, start);
                start.X -= padding;
            }
        }

        /// <summary>
        /// Same mapping as convertContentAlignmentToStringFormat. This private copy is the one used
        /// by the params overload of PrintStringsSameRow.
        /// </summary>
        private StringFormat ConvertToStringFormat(ContentAlignment ca)
        {
            StringFormat sf = new StringFormat();
            switch (ca)
            {
                case ContentAlignment.BottomCenter:
                    sf.Alignment = StringAlignment.Center;
                    sf.LineAlignment = StringAlignment.Far;
                    break;

                case ContentAlignment.BottomLeft:
                    sf.Alignment = StringAlignment.Near;
                    sf.LineAlignment = StringAlignment.Far;
                    break;

                case ContentAlignment.BottomRight:
                    sf.Alignment = StringAlignment.Far;
                    sf.LineAlignment = StringAlignment.Far;
                    break;

                case ContentAlignment.MiddleCenter:
                    sf.Alignment = StringAlignment.Center;
                    sf.LineAlignment = StringAlignment.Center;
                    break;

                case ContentAlignment.MiddleLeft:
                    sf.Alignment = StringAlignment.Near;
                    sf.LineAlignment = StringAlignment.Center;
                    break;

                case ContentAlignment.MiddleRight:
                    sf.Alignment = StringAlignment.Far;
                    sf.LineAlignment = StringAlignment.Center;
                    break;

                case ContentAlignment.TopCenter:
                    sf.Alignment = StringAlignment.Center;
                    sf.LineAlignment = StringAlignment.Near;
                    break;

                case ContentAlignment.TopLeft:
                    sf.Alignment = StringAlignment.Near;
                    sf.LineAlignment = StringAlignment.Near;
                    break;

                case ContentAlignment.TopRight:
                    sf.Alignment = StringAlignment.Far;
                    sf.LineAlignment = StringAlignment.Near;
                    break;
            }
            return sf;
        }
        #endregion

        #region Properties
        /// <summary>
        /// Allows setting fonts based on option values.
        /// </summary>
        /// <param name="fontName"></param>
        public void setFonts(string fontName)
        {
            // Only direct children of the label panel are changed. Controls nested deeper, such as
            // the signal word inside the header panel, keep their font.
            foreach (Control c in this.pLanlador.Controls)
            {
                try
                {
                    // Keeps each control's size and style. When the new family cannot build that
                    // style, the Font constructor throws, and the fallback below uses italic at
                    // the same size.
                    c.Font = new Font(fontName, c.Font.Size, c.Font.Style);
                }
                catch
                {
                    c.Font = new Font(fontName, c.Font.Size, FontStyle.Italic);
                }
            }
            // The signal word is refitted afterwards because the new font changes its width and
            // the symbol's position depends on it.
            scaleDanger();
        }
        #endregion

        #region Printing

        /// <summary>
        /// Calls the Print-Preview Dialog
        /// </summary>
        public void Print()
        {
            // In Display mode the stored record is printed and must have an equipment id or a bus
            // name. In the edit modes a snapshot of the controls is printed, even if not yet
            // saved.
            if (currentMode == DisplayMode.Display)
            {
                if (currentLabel.EquipmentID == string.Empty && currentLabel.BusName == string.Empty)
                {
                    throw new Exception("Print Failed: No Label Found");
                }
                printLabel = currentLabel;
            }
            else
            {
                printLabel = getLabel();
            }
            // A new PrintDocument is built for the current printer with the label's size. pDlg is
            // then pointed at it and given the same paper size, orientation and margins.
            SetupPrintDocument(pDoc.PrinterSettings.PrinterName, printLabel);

            pDlg.Document = pDoc;
            pDlg.PrinterSettings.DefaultPageSettings.PaperSize = new PaperSize(pDoc.DefaultPageSettings.PaperSize.PaperName, pDoc.DefaultPageSettings.PaperSize.Width, pDoc.DefaultPageSettings.PaperSize.Height);
            pDlg.PrinterSettings.DefaultPageSettings.Landscape = pDoc.DefaultPageSettings.Landscape;
            pDlg.PrinterSettings.DefaultPageSettings.Margins.Left = pDoc.DefaultPageSettings.Margins.Left;
            pDlg.PrinterSettings.DefaultPageSettings.Margins.Top = pDoc.DefaultPageSettings.Margins.Top;
            pDlg.PrinterSettings.DefaultPageSettings.Margins.Right = pDoc.DefaultPageSettings.Margins.Right;
            pDlg.PrinterSettings.DefaultPageSettings.Margins.Bottom = pDoc.DefaultPageSettings.Margins.Bottom;

            // Records the printer's first paper size before the dialog. If it is the same
            // afterwards, the page size is reset to the printer's default paper size.
            PaperSize oldps = new PaperSize("blank", 0, 0);   //set the old page size to some default values
            if (pDoc.PrinterSettings.PaperSizes.Count > 0)    //set the old page size to the previously selected value
                oldps = pDoc.PrinterSettings.PaperSizes[0];

            string oldPrinterName = pDoc.PrinterSettings.PrinterName;

            // Only OK prints. The check for an empty label is repeated because the mode may be
            // read again after the dialog, and the printed record is taken fresh.
            if (pDlg.ShowDialog() == DialogResult.OK)
            {
                //this checks if the printer has changed and sets its paper size to the printer paper size as a default value
                if (pDoc.PrinterSettings.PrinterName != oldPrinterName)
                    pDoc.DefaultPageSettings.PaperSize = pDoc.PrinterSettings.DefaultPageSettings.PaperSize;
                //dis checks for any changes to the paper size dat the user may have chosen and stes the lanlador page size accordingly
                if (oldps.Width == pDoc.PrinterSettings.PaperSizes[0].Width && oldps.Height == pDoc.PrinterSettings.PaperSizes[0].Height)
                    pDoc.DefaultPageSettings.PaperSize = pDoc.PrinterSettings.DefaultPageSettings.PaperSize;

                if (currentMode == DisplayMode.Display)
                {
                    if (currentLabel.EquipmentID == string.Empty && currentLabel.BusName == string.Empty)
                    {
                        throw new Exception("Print Failed: No Label Found");
                    }
                    Print(currentLabel);
                }
                else
                {
                    Print(getLabel());
                }
            }

            // Mono behaves different here, make sure the basic properties make it down to the pDoc

            if (MonoSupport.IsRunningOnMono)
            {
                // Under Mono the private form behind the print dialog has its dialog result set
                // back to None. If either private field cannot be found, nothing is changed.
                FieldInfo FieldResult = typeof(Form).GetField("dialog_result", BindingFlags.Instance | BindingFlags.NonPublic);
                FieldInfo Field = typeof(PrintDialog).GetField("form", BindingFlags.Instance | BindingFlags.NonPublic);

                if (FieldResult != null && Field != null)
                {
                    FieldResult.SetValue(Field.GetValue(pDlg), DialogResult.None);
                }
            }
        }

        /// <summary>
        /// Prints whatever record is given, using pDoc as it stands. It does not call
        /// SetupPrintDocument, so the caller decides the document's paper and handlers.
        /// </summary>
        public void Print(lanlador lbl)
        {
            printLabel = lbl;

            // Example: project P1 and equipment MCC-1 give "DraleZo - <assembly name> - P1\MCC-1".
            if (printLabel.Project != string.Empty)
            {
                pDoc.DocumentName = string.Format(CultureInfo.CurrentCulture, "DraleZo - {0} - {1}\\{2}", Assembly.GetAssembly(GetType()).GetName().Name, printLabel.Project, printLabel.EquipmentID);
            }
            else if (printLabel.EquipmentID != string.Empty)
            {
                pDoc.DocumentName = string.Format(CultureInfo.CurrentCulture, "DraleZo - {0} - {1}", Assembly.GetAssembly(GetType()).GetName().Name, printLabel.EquipmentID);
            }
            else
            {
                pDoc.DocumentName = "DraleZo - " + Assembly.GetAssembly(GetType()).GetName().Name;
            }

            // For the printers matched by these two checks, the document is printed once per copy
            // with Copies forced to 1. The do-while prints at least once. A requested count of 3
            // prints, decrements to 2, prints, decrements to 1, prints, then stops at 0.
            if (ToroSupport.IsToroPrinter(pDoc.PrinterSettings.PrinterName) || DL4000Support.Is4000Printer(pDoc.PrinterSettings.PrinterName))
            {
                // Toro printers have an issue with the number of copies set by the PrintDocument.
                // PrintDocument issues 1 call to BeginPrint and as EndPrint followed by 1 call to Print.
                // BeginPrint  \
                // QueryPrint   } set 1 page is job
                // Print       /
                // The number of EndPrint calls is set to the number of copies set. So if you send 2,
                // the job will be printed once, followed by a call to EndPrint and then another call to EndPrint.
                // Makes an account on the Toro printer suggesting 2 labels were printed.
                // We will handle the various copies calls ourselves.
                m_SpecialCopies = pDoc.PrinterSettings.Copies; // set the local to the selected PrinterSettings.
                pDoc.PrinterSettings.Copies = 1;               // make sure this is off so it won't screw up the PrintDocument printing the label twice.
                do
                {
                    pDoc.Print();
                }
                while (--m_SpecialCopies > 0);
            }
            else
            {
                pDoc.Print();
            }
        }

        /// <summary>
        /// Prints straight away without the print dialog, using the existing pDoc and its current
        /// settings.
        /// </summary>
        public void QuickPrint()
        {
            // An invalid printer name is replaced by the default printer, taken from a freshly
            // created PrintDocument.
            if (!pDoc.PrinterSettings.IsValid)
            {
                pDoc.PrinterSettings.PrinterName = new PrintDocument().PrinterSettings.PrinterName;
            }

            if (currentMode == DisplayMode.Display)
            {
                if (currentLabel.EquipmentID == string.Empty && currentLabel.BusName == string.Empty)
                {
                    throw new Exception("Print Failed: No Label Found");
                }
                printLabel = currentLabel;
            }
            else
            {
                printLabel = getLabel();
            }

            if (printLabel.Project != string.Empty)
            {
                pDoc.DocumentName = string.Format(CultureInfo.CurrentCulture, "DraleZo - {0} - {1}\\{2}", Assembly.GetAssembly(GetType()).GetName().Name, printLabel.Project, printLabel.EquipmentID);
            }
            else if (printLabel.EquipmentID != string.Empty)
            {
                pDoc.DocumentName = string.Format(CultureInfo.CurrentCulture, "DraleZo - {0} - {1}", Assembly.GetAssembly(GetType()).GetName().Name, printLabel.EquipmentID);
            }
            else
            {
                pDoc.DocumentName = "DraleZo - " + Assembly.GetAssembly(GetType()).GetName().Name;
            }

            // Make sure that copies are reset to 1
            pDoc.DefaultPageSettings.PrinterSettings.Copies = 1;
            // Copies was just forced to 1 in both settings, so the copy loop below prints the
            // label exactly once.
            pDoc.PrinterSettings.Copies = 1;

            if (ToroSupport.IsToroPrinter(pDoc.PrinterSettings.PrinterName) || DL4000Support.Is4000Printer(pDoc.PrinterSettings.PrinterName))
            {
                // Toro printers have an issue with the number of copies set by the PrintDocument.
                // PrintDocument issues 1 call to BeginPrint and as EndPrint followed by 1 call to Print.
                // BeginPrint  \
                // QueryPrint   } set 1 page is job
                // Print       /
                // The number of EndPrint calls is set to the number of copies set. So if you send 2,
                // the job will be printed once, followed by a call to EndPrint and then another call to EndPrint.
                // Makes an account on the Toro printer suggesting 2 labels were printed.
                // We will handle the various copies calls ourselves.
                m_SpecialCopies = pDoc.PrinterSettings.Copies; // set the local to the selected PrinterSettings.
                pDoc.PrinterSettings.Copies = 1;               // make sure this is off so it won't screw up the PrintDocument printing the label twice.
                do
                {
                    pDoc.Print();
                }
                while (--m_SpecialCopies > 0);
            }
            else
            {
                pDoc.Print();
            }
        }

        /// <summary>
        /// Prints the preview in the print preview dialog
        /// </summary>
        public void PrintPreview()
        {
            // Picks the record to preview the same way Print does. Display mode needs an equipment
            // id or bus name, while the edit modes preview the unsaved controls.
            if (CurrentMode == DisplayMode.Display)
            {
                if (currentLabel.EquipmentID == string.Empty && currentLabel.BusName == string.Empty)
                {
                    throw new Exception("Print Failed: No Label Found");
                }
                printLabel = currentLabel;
            }
            else
            {
                printLabel = getLabel();
            }

            if (!pDoc.PrinterSettings.IsValid)
            {
                pDoc.PrinterSettings.PrinterName = new PrintDocument().PrinterSettings.PrinterName;
            }
            frmPrintPreview pPDlg = new frmPrintPreview();

            // The document is rebuilt for the label before the dialog is sized, since the size
            // comes from this document's page bounds.
            SetupPrintDocument(pDoc.PrinterSettings.PrinterName, printLabel);

            // The preview window is the page size plus 80 on each axis, at zoom 1 when that fits
            // inside the parent. Otherwise it is clamped to the parent, which must therefore be
            // set. In portrait the two page dimensions are swapped, and when clamped the width is
            // recomputed from the page's aspect ratio.
            if (pDoc.DefaultPageSettings.Landscape == true)
            {
                pPDlg.Width = pDoc.DefaultPageSettings.Bounds.Width + 80;
                pPDlg.Height = pDoc.DefaultPageSettings.Bounds.Height + 80;

                if (pDoc.DefaultPageSettings.Bounds.Width + 80 < this.Parent.Width && pDoc.DefaultPageSettings.Bounds.Height + 80 < this.Parent.Height)
                {
                    pPDlg.PrintPreviewControl.Zoom = 1;
                }
                else
                {
                    if (pDoc.DefaultPageSettings.Bounds.Width + 80 > this.Parent.Width)
                        pPDlg.Width = this.Parent.Width;
                    if (pDoc.DefaultPageSettings.Bounds.Height + 80 > this.Parent.Height)
                        pPDlg.Height = this.Parent.Height;
                }
            }
            else
            {
                pPDlg.Width = pDoc.DefaultPageSettings.Bounds.Height + 80;
                pPDlg.Height = pDoc.DefaultPageSettings.Bounds.Width + 80;

                if (pDoc.DefaultPageSettings.Bounds.Height + 80 < this.Parent.Height && pDoc.DefaultPageSettings.Bounds.Width + 80 < this.Parent.Width)
                {
                    pPDlg.PrintPreviewControl.Zoom = 1;
                }
                else
                {
                    if (pDoc.DefaultPageSettings.Bounds.Width + 80 > this.Parent.Width)
                        pPDlg.Height = this.Parent.Width;
                    pPDlg.Width = Convert.ToInt32((((float)pDoc.DefaultPageSettings.Bounds.Width) / ((float)pDoc.DefaultPageSettings.Bounds.Height)) * pPDlg.Height);
                }
            }

            // The preview swaps in its own print controller (Mono keeps it), so the one that prints
            // is put back for the labels printed after the preview.
            PrintController printController = pDoc.PrintController;
            pPDlg.Document = pDoc;
            pPDlg.ShowDialog();
            pDoc.PrintController = printController;
        }
        #endregion

        #region File Management

        #region Setup Print Document
        /// <summary>
        /// Replaces pDoc with a new document and attaches the BeginPrint, EndPrint and
        /// QueryPageSettings handlers. pDlg, ppDlg and psDlg still refer to the old, disposed
        /// document until they are pointed at the new one, as Print does for pDlg.
        /// </summary>
        protected virtual void SetupPrintDocument(string printerName, lanlador lbl)
        {
            if (pDoc != null)
            {
                pDoc.Dispose();
                pDoc = null;
            }
            pDoc = new PrintDocument();
            pDoc.PrinterSettings.PrinterName = printerName;
            // A printer name that is not valid falls back to the default printer from a new
            // PrintDocument.
            if (!pDoc.PrinterSettings.IsValid)
            {
                pDoc.PrinterSettings.PrinterName = new PrintDocument().PrinterSettings.PrinterName;
            }
            pDoc.BeginPrint += new PrintEventHandler(pDoc_BeginPrint);
            pDoc.EndPrint += new PrintEventHandler(pDoc_EndPrint);
            pDoc.QueryPageSettings += new QueryPageSettingsEventHandler(pDoc_QueryPageSettings);
            pDoc.DocumentName = "DraleZo - " + Assembly.GetAssembly(GetType()).GetName().Name + " - " + lbl.EquipmentID;

            // Landscape is set only when not running on Mono. The page is then built from the
            // label size with height and width passed in that order, zero margins, and one copy.
            if (!MonoSupport.IsRunningOnMono)
            {
                pDoc.DefaultPageSettings.Landscape = true;
            }

            pDoc.DefaultPageSettings.PaperSize = new PaperSize("CUSTOM", lbl.Height, lbl.Width);
            pDoc.PrinterSettings.Copies = 1;
            pDoc.DefaultPageSettings.Margins = new Margins(0, 0, 0, 0);
        }
        #endregion

        #region BeginPrint & EndPrint Event Handlers
        /// <summary>
        /// Handles the print document's begin printing event.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        public void pDoc_BeginPrint(object sender, PrintEventArgs e)
        {
            m_IsPrinting = true;
        }
        /// <summary>
        /// Handles the print document's end printing event.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        public void pDoc_EndPrint(object sender, PrintEventArgs e)
        {
            // The flag is cleared before any delay. Under Mono, EndPrint then sleeps for the
            // configured delay on the calling thread before returning.
            m_IsPrinting = false;

            if (MonoSupport.IsRunningOnMono)
            {
                Thread.Sleep(MonoSupport.PrintDelay);
            }
        }
        #endregion

        private void pDoc_QueryPageSettings(object sender, QueryPageSettingsEventArgs e)
        {
            // Collation is turned off for every page, so copies follow the printer's uncollated
            // order.
            e.PageSettings.PrinterSettings.Collate = false;
        }

        /// <summary>
        /// A non-null record becomes currentLabel and is copied into the controls. Any exception
        /// while copying is swallowed, so some controls may keep older values. Null instead builds
        /// a blank record from the current one and empties the controls.
        /// </summary>
        public void setRecord(lanlador a)
        {
            if (a != null)
            {
                currentLabel = a;
                try
                {
                    setLabelData();
                }
                catch
                { }
            }
            else //handle blank label
            {
                currentLabel = lanlador.getBlank(currentLabel);
                clearLabel();
            }
        }
        #endregion

        #region Buttons & Field Events
        /// <summary>
        /// Toggles the date and its caption together, then makes the menu item's check follow the
        /// picker's new visibility. That keeps the item in step even though CheckOnClick toggles it
        /// too.
        /// </summary>
        protected void btnShowDate_Click(object sender, EventArgs e)
        {
            dtpDate.Visible = !dtpDate.Visible;
            lblDateOfAssessment.Visible = !lblDateOfAssessment.Visible;

            if (dtpDate.Visible == true)
            {
                tsmiShowDate.Checked = true;
            }
            else
            {
                tsmiShowDate.Checked = false;
            }
        }

        /// <summary>
        /// Enables the editable fields and swaps the display-only voltage label for its editable
        /// parts. The project filter and import are locked while editing, and the project
        /// assignment box is opened.
        /// </summary>
        protected void enableEdit()
        {
            txtEquipmentid.Enabled = true;
            txtCategory.Enabled = true;
            txtRating.Enabled = true;
            txtWorkingDistance.Enabled = true;
            txtBoundary.Enabled = true;
            txtVac.Enabled = true;
            txtCondition.Enabled = true;
            txtLimited.Enabled = true;
            txtRestricted.Enabled = true;

            // Under Mono only, the list is enabled and given the normal background. Elsewhere it
            // stays enabled, and listViewPPE_ItemCheck enforces read-only behaviour by mode.
            if (MonoSupport.IsRunningOnMono)
            {
                listViewPPE.Enabled = true;
                listViewPPE.BackColor = SystemColors.Window;
            }
            cboPrj.Enabled = true;
            cboProjects.Enabled = false;
            btnImportData.Enabled = false;
            lblVacShock.Visible = false;
            txtVac.Visible = true;
            txtCondition.Visible = true;
            cmbVacShock.Visible = true;
            // Index 0 is the DC entry and 1 the AC entry: an edited label keeps its own choice,
            // a new one starts at DC.
            cmbVacShock.SelectedIndex = currentMode == DisplayMode.Edit ? currentLabel.IsAC : 0;
            toolStripButtonIncidentEnergy.Enabled = true;
            toolStripButtonShowCategory.Enabled = true;
            // In category mode the label's category text is swapped for the drop-down, selected at
            // that text's index. For example, "2" selects index 2.
            if (toolStripButtonShowCategory.Checked == true)
            {
                lblPPECategory.Visible = false;
                cmbPPECategory.Visible = true;
                cmbPPECategory.SelectedIndex = cmbPPECategory.Items.IndexOf(lblPPECategory.Text);
            }
            dtpDate.Enabled = true;
            toolStripDropDownButtonDangerLevel.Enabled = true;
        }

        /// <summary>
        /// Reverses enableEdit. In this method the final enabled state of the toolbar depends on
        /// IsEasy. In easy mode only the danger level drop-down stays usable. Otherwise the import,
        /// PPE, language and project controls are enabled, and the level is fixed by the record.
        /// </summary>
        protected void disableEdit()
        {
            txtEquipmentid.Enabled = false;
            txtCategory.Enabled = false;
            txtRating.Enabled = false;
            txtWorkingDistance.Enabled = false;
            txtBoundary.Enabled = false;
            txtVac.Enabled = false;
            txtCondition.Enabled = false;
            txtLimited.Enabled = false;
            txtRestricted.Enabled = false;
            cboPrj.Enabled = false;
            cboProjects.Enabled = true;
            btnImportData.Enabled = true;
            lblVacShock.Visible = true;
            txtVac.Visible = false;
            txtCondition.Visible = false;
            cmbVacShock.Visible = false;
            toolStripButtonIncidentEnergy.Enabled = false;
            toolStripButtonShowCategory.Enabled = false;
            // In category mode the fixed category label replaces the drop-down, matching what
            // toolStripButtonShowCategory_CheckedChanged does in Display mode.
            if (toolStripButtonShowCategory.Checked == true)
            {
                lblPPECategory.Visible = true;
                cmbPPECategory.Visible = false;
            }

            if (MonoSupport.IsRunningOnMono)
            {
                listViewPPE.Enabled = false;
                listViewPPE.BackColor = Color.DarkGray;
            }
            dtpDate.Enabled = false;

            if (mc.LanladorDataManager.IsEasy == false)
            {
                toolStripDropDownButtonDangerLevel.Enabled = false;
                tsbPPE.Enabled = true;
                btnImportData.Enabled = true;
                toolStripDropDownButtonLanguage.Enabled = true;
                cboProjects.Enabled = true;
            }
            else
            {
                toolStripDropDownButtonDangerLevel.Enabled = true;
                tsbPPE.Enabled = false;
                btnImportData.Enabled = false;
                toolStripDropDownButtonLanguage.Enabled = false;
                cboProjects.Enabled = false;
            }
        }
        #endregion

        #region Label Related
        /// <summary>
        /// Empties every text field and unchecks every PPE item, clearing ppeItemList's Required
        /// flags at the same index. It resets the date to now, the level to danger, and the layout
        /// to incident energy. Checking danger and incident energy runs their handlers, which clear
        /// the other choices.
        /// </summary>
        protected void clearLabel()
        {
            txtEquipmentid.Clear();
            txtCategory.Clear();
            txtRating.Clear();
            txtWorkingDistance.Clear();
            txtBoundary.Clear();
            txtVac.Clear();
            txtCondition.Clear();
            txtLimited.Clear();
            txtRestricted.Clear();
            lblVacShock.Text = string.Empty;

            // Walks listViewPPE.Items by index and uses the same index in ppeItemList, so both
            // lists must have the same length.
            for (int i = 0; i < listViewPPE.Items.Count; i++)
            {
                listViewPPE.Items[i].Checked = false;
                ppeItemList[i].Required = false;
            }
                

            if (MonoSupport.IsRunningOnMono && currentMode == DisplayMode.Display)
            {
                listViewPPE.BackColor = Color.DarkGray;
            }
            else
            {
                listViewPPE.BackColor = SystemColors.Window;
            }
            dtpDate.Value = DateTime.Now;

            //reset danger levels
            cautionToolStripMenuItem.Checked = false;
            // Caution and warning are cleared before danger is checked, so the danger handler
            // finds nothing left to clear.
            warningToolStripMenuItem.Checked = false;
            dangerToolStripMenuItem.Checked = true;

            toolStripButtonIncidentEnergy.Checked = true;
        }

        /// <summary>
        /// Copies currentLabel into the controls. The order matters: the category is normalised and
        /// the layout chosen first, then selecting the category rebuilds the PPE list through
        /// cbPPECategory_SelectedIndexChanged. Only after that does setPPEItems apply the record's
        /// checks, so they land on the final list.
        /// </summary>
        protected void setLabelData()
        {
            int CurrentCategory = 0;
            txtEquipmentid.Text = currentLabel.EquipmentID;
            txtCategory.Text = currentLabel.Category;
            txtRating.Text = currentLabel.Rating;
            txtWorkingDistance.Text = currentLabel.WorkingDistance;
            txtBoundary.Text = currentLabel.Boundary;
            txtVac.Text = currentLabel.VAC;
            txtCondition.Text = currentLabel.Condition;
            txtLimited.Text = currentLabel.LimitedApproachBoundary;
            txtRestricted.Text = currentLabel.RestrictedApproachBoundary;
            lblPPECategory.Text = currentLabel.MinArcRatingPPE;
            // In category mode the stored value is clamped to a valid choice. Numbers above 4
            // become "4", and negative numbers become "0". Any non-number other than "*" becomes
            // "*". For example, "7" shows as "4", and "abc" as "*".
            if (currentLabel.ShowCategory != 0)
            {
                if (int.TryParse(lblPPECategory.Text, out CurrentCategory))
                {
                    if (CurrentCategory > 4)
                    {
                        lblPPECategory.Text = "4";
                    }
                    else if (CurrentCategory < 0)
                    {
                        lblPPECategory.Text = "0";
                    }
                }
                else if (!string.Equals(lblPPECategory.Text, "*"))
                {
                    lblPPECategory.Text = "*";
                }
            }
            // Checking one of these items runs its CheckStateChanged or CheckedChanged handler.
            // That unchecks the other, sets visibility, and writes ShowCategory back into
            // currentLabel.
            if (currentLabel.ShowCategory != 0)
            {
                toolStripButtonShowCategory.Checked = true;
            }
            else
            {
                toolStripButtonIncidentEnergy.Checked = true;
            }
            // Layout must follow the mode change above, since ShiftLabel leaves out the incident
            // energy rows when ShowCategory is not 0.
            ShiftLabel(currentLabel);

            if (currentLabel.ShowCategory != 0)
            {
                if (int.TryParse(lblPPECategory.Text, out CurrentCategory))
                {
                    // A numeric category selects the item at that index. "0" also lands on index
                    // 0, which is "*". Setting a new index raises
                    // cbPPECategory_SelectedIndexChanged, which rebuilds the PPE list for that
                    // category.
                    cmbPPECategory.SelectedIndex = CurrentCategory;
                }
                else if (string.Equals(lblPPECategory.Text, "*"))
                {
                    cmbPPECategory.SelectedIndex = 0;
                }
            }

            string strLabel = string.Empty;

            // A nonzero IsAC uses the AC text and 0 the DC text. An entry containing "[value]"
            // gets the voltage put in its place; otherwise the voltage is put in front. For
            // example, "X [value] Y" with a voltage of 480 becomes "X 480 Y", and the condition
            // text is then added after a space.
            if (Convert.ToBoolean(currentLabel.IsAC))
            {
                strLabel = mc.StringTable["vacshockhazardwhen"].ToString();
                if (strLabel.Contains("[value]"))
                {
                    strLabel = strLabel.Replace("[value]", txtVac.Text);
                    lblVacShock.Text = strLabel;
                }
                else
                    lblVacShock.Text = txtVac.Text + " " + strLabel;
                lblVacShock.Text += " " + txtCondition.Text;
            }
            else
            {
                strLabel = mc.StringTable["vdcshockhazardwhen"].ToString();
                if (strLabel.Contains("[value]"))
                {
                    strLabel = strLabel.Replace("[value]", txtVac.Text);
                    lblVacShock.Text = strLabel;
                }
                else
                    lblVacShock.Text = txtVac.Text + " " + strLabel;
                lblVacShock.Text += " " + txtCondition.Text;
            }

            // Applies the record's PPE checks to the list just rebuilt. Names the record lacks are
            // added to the record's table unchecked.
            setPPEItems(currentLabel.PPEItems);

            // A project not in the assignment list is added to it, so the record's project can
            // always be selected, even one the project list does not know.
            if (cboPrj.Items.IndexOf(currentLabel.Project) >= 0)
                cboPrj.SelectedIndex = cboPrj.Items.IndexOf(currentLabel.Project);
            else
            {
                cboPrj.Items.Add(currentLabel.Project);
                cboPrj.SelectedItem = currentLabel.Project;
            }

            if (currentLabel.Language != string.Empty)
                cbLanguage.SelectedItem = currentLabel.Language;

            dtpDate.Value = currentLabel.DateOfAssessment;

            // In easy mode the level items are left as they are. Otherwise checking a level runs
            // its handler, which clears the other two and restyles the header.
            if (mc.LanladorDataManager.IsEasy == false)
            {
                if (currentLabel.DangerLevel == 1)
                    warningToolStripMenuItem.Checked = true;
                else if (currentLabel.DangerLevel == 2)
                    cautionToolStripMenuItem.Checked = true;
                else if (currentLabel.DangerLevel == 0)
                    dangerToolStripMenuItem.Checked = true;
                else
                {
                    // Any level outside 0 to 2 clears all three items and hides the signal word
                    // and symbol on a white header. Unchecking runs the handlers, which set
                    // currentLabel's level to 3.
                    if (dangerToolStripMenuItem.Checked == true)
                        dangerToolStripMenuItem.Checked = false;
                    if (cautionToolStripMenuItem.Checked == true)
                        cautionToolStripMenuItem.Checked = false;
                    if (warningToolStripMenuItem.Checked == true)
                        warningToolStripMenuItem.Checked = false;
                    lblDanger.Visible = false;
                    pHeader.BackColor = lblDanger.BackColor = pbSymbol.BackColor = Color.White;
                    pbSymbol.Visible = false;
                }
            }
        }

        /// <summary>
        /// Copies Required from the table into ppeItemList and the matching list check, index by
        /// index. Any name missing from the table is added to it, sharing the ppeItemList object,
        /// so the caller's table changes too. Afterwards it re-measures the printed PPE rows and
        /// turns the list red if they would reach the bottom separator.
        /// </summary>
        protected void setPPEItems(Hashtable ht)
        {
            for (int i = 0; i < ppeItemList.Count; i++)
            {
                if(ht[ppeItemList[i].Name] != null)
                {
                    ppeItemList[i].Required = (ht[ppeItemList[i].Name] as ppe).Required;
                    listViewPPE.Items[i].Checked = (ht[ppeItemList[i].Name] as ppe).Required;
                }
                else
                {
                    ht.Add(ppeItemList[i].Name, ppeItemList[i]);
                    listViewPPE.Items[i].Checked = false;
                }
            }

            // check for length
            Graphics g = this.CreateGraphics();
            // getLabel builds its table from ppeItemList, so the overflow measurement reflects the
            // checks just applied, not the table passed in.
            if (MeasureCheckBoxes(g, getLabel().PPEItems) + lblPPEChecks.Top >= lsBottom.Top)
            {
                listViewPPE.BackColor = Color.Red;
            }
            else
            {
                if (MonoSupport.IsRunningOnMono && currentMode == DisplayMode.Display)
                {
                    listViewPPE.BackColor = Color.DarkGray;
                }
                else
                {
                    listViewPPE.BackColor = SystemColors.Window;
                }
            }
        }

        /// <summary>
        /// Builds a new record from a blank copy of currentLabel and overwrites each editable field
        /// from the controls. Fields not read here keep whatever getBlank carries over. PPE entries
        /// are added only for names not already in the blank's table.
        /// </summary>
        public virtual lanlador getLabel()
        {
            var a = lanlador.getBlank(currentLabel);

            a.EquipmentID = txtEquipmentid.Text;
            a.Category = txtCategory.Text;
            a.Rating = txtRating.Text;
            a.WorkingDistance = txtWorkingDistance.Text;
            a.Boundary = txtBoundary.Text;
            a.VAC = txtVac.Text;
            a.IsAC = cmbVacShock.SelectedIndex;
            a.Condition = txtCondition.Text;
            a.LimitedApproachBoundary = txtLimited.Text;
            a.RestrictedApproachBoundary = txtRestricted.Text;
            a.MinArcRatingPPE = lblPPECategory.Text;

            a.Project = cboPrj.Text;
            getPPEItems(a.PPEItems);
            a.Language = cbLanguage.Text;
            a.DateOfAssessment = dtpDate.Value;

            // The first checked level wins in the order caution, warning, danger. With none
            // checked the level is 3, the same value the level handlers store when the last item
            // is unchecked.
            if (cautionToolStripMenuItem.Checked == true)
                a.DangerLevel = 2;
            else if (warningToolStripMenuItem.Checked == true)
                a.DangerLevel = 1;
            else if (dangerToolStripMenuItem.Checked == true)
                a.DangerLevel = 0;
            else
                a.DangerLevel = 3;

            // The record keeps 1 or 0 depending on which layout button is checked, not the
            // category value itself.
            a.ShowCategory = (toolStripButtonShowCategory.Checked == true) ? 1 : 0;

            return a;
        }


        /// <summary>
        /// Dynamically sets the various ppe check boxes
        /// </summary>
        protected virtual void addPPECheckBoxes()
        {
            // Skipped in the designer, where the data that supplies the items is not set up.
            if (DesignMode)
            {
                return;
            }
            // ListView.Clear removes columns as well as items, so the check below always
            // re-creates the single column. ppeItemList is cleared at the same time to keep the
            // two lists the same length.
            listViewPPE.Clear();
            ppeItemList.Clear();

            if (listViewPPE.Columns.Count == 0)
            {
                listViewPPE.Columns.Add(Localizable.LanladorCategory);
                listViewPPE.Columns[0].AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize);
            }
            List<string> lstSortedPPEItems = null;

            // The category decides which items are listed first. It comes from the drop-down in
            // category mode, or from the incident energy rating otherwise; see GetCategory.
            int iCategory = GetCategory();

            listViewPPE.Columns[0].Text = Localizable.LanladorCategory + iCategory.ToString(CultureInfo.InvariantCulture);

            // Category 0 returns the items listed outside the numbered categories. If it returns
            // null, the list is left empty, even for a chosen category.
            List<string> lstPPEItems = mc.GetPPEItemsByCategory(0);

            if (lstPPEItems != null)
            {
                // With a category, that category's items go into its own group (category n in
                // group n - 1), then the category 0 items go into the last group. Without one, the
                // last group is retitled, and every item from GetPPEItems is put in it.
                if (iCategory != 0)
                {
                    listViewPPE.Groups[listViewPPE.Groups.Count - 1].Header = Localizable.Others;
                    lstSortedPPEItems = mc.GetPPEItemsByCategory(iCategory);
                    if (lstSortedPPEItems != null)
                    {
                        foreach (string strData in lstSortedPPEItems)
                        {
                            ListViewItem newitem = new ListViewItem(strData);
                            newitem.Group = listViewPPE.Groups[iCategory - 1];
                            listViewPPE.Items.Add(newitem);
                            ppeItemList.Add(new ppe(strData));
                        }
                    }
                } 
                else
                {
                    listViewPPE.Groups[listViewPPE.Groups.Count - 1].Header = Localizable.PpeCategory;
                    lstPPEItems = mc.GetPPEItems();
                }

                // Items are added with their raw names as text. setLanguageText replaces each with
                // its translated string, using the same index in ppeItemList.
                foreach (string strData in lstPPEItems)
                {
                    ListViewItem newitem = new ListViewItem(strData);
                    newitem.Group = listViewPPE.Groups[listViewPPE.Groups.Count - 1];
                    listViewPPE.Items.Add(newitem);
                    ppeItemList.Add(new ppe(strData));
                }
            }
        }
        #endregion
        
        #region reload changed text
        /// <summary>
        /// Reloads the language and project lists, rebuilds the PPE list, then loads the selected
        /// language and relabels. The relabel comes last so the freshly added PPE items, which
        /// start with their raw names, get translated text. The language box needs a selection by
        /// then.
        /// </summary>
        public void RefreshForm()
        {
            setLanguages(mc.Languages);
            setProjectNames(mc.Projects);
            addPPECheckBoxes();
            mc.LoadLanguage(cbLanguage.SelectedItem.ToString());
            setLanguageText();
        }

        /// <summary>
        /// In category mode a drop-down value of "1" to "4" is the category, and "*" or nothing
        /// gives 0. Otherwise an incident energy rating that parses is banded: below 8 gives 1,
        /// below 25 gives 2, below 40 gives 3, and anything higher gives 4. For example, 12.5 gives
        /// 2. An empty or unparsable rating gives 0.
        /// </summary>
        protected virtual int GetCategory()
        {
            int iCategory = 0;

            if (toolStripButtonShowCategory.Checked == true)
            {
                if (!int.TryParse((string)cmbPPECategory.SelectedItem, out iCategory))
                {
                    iCategory = 0;
                }
            }
            else if (!string.IsNullOrEmpty(txtRating.Text))
            {
                double dRating;
                if (double.TryParse(txtRating.Text, out dRating))
                {
                    if (dRating < 8)
                    {
                        iCategory = 1;
                    }
                    else if (dRating < 25)
                    {
                        iCategory = 2;
                    }
                    else if (dRating < 40)
                    {
                        iCategory = 3;
                    }
                    else
                    {
                        iCategory = 4;
                    }
                }
            }

            return iCategory;
        }

        protected virtual void setLanguageText()
        {
            // The signal word follows the checked level. With none checked, it keeps its previous
            // text.
            if (warningToolStripMenuItem.Checked == true)
                lblDanger.Text = mc.StringTable["warning"].ToString();
            else if (cautionToolStripMenuItem.Checked == true)
                lblDanger.Text = mc.StringTable["caution"].ToString();
            else if (dangerToolStripMenuItem.Checked == true)
                lblDanger.Text = mc.StringTable["danger"].ToString();
            
            lblEquipmentID.Text = mc.StringTable["equipmentid"].ToString();
            lblDateOfAssessment.Text = mc.StringTable["date_of_assessment"].ToString();
            // The equipment id box is stretched from just after its caption to the date caption,
            // so longer translated captions shrink it rather than overlap.
            txtEquipmentid.Left = lblEquipmentID.Left + lblEquipmentID.Width + 2;
            txtEquipmentid.Width = lblDateOfAssessment.Left - txtEquipmentid.Left;
            lblFlashHazCat.Text = mc.StringTable["flashhazardcategory"].ToString();
            lblFlashProtBoundary.Text = mc.StringTable["flashprotectionboundary"].ToString();
            lblFlashProtection.Text = mc.StringTable["flashprotection"].ToString();
            lblHeading.Text = mc.StringTable["arcflashshockhazard"].ToString() + "\n" + mc.StringTable["appropriatepperequired"].ToString();
            // Any language other than "English" gets a heading 2 points smaller than the cached
            // original. Returning to English restores the cached font, if one was ever cached.
            if (cbLanguage.SelectedItem.ToString() != "English")
            {
                if (defaultHeadingFont == null)
                {
                    defaultHeadingFont = lblHeading.Font;
                }
                lblHeading.Font = new Font(defaultHeadingFont.FontFamily, defaultHeadingFont.Size - 2, defaultHeadingFont.Style);
            }
            else
            {
                if (defaultHeadingFont != null)
                {
                    lblHeading.Font = defaultHeadingFont;
                }
            }
            lblLimAppBoundary.Text = mc.StringTable["limitedapproachboundary"].ToString();
            lblIncidentEnergy.Text = mc.StringTable["incident_energy"].ToString();
            lblIncidentEnergyUnit.Text = mc.StringTable["incident_energy_at"].ToString();
            lblPPEChecks.Text = mc.StringTable["ppe"].ToString();
            // PPE text is looked up by each item's name. The same index in listViewPPE.Items is
            // updated, relying on the two lists being filled together.
            for (int i = 0; i < ppeItemList.Count; i++)
            {
                ppeItemList[i].Text = listViewPPE.Items[i].Text = Convert.ToString(mc.StringTable[ppeItemList[i].Name], CultureInfo.InvariantCulture);
            }
            listViewPPE.Invalidate();
            lblWorkingDistance.Text = mc.StringTable["prohibitedapproachboundary"].ToString();
            lblResAppBoundary.Text = mc.StringTable["restrictedapproachboundary"].ToString();
            lblShockProtection.Text = mc.StringTable["shockprotection"].ToString();
            // Clearing the combo resets its selection, so the index is saved first and put back
            // after the DC and AC entries are re-added in that order. Index 0 is DC and index 1 is
            // AC.
            int index = cmbVacShock.SelectedIndex;
            cmbVacShock.Items.Clear();
            cmbVacShock.Items.Add(mc.StringTable["vdcshockhazardwhen"].ToString());
            cmbVacShock.Items.Add(mc.StringTable["vacshockhazardwhen"].ToString());
            cmbVacShock.SelectedIndex = index;

            string shockProt = string.Empty;

            // With no record yet, the AC text is used. Otherwise the voltage line is rebuilt as in
            // setLabelData, with "[value]" replaced by the voltage or the voltage put in front,
            // and the condition added after.
            if (currentLabel == null || Convert.ToBoolean(currentLabel.IsAC))
            {
                shockProt = mc.StringTable["vacshockhazardwhen"].ToString();
                if (shockProt.Contains("[value]"))
                {
                    shockProt = shockProt.Replace("[value]", txtVac.Text);
                    lblVacShock.Text = shockProt;
                }
                else
                    lblVacShock.Text = txtVac.Text + " " + shockProt;
                lblVacShock.Text += " " + txtCondition.Text;
            }
            else
            {
                shockProt = mc.StringTable["vdcshockhazardwhen"].ToString();
                if (shockProt.Contains("[value]"))
                {
                    shockProt = shockProt.Replace("[value]", txtVac.Text);
                    lblVacShock.Text = shockProt;
                }
                else
                    lblVacShock.Text = txtVac.Text + " " + shockProt;
                lblVacShock.Text += " " + txtCondition.Text;
            }

            // Captions change the measured text widths, so the list's overflow colour is checked
            // again after relabelling.
            CheckPPEItemsPrintLength();
        }
        #endregion
        
        #region helper
        /// <summary>
        /// Adds an entry for each PPE item not already in the table, with a fresh ppe copied from
        /// the name, flag and text. Entries already present are left untouched, so their Required
        /// value is kept.
        /// </summary>
        protected void getPPEItems(Hashtable ht)
        {
            foreach (ppe p in ppeItemList)
            {
                if (!ht.Contains(p.Name))
                {
                    ht.Add(p.Name, new ppe(p.Name, p.Required, p.Text));
                }
            }
        }
        #endregion

        #region Properties
        public lanlador CurrentLabel
        {
            get
            {
                return currentLabel;
            }
        }
        public DisplayMode CurrentMode
        {
            get
            {
                return currentMode;
            }
        }
        public string EquipmentID
        {
            get
            {
                return currentLabel.EquipmentID;
            }
        }
        #endregion

        #region Control Events
        protected void cboProjects_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Clearing the list in setProjectNames leaves no selection; its rebuild selects again.
            if (cboProjects.SelectedItem == null)
                return;
            // Choosing the all-projects entry clears the project search. Any other choice searches
            // by that project's name.
            if (cboProjects.SelectedItem.ToString() == Localizable.AllProjectsFilter)
            {
                mc.ClearProjectSearchResults();
            }
            else
            {
                mc.SearchProject(cboProjects.SelectedItem.ToString());
            }
        }

        /// <summary>
        /// The guard skips the event raised when the list is cleared and nothing is selected yet.
        /// </summary>
        protected void cbLanguage_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (cbLanguage.SelectedIndex != -1)
            {
                mc.LoadLanguage(cbLanguage.SelectedItem.ToString());
                setLanguageText();
            }
        }

        /// <summary>
        /// Fits the signal word to the header: the width is the panel less the symbol and 80, and
        /// the height is the symbol's height. The word and symbol are then centred together. The
        /// text's Top is set from the tallest ink height of its visible characters, so the letters
        /// sit level with the symbol rather than centred on their line box.
        /// </summary>
        protected virtual void scaleDanger()
        {
            SizeF textMax = new SizeF((pLanlador.Width - pbSymbol.Width - 80), pbSymbol.Height);

            // Get the right font.
            int FontHeight = FitTextToSize(lblDanger.Text, lblDanger.Font, textMax, null);

            // The fitted size is a pixel height, so the font is created in pixels rather than
            // points.
            lblDanger.Font = new Font(lblDanger.Font.FontFamily, FontHeight, lblDanger.Font.Style, GraphicsUnit.Pixel);

            // The symbol and word are centred as a pair across the panel, offset by the left
            // border's right edge. The word then starts exactly where the symbol ends.
            pbSymbol.Left = (pLanlador.Width - (lblDanger.Width + pbSymbol.Width)) / 2 + lblLeft.Right;
            lblDanger.Left = pbSymbol.Right;
            int symbolHeight = 0;
            using (Graphics g = pbSymbol.CreateGraphics())
            {
                // Whitespace is skipped so spaces in the word do not affect the measured height.
                for (int i = 0; i < lblDanger.Text.Length; i++)
                {
                    if (!Char.IsWhiteSpace(lblDanger.Text[i]))
                    {
                        GlyphMetrics metricsblob = MeasureText.MeasureCharacter(g, lblDanger.Text[i], lblDanger.Font, FontSupport.MeasureMethod);
                        // For each glyph, the smaller of its ascent and its height plus the part
                        // below its bearing is taken. The largest result over all glyphs becomes
                        // the text height used to centre it.
                        symbolHeight = Math.Max(symbolHeight, Math.Min(metricsblob.Ascent, (metricsblob.Height + (metricsblob.Height - metricsblob.HorizontalBearingY))));
                    }
                }
            }

            // Set the position of the text label and the symbol
            lblDanger.Top = (pHeader.Height - lblDanger.Height) / 2 + (pbSymbol.Height - symbolHeight) / 2;
        }
        #endregion

        #region Tool Strip Language Methods
        /// <summary>
        /// The language is switched to English before NewLanguage runs, so a new language starts
        /// from the English strings.
        /// </summary>
        protected void newToolStripMenuItem_Click(object sender, EventArgs e)
        {
            mc.LoadLanguage("English");        //New templates are copies of English.
            string lang = mc.NewLanguage();
            // A non-empty name is added if new and selected. Selecting it raises the selection
            // handler, which loads and relabels. When it is already selected, no event fires, so
            // relabelling is called directly. An empty name means nothing was created, and the
            // previously selected language is loaded again.
            if (lang != string.Empty)
            {
                if (cbLanguage.Items.IndexOf(lang) < 0)
                {
                    cbLanguage.Items.Add(lang);
                }
                if (cbLanguage.Items.IndexOf(lang) != cbLanguage.SelectedIndex)
                {
                    cbLanguage.SelectedIndex = cbLanguage.Items.IndexOf(lang);
                }
                else
                {
                    setLanguageText();
                }
            }
            else //return to current hopeful.
            {
                mc.LoadLanguage(cbLanguage.SelectedItem.ToString());
            }
        }

        /// <summary>
        /// Edits the selected language through ChangeLanguage with the current strings. A returned
        /// name is added and selected as in the New handler. The selected language is then loaded
        /// and relabelled once more, whatever was returned.
        /// </summary>
        protected void editToolStripMenuItem_Click(object sender, EventArgs e)
        {
            string lang = mc.ChangeLanguage(cbLanguage.SelectedItem.ToString(), mc.StringTable);
            if (lang != string.Empty)
            {
                if (cbLanguage.Items.IndexOf(lang) < 0)
                {
                    cbLanguage.Items.Add(lang);
                }
                if (cbLanguage.Items.IndexOf(lang) != cbLanguage.SelectedIndex)
                {
                    cbLanguage.SelectedIndex = cbLanguage.Items.IndexOf(lang);
                }
                else
                {
                    setLanguageText();
                }
            }
            if (cbLanguage.SelectedIndex != -1) //bah - needs to be done last or it breaks other stuff given other language choices
            {
                mc.LoadLanguage(cbLanguage.SelectedItem.ToString());
                setLanguageText();
            }
        }

        /// <summary>
        /// Only a successful delete removes the entry. Selecting index 0 afterwards raises the
        /// selection handler, which loads that language and relabels.
        /// </summary>
        protected void deleteToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (mc.DeleteLanguage(cbLanguage.SelectedItem.ToString()))
            {
                cbLanguage.Items.Remove(cbLanguage.SelectedItem);
                cbLanguage.SelectedIndex = 0;
            }
        }
        #endregion

        #region Import Data
        /// <summary>
        /// Runs the data source picker modally with mc and the current language. The committed
        /// record count is read before the dialog is disposed.
        /// </summary>
        protected void btnImportData_Click(object sender, EventArgs e)
        {
            frmPickDataSource dlgPickDataSource = new frmPickDataSource();

            dlgPickDataSource.MainControl = mc;
            dlgPickDataSource.CurrentLanguage = cbLanguage.SelectedItem.ToString();

            // Execute dialog.
            dlgPickDataSource.ShowDialog();

            int iRecordCount = dlgPickDataSource.CommitRecordCount;

            // Cleanup
            dlgPickDataSource.Dispose();

            // After importing, the store is reindexed and both searches cleared. The project lists
            // are then rebuilt so any projects that arrived with the import can be chosen.
            mc.ReIndexDB();
            mc.ClearProjectSearchResults();
            mc.ClearSearchResults();
            setProjectNames(mc.Projects);

            mc.SetStatus(string.Format(CultureInfo.CurrentUICulture, Localizable.ImportedRecordsFormatted, iRecordCount));
        }
        #endregion

        /// <summary>
        /// Closing is free in Display mode. Otherwise Yes saves only when testData passes and the
        /// save succeeds. A failure at either step keeps the form open. No closes without saving,
        /// and Cancel or dismissing the box keeps the form open.
        /// </summary>
        protected void frmLanlador_FormClosing(object sender, FormClosingEventArgs e)
        {
            if (CurrentMode == DisplayMode.Display)
            {
                return;
            }
            // MessageBox here is the form's proxy property, not the system class, so the prompt is
            // shown with this form as its owner.
            DialogResult dr = MessageBox.Show(Localizable.SaveChangesPrompt, mc.ModuleName, MessageBoxButtons.YesNoCancel);
            if (dr == DialogResult.Yes)
            {
                if (testData())
                {
                    if (!mc.SaveRecord())
                    {
                        e.Cancel = true;
                    }
                }
                else
                {
                    e.Cancel = true;
                }
            }
            else if (dr == DialogResult.No)
            {
                //just let it close, the user does not want changes saved.
            }
            else
            {
                e.Cancel = true; //cancel the close
            }
        }

        /// <summary>
        /// Does nothing until a record exists. It measures the printed PPE rows from a getLabel
        /// snapshot and marks the list red when they reach within 2 units of the bottom separator.
        /// Otherwise it restores the normal or Mono display colour, and clears the list tooltip
        /// either way.
        /// </summary>
        private void CheckPPEItemsPrintLength()
        {
            if (currentLabel != null)
            {
                Graphics g = this.CreateGraphics();
                Hashtable h = null;
                h = getLabel().PPEItems;

                if (MeasureCheckBoxes(g, h) + lblPPEChecks.Top >= lsBottom.Top - 2)
                {
                    listViewPPE.BackColor = Color.Red;
                }
                else
                {
                    // Display mode under Mono greys the list, as setPPEItems does.
                    listViewPPE.BackColor = MonoSupport.IsRunningOnMono && currentMode == DisplayMode.Display ? Color.DarkGray : SystemColors.Window;
                }
                toolTip1.SetToolTip(listViewPPE, string.Empty);
            }
        }

        /// <summary>
        /// Sets the list tooltip per hovered item. On a red list it shows the overflow message.
        /// Otherwise it shows the item's full text when that is wider than the client area less 16,
        /// and nothing when the text fits. The tooltip is only reset when its text would change.
        /// </summary>
        private void listViewPPE_MouseMove(object sender, MouseEventArgs e)
        {
            ListViewItem currItem = listViewPPE.GetItemAt(e.Location.X, e.Location.Y);
            if (currItem != null && listViewPPE.Items.Count > 0)
            {
                if (listViewPPE.BackColor != Color.Red)
                {
                    float textSize = listViewPPE.CreateGraphics().MeasureString(currItem.Text, listViewPPE.Font).Width;

                    if (textSize > (listViewPPE.ClientRectangle.Width - 0x10))
                    {
                        if (toolTip1.GetToolTip(listViewPPE) != currItem.Text)
                        {
                            toolTip1.SetToolTip(listViewPPE, currItem.Text);
                        }
                    }
                    else
                    {
                        toolTip1.SetToolTip(listViewPPE, string.Empty);
                    }
                }
                else if (toolTip1.GetToolTip(listViewPPE) != Localizable.PpeOverflowError)
                {
                    toolTip1.SetToolTip(listViewPPE, Localizable.PpeOverflowError);
                }
            }
        }

        /// <summary>
        /// After a new PPE item is added, the current checks are snapshotted first, because
        /// rebuilding the list clears them. The list is rebuilt, the snapshot's checks applied, and
        /// the snapshot becomes currentLabel. The language is then reloaded so the new item gets
        /// its text.
        /// </summary>
        private void tsbPPE_Click(object sender, EventArgs e)
        {
            if (mc.AddNewPPE())
            {
                lanlador a = getLabel();
                addPPECheckBoxes();
                setPPEItems(a.PPEItems);
                currentLabel = a;
                mc.LoadLanguage(cbLanguage.SelectedItem.ToString());
                setLanguageText();
            }
        }

        /// <summary>
        /// In New or Edit mode a check change is recorded in ppeItemList at the same index, and the
        /// overflow colour updated. In Display mode the new value is forced back to the stored
        /// Required flag, so clicks cannot change the list.
        /// </summary>
        private void listViewPPE_ItemCheck(object sender, ItemCheckEventArgs e)
        {
            if (currentMode != DisplayMode.Display)
            {
                ppeItemList[e.Index].Required = e.NewValue == CheckState.Checked;

                // Monoe GTK: Nasty workaround to make the display ignore user checking items
                if (MonoSupport.IsRunningOnMono)
                {
                    listViewPPE.PPERequired = ppeItemList[e.Index].Required;
                }
                CheckPPEItemsPrintLength();
            }
            else // DisplayMode Display
            {
                // Prevent changes to the list view in display mode !!!
                if (ppeItemList[e.Index].Required)
                    e.NewValue = CheckState.Checked;
                else
                    e.NewValue = CheckState.Unchecked;

                // Monoe GTK: Nasty workaround to make the display ignore user checking items
                if (MonoSupport.IsRunningOnMono)
                {
                    listViewPPE.PPERequired = ppeItemList[e.Index].Required;
                }
            }
        }

        /// <summary>
        /// Formats the date the same way the picker on screen shows it. The custom format is
        /// applied with the invariant culture; the other formats use the current culture's date or
        /// time patterns.
        /// </summary>
        protected string ConvertDateOfAssessmentToString(DateTime dateTime)
        {
            switch (dtpDate.Format)
            {
                case DateTimePickerFormat.Long:
                    return dateTime.ToLongDateString();
                case DateTimePickerFormat.Short:
                    return dateTime.ToShortDateString();
                case DateTimePickerFormat.Time:
                    return dateTime.ToLongTimeString();
                case DateTimePickerFormat.Custom:
                    return dateTime.ToString(dtpDate.CustomFormat, CultureInfo.InvariantCulture);
                default:
                    return dateTime.ToString();
            }
        }

        /// <summary>
        /// Draw most of the common parts of an Arc Flash Label
        /// </summary>
        /// <param name="label">Label</param>
        /// <param name="g">Graphics</param>
        public virtual void DrawCommonLabel(lanlador label, Graphics g)
        {
            // With full colour printing, the header is filled by level: 2 yellow, 1 orange, 0 red.
            // Level 3 leaves it unfilled.
            if (Properties.Settings.Default.PrintFullColor)
            {
                if (label.DangerLevel == 2) //caution
                    g.FillRectangle(new SolidBrush(Color.FromArgb(255, 237, 56)), pHeader.Bounds);
                else if (label.DangerLevel == 1) //warning
                    g.FillRectangle(new SolidBrush(Color.FromArgb(255, 153, 0)), pHeader.Bounds);
                else if (label.DangerLevel == 0) //danger
                    g.FillRectangle(new SolidBrush(Color.FromArgb(206, 17, 38)), pHeader.Bounds);
            }

            // Moves the controls to fit the printed label's layout, which may differ from the one
            // on screen. The matching call at the end puts them back for currentLabel.
            ShiftLabel(label);

            printControl(g, lblFlashProtection, lblFlashProtection.Text);
            PrintFlashProtectionGroup(label, g);

            // In category mode the PPE caption is printed right-aligned in its own measured box,
            // and the category value just after it. printCheckboxes then starts below this line.
            if (label.ShowCategory != 0)
            {
                SizeF ppeSize = g.MeasureString(lblPPEChecks.Text, lblPPEChecks.Font);
                SizeF catSize = g.MeasureString(label.MinArcRatingPPE, lblPPECategory.Font);
                StringFormat sfPPE = new StringFormat();
                sfPPE.Alignment = StringAlignment.Far;
                sfPPE.LineAlignment = StringAlignment.Center;
                StringFormat sfCAT = new StringFormat();
                sfCAT.Alignment = StringAlignment.Near;
                sfCAT.LineAlignment = StringAlignment.Center;
                g.DrawText(lblPPEChecks.Text, lblPPEChecks.Font, Brushes.Black, new RectangleF(lblPPEChecks.Left, lblPPEChecks.Top, ppeSize.Width, ppeSize.Height), sfPPE);
                g.DrawText(label.MinArcRatingPPE, lblPPECategory.Font, Brushes.Black, new RectangleF(lblPPECategory.Left, lblPPECategory.Top - 1, lblPPECategory.Width + 4, lblPPECategory.Height), sfCAT);
            }
            printCheckboxes(g, label);

            printControl(g, lblShockProtection, lblShockProtection.Text);
            string strLabel = string.Empty;
            // The voltage line is built from the printed record's own values, not from the screen
            // label. It uses the same "[value]" rule as setLabelData.
            if (Convert.ToBoolean(label.IsAC))
            {
                strLabel = mc.StringTable["vacshockhazardwhen"].ToString();
                if (strLabel.Contains("[value]"))
                {
                    strLabel = strLabel.Replace("[value]", label.VAC);
                }
                else
                    strLabel = label.VAC + " " + strLabel;
                strLabel += " " + label.Condition;
            }
            else
            {
                strLabel = mc.StringTable["vdcshockhazardwhen"].ToString();
                if (strLabel.Contains("[value]"))
                {
                    strLabel = strLabel.Replace("[value]", label.VAC);
                }
                else
                    strLabel = label.VAC + " " + strLabel;
                strLabel += " " + label.Condition;
            }
            printControl(g, lblVacShock, strLabel);

            PrintLRPGroup(label, g);

            PrintStringsSameRow(g, lblEquipmentID, txtEquipmentid, lblEquipmentID.Text, label.EquipmentID);
            if (dtpDate.Visible)
            {
                // The date is drawn right to left from 10 units inside the picker's right edge, on
                // the baseline row of the equipment id caption. The value is passed first so it
                // ends up on the right, with the caption 10 units to its left.
                PointF startLocation = new PointF(dtpDate.Right - 10, lblEquipmentID.Bottom - lblDateOfAssessment.Height);
                TextPart title = new TextPart { String = lblDateOfAssessment.Text, Font = lblDateOfAssessment.Font };
                TextPart value = new TextPart { String = ConvertDateOfAssessmentToString(label.DateOfAssessment), Font = dtpDate.Font };
                PrintTextPartsSameRowGrowRtl(g, startLocation, 10f, value, title);
            }

            // A 4 unit pen draws the separators and border through the centres of the thin black
            // labels used as guides, but only for the options checked in the menu.
            Pen pen = new Pen(Brushes.Black, 4);
            if (gridToolStripMenuItem.Checked == true)
            {
                g.DrawLine(pen, lsTop.Left, lsTop.Top, lsTop.Width, lsTop.Top);
                g.DrawLine(pen, lsBottom.Left, lsBottom.Top, lsBottom.Width, lsBottom.Top);
                g.DrawLine(pen, lsMiddle.Left + (lsMiddle.Width / 2), lsMiddle.Top, lsMiddle.Left + (lsMiddle.Width / 2), lsMiddle.Height + lsMiddle.Top);
            }
            if (borderToolStripMenuItem.Checked == true)
            {
                g.DrawLine(pen, lblTop.Left, lblTop.Top + (lblTop.Height / 2), lblTop.Right, lblTop.Top + (lblTop.Height / 2));
                g.DrawLine(pen, lblRight.Right - (lblRight.Width / 2), lblRight.Top, lblRight.Right - (lblRight.Width / 2), lblRight.Bottom);
                g.DrawLine(pen, lblBottom.Left, lblBottom.Bottom - (lblBottom.Height / 2), lblBottom.Right, lblBottom.Bottom - (lblBottom.Height / 2));
                g.DrawLine(pen, lblLeft.Left + (lblLeft.Width / 2), lblLeft.Top, lblLeft.Left + (lblLeft.Width / 2), lblLeft.Bottom);
            }
            
            ShiftLabel(currentLabel);
            // The DrawLabel method is overriden by the child classes.
        }

        public virtual void DrawLabel(lanlador label, Graphics g)
        {
        }

        /// <summary>
        /// Checking danger clears the other two levels and styles the header red with white text
        /// and the white symbol. It then stores level 0 in currentLabel and refits the word.
        /// Unchecking it with nothing else checked hides the header contents, whitens the header,
        /// and stores 3. Because the designer checks this item before attaching the handler, it
        /// does not run during InitializeComponent.
        /// </summary>
        protected virtual void dangerToolStripMenuItem_CheckStateChanged(object sender, EventArgs e)
        {
            // Unchecking the other items runs their handlers. Those see this item still checked
            // and so do nothing, which keeps the header styled here.
            if (dangerToolStripMenuItem.Checked)
            {
                if (warningToolStripMenuItem.Checked)
                    warningToolStripMenuItem.Checked = false;
                if (cautionToolStripMenuItem.Checked)
                    cautionToolStripMenuItem.Checked = false;

                lblDanger.Visible = true;
                pbSymbol.Visible = true;

                lblDanger.Text = mc.StringTable["danger"].ToString();
                lblDanger.ForeColor = Color.White;
                pHeader.BackColor = lblDanger.BackColor = pbSymbol.BackColor = Color.FromArgb(206, 17, 38);
                pbSymbol.Image = new SvgImage(global::oblavia.Properties.Resources.Danger_white_svg);
                currentLabel.DangerLevel = 0;
                scaleDanger();
            }
            else
                if (warningToolStripMenuItem.Checked == false && cautionToolStripMenuItem.Checked == false)
                {
                    lblDanger.Visible = false;
                    pHeader.BackColor = lblDanger.BackColor = pbSymbol.BackColor = Color.White;
                    pbSymbol.Visible = false;
                    currentLabel.DangerLevel = 3;
                }
        }

        /// <summary>
        /// Same exclusive pattern as the danger handler: an orange header, black text and the black
        /// symbol, storing level 1. Unchecking with nothing else checked stores 3.
        /// </summary>
        protected virtual void warningToolStripMenuItem_CheckStateChanged(object sender, EventArgs e)
        {
            if (warningToolStripMenuItem.Checked)
            {
                if (dangerToolStripMenuItem.Checked)
                    dangerToolStripMenuItem.Checked = false;
                if (cautionToolStripMenuItem.Checked)
                    cautionToolStripMenuItem.Checked = false;

                lblDanger.Visible = true;
                pbSymbol.Visible = true;

                lblDanger.Text = mc.StringTable["warning"].ToString();
                lblDanger.ForeColor = Color.Black;
                pHeader.BackColor = lblDanger.BackColor = pbSymbol.BackColor = Color.FromArgb(255, 153, 0);
                pbSymbol.Image = new SvgImage(global::oblavia.Properties.Resources.Warning_black_svg);
                currentLabel.DangerLevel = 1;
                scaleDanger();
            }
            else
                if (dangerToolStripMenuItem.Checked == false && cautionToolStripMenuItem.Checked == false)
                {
                    lblDanger.Visible = false;
                    pHeader.BackColor = lblDanger.BackColor = pbSymbol.BackColor = Color.White;
                    pbSymbol.Visible = false;
                    currentLabel.DangerLevel = 3;
                }
        }

        /// <summary>
        /// Same exclusive pattern: a yellow header with black text and the black symbol, storing
        /// level 2. Unchecking with nothing else checked stores 3.
        /// </summary>
        protected virtual void cautionToolStripMenuItem_CheckStateChanged(object sender, EventArgs e)
        {
            if (cautionToolStripMenuItem.Checked)
            {
                if (warningToolStripMenuItem.Checked)
                    warningToolStripMenuItem.Checked = false;
                if (dangerToolStripMenuItem.Checked)
                    dangerToolStripMenuItem.Checked = false;

                lblDanger.Visible = true;
                pbSymbol.Visible = true;

                lblDanger.Text = mc.StringTable["caution"].ToString();
                lblDanger.ForeColor = Color.Black;
                pHeader.BackColor = lblDanger.BackColor = pbSymbol.BackColor = Color.FromArgb(255, 237, 56);
                pbSymbol.Image = new SvgImage(global::oblavia.Properties.Resources.Warning_black_svg); // This is no typo, caution and warning share the same image
                currentLabel.DangerLevel = 2;
                scaleDanger();
            }
            else
                if (warningToolStripMenuItem.Checked == false && dangerToolStripMenuItem.Checked == false)
                {
                    lblDanger.Visible = false;
                    pHeader.BackColor = lblDanger.BackColor = pbSymbol.BackColor = Color.White;
                    pbSymbol.Visible = false;
                    currentLabel.DangerLevel = 3;
                }
        }

        /// <summary>
        /// Copies the chosen category to the label text, rebuilds the PPE list for it, then
        /// relabels so the new items get translated text.
        /// </summary>
        private void cbPPECategory_SelectedIndexChanged(object sender, EventArgs e)
        {
            lblPPECategory.Text = cmbPPECategory.SelectedItem.ToString();
            addPPECheckBoxes();
            setLanguageText();
        }

        /// <summary>
        /// The item has no check-on-click. Clicking it only ever checks it, so the two layout items
        /// behave as a pair where one stays chosen.
        /// </summary>
        private void toolStripButtonIncidentEnergy_Click(object sender, System.EventArgs e)
        {
            if (toolStripButtonIncidentEnergy.Checked == false)
            {
                toolStripButtonIncidentEnergy.Checked = true;
            }
        }

        /// <summary>
        /// Switching to incident energy unchecks category mode. That runs its handler, which stores
        /// ShowCategory 0 and redoes the layout. The incident energy rows are shown and the
        /// category controls hidden; whichever of the category label or drop-down is visible is the
        /// one hidden.
        /// </summary>
        private void toolStripButtonIncidentEnergy_CheckStateChanged(object sender, System.EventArgs e)
        {
            if (toolStripButtonIncidentEnergy.Checked == true)
            {
                if (toolStripButtonShowCategory.Checked == true)
                {
                    toolStripButtonShowCategory.Checked = false;
                }
                lblIncidentEnergy.Visible = true;
                lblWorkingDistance.Visible = true;
                lblIncidentEnergyUnit.Visible = true;
                txtRating.Visible = true;
                txtWorkingDistance.Visible = true;

                lblPPEChecks.Visible = false;
                if (lblPPECategory.Visible == true)
                    lblPPECategory.Visible = false;
                else
                    cmbPPECategory.Visible = false;
            }
        }

        /// <summary>
        /// Same rule as the incident energy item: a click can turn category mode on but never off.
        /// </summary>
        private void toolStripButtonShowCategory_Click(object sender, System.EventArgs e)
        {
            if (toolStripButtonShowCategory.Checked == false)
            {
                toolStripButtonShowCategory.Checked = true;
            }
        }

        /// <summary>
        /// Turning category mode on hides the incident energy rows. It shows the fixed category
        /// label in Display mode and the drop-down otherwise, and stores 1. Turning it off stores
        /// 0. Either way the layout is rebuilt for the new value.
        /// </summary>
        private void toolStripButtonShowCategory_CheckedChanged(object sender, System.EventArgs e)
        {
            if (toolStripButtonShowCategory.Checked == true)
            {
                if (toolStripButtonIncidentEnergy.Checked == true)
                {
                    toolStripButtonIncidentEnergy.Checked = false;
                }
                lblPPEChecks.Visible = true;
                if (currentMode == DisplayMode.Display)
                    lblPPECategory.Visible = true;
                else
                    cmbPPECategory.Visible = true;
                lblIncidentEnergy.Visible = false;
                lblWorkingDistance.Visible = false;
                lblIncidentEnergyUnit.Visible = false;
                txtRating.Visible = false;
                txtWorkingDistance.Visible = false;

                currentLabel.ShowCategory = 1;
            }
            else 
            { 
                currentLabel.ShowCategory = 0;
            }
            ShiftLabel(currentLabel);
        }

        /// <summary>
        /// Typing a rating keeps the category drop-down in step, using the same bands as
        /// GetCategory: below 8 selects 1, below 25 selects 2, below 40 selects 3, otherwise 4. For
        /// example, 30 selects index 3. A changed index rebuilds the PPE list through
        /// cbPPECategory_SelectedIndexChanged. Empty or unparsable text leaves the drop-down as it
        /// is.
        /// </summary>
        private void txtRating_TextChanged(object sender, EventArgs e)
        {
            if (!string.IsNullOrEmpty(txtRating.Text))
            {
                double dRating;
                if (double.TryParse(txtRating.Text, out dRating))
                {
                    if (dRating < 8)
                    {
                        cmbPPECategory.SelectedIndex = 1;
                    }
                    else if (dRating < 25)
                    {
                        cmbPPECategory.SelectedIndex = 2;
                    }
                    else if (dRating < 40)
                    {
                        cmbPPECategory.SelectedIndex = 3;
                    }
                    else
                    {
                        cmbPPECategory.SelectedIndex = 4;
                    }
                }
            }
        }

        /// <summary>
        /// In Display mode a selected item is deselected at once, so nothing in the list stays
        /// highlighted.
        /// </summary>
        private void listViewPPE_ItemSelectionChanged(object sender, ListViewItemSelectionChangedEventArgs e)
        {
            if (e.IsSelected && currentMode == DisplayMode.Display)
            {
                e.Item.Selected = false;
            }
        }

        private void listViewPPE_ItemChecked(object sender, ItemCheckedEventArgs e)
        {
        }

        #region MessageBoxProxy Implementation
        /// <summary>
        /// Created on first use by the MessageBox property and kept for the form's lifetime.
        /// </summary>
        private MessageBoxProxy m_MessageBoxProxy;

        /// <summary>
        /// Fetches the MessageBoxProxy for this form instance. The MessageBoxProxy is a
        /// wrapper for the MessageBox that uses the handle of the form as the parent.
        /// This prevents the MessageBox being ignored on top level, while the form is the
        /// active form. The method is obscured to be able to switch to VCL easily with
        /// the least amount of changes, if we ever want to.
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
        #endregion
    }
}
