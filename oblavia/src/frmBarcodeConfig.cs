/*
 * Edits one barcode's settings and a list of data strings in a dialog with a live preview.
 * Selecting or editing a grid cell copies its value into m_Barcode.Data, HumanReadable rebuilds
 * the printed text around it, and the picture box is invalidated so its Paint handler calls
 * DrawBarcode. The option controls write straight into the shared m_Barcode through their change
 * handlers. Choosing a type shows the controls that type uses, and ControlHandler hides the rest.
 * Callers set DataAtEnd and then Barcode, whose setter selects the type and uses FindData to split
 * the stored text back into the text box and check boxes; key overrides give the grid delete,
 * paste and cut.
 */
using System;
using System.Globalization;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using TECIT.TBarCode;
using System.Resources;
using System.Diagnostics.CodeAnalysis;

namespace oblavia
{
    /// <summary>
    /// Holds a single Barcode for the whole dialog. Every handler changes the object in m_Barcode
    /// in place rather than building a new one.
    /// </summary>
    public class frmBarcodeConfig : Form
    {
        /// <summary>
        /// Created in the constructor and replaced by the Barcode setter. DrawBarcode changes its
        /// BoundingRectangle only for the length of one draw and then puts it back.
        /// </summary>
        Barcode m_Barcode;
        /// <summary>
        /// Acts as a filter for the type list: a name appears in cbBarcodes only if it is also a
        /// BarcodeType enum name. The string checks for QRCode, DataMatrix, Pdf417 and Code39
        /// elsewhere rely on these exact spellings.
        /// </summary>
        private string[] BarcodeTypes = { "Code39", "Code128", "Code128SubsetA",
                                          "Code128SubsetB", "Code128SubsetC",
                                          "Pdf417", "QRCode", "DataMatrix" };
        /// <summary>
        /// Display names, in the order the control-character combo lists them.
        /// </summary>
        private string[] ControlCharacters = {"Bell", "Backspace", "Formfeed", "Linefeed",
                                              "CarriageReturn", "HorizontalTab", "VerticalTab",
                                              "RecordSeparator", "GroupSeparator", "EndofTrans"};

        /// <summary>
        /// Caret offset saved by dgvBarcodeData_CellLeave. It starts at 0, and btnControlAdd_Click
        /// clamps it to the cell's length before inserting.
        /// </summary>
        int m_CursorPosition;
        #region Properties
        /// <summary>
        /// Kept in step with chkbAfterData: checking that box sets this to false, and unchecking it
        /// sets it back to true.
        /// </summary>
        private bool m_DataAtEnd = true;

        [SuppressMessage("Microsoft.Design", "CA1063:ImplementIDisposableCorrectly", Justification = "Usage of TECIT.Barcode.")]
        public Barcode Barcode
        {
            get
            {
                return m_Barcode;
            }
            // Order matters here. Selecting the combo entry fires cbBarcodes_SelectedIndexChanged,
            // which resets display text, ratio, check digit and start/stop. The steps after it
            // then reapply what the incoming barcode holds. If the type is already the selected
            // entry, or is not in the list, no change handler runs.
            set
            {
                // Stored before the combo is touched, because the type change handler that the
                // selection fires writes into m_Barcode.
                m_Barcode = value;
                // The items are the cBarcodeListItem objects built in ReadBarcodeTypes, and the
                // first one with a matching type wins.
                foreach (cBarcodeListItem item in cbBarcodes.Items)
                {
                    if (item.BarcodeType == m_Barcode.BarcodeType)
                    {
                        cbBarcodes.SelectedIndex = cbBarcodes.Items.IndexOf(item);
                        break;
                    }
                }
                // A true result means the text held both the user's text and the data.
                if (FindData())
                    chkbDisplayBoth.Checked = true;
                // Matches by the enum's name. Selecting a different entry fires
                // cbAlignment_SelectedIndexChanged, which writes the same alignment back into the
                // barcode.
                cbAlignment.SelectedItem = m_Barcode.TextAlignment.ToString();
                // A true value checks the box, and its handler writes the same value back. A false
                // value leaves the box as it was.
                if (m_Barcode.IsTextAbove)
                    chkbTextPosition.Checked = true;
                if (m_Barcode.BarcodeType == BarcodeType.Code39)
                {
                    // Repeated here because the type change handler does not run when Code39 was
                    // already selected.
                    Code39Init();
                    cbControlCharacters.Visible = false;
                    btnControlAdd.Visible = false;
                }
                // Only clears the box. A visible text keeps the checked state that the type change
                // handler gave linear types.
                if (!m_Barcode.IsTextVisible)
                    chkbDisplayText.Checked = false;
            }
        }
        /// <summary>
        /// Cells with a null value are skipped, which includes the grid's empty new row.
        /// </summary>
        public string[] BarcodeData
        {
            get
            {
                List<string> output = new List<string>();
                // Walks the rows in grid order, so the result follows any reordering made with the
                // up and down buttons.
                for (int i = 0; i < this.dgvBarcodeData.Rows.Count; i++)
                    if (this.dgvBarcodeData.Rows[i].Cells[0].Value != null)
                        output.Add((string)dgvBarcodeData.Rows[i].Cells[0].Value);
                return output.ToArray();
            }
            // Appends to the rows already present. A null array throws in the foreach.
            set
            {
                foreach (string s in value)
                    this.dgvBarcodeData.Rows.Add(s);
            }
        }

        /// <summary>
        /// Set this before Barcode. FindData reads it to decide whether to look for the data as the
        /// leading word. The default true only looks for the data as the trailing word.
        /// </summary>
        public bool DataAtEnd
        {
            get { return m_DataAtEnd; }
            set { m_DataAtEnd = value; }
        }
        #endregion
        /// <summary>
        /// Order matters: the barcode first, then the controls and their handlers, then the list
        /// contents, and the first selections last, since each selection runs a handler at once.
        /// </summary>
        public frmBarcodeConfig()
        {
            // m_Barcode must exist before the combo boxes get a selection. Setting SelectedIndex
            // on cbAlignment and cbBarcodes fires handlers that write into it.
            m_Barcode = new Barcode();
            // Creates the controls and wires their handlers, so every selection set below already
            // runs code.
            InitializeComponent();
            // The order must match the indices in cbAlignment_SelectedIndexChanged: 0 Center, 1
            // Left, 2 Right.
            this.cbAlignment.Items.Add("Center");
            this.cbAlignment.Items.Add("Left");
            this.cbAlignment.Items.Add("Right");
            // Fires cbAlignment_SelectedIndexChanged, which writes Center into the new barcode.
            this.cbAlignment.SelectedIndex = 0;
            // These strings must match the cases in cbRatio_SelectedIndexChanged and the indices
            // in Code39Init.
            this.cbRatio.Items.Add("Default");
            this.cbRatio.Items.Add("2:1");
            this.cbRatio.Items.Add("2.5:1");
            this.cbRatio.Items.Add("3:1");
            // The names must match the cases in btnControlAdd_Click. An unmatched name would
            // insert a space.
            foreach (string s in ControlCharacters)
            {
                this.cbControlCharacters.Items.Add(s);
            }
            // Must come after cbRatio is filled. Selecting the first type runs either Code39Init
            // or ControlHandler, and both set cbRatio.SelectedIndex, whose handler reads
            // SelectedItem.
            ReadBarcodeTypes();
            // The preview bitmap is sized once from the picture box here and drawn into by
            // DrawBarcode. A zero width or height makes the Bitmap constructor throw.
            this.pbBarcode.Image = new Bitmap(this.pbBarcode.ClientRectangle.Size.Width, this.pbBarcode.ClientRectangle.Size.Height);
        }
        #region Methods
        /// <summary>
        /// The list follows the enum's order, not the order of BarcodeTypes. Names in BarcodeTypes
        /// that the enum lacks are skipped. Each entry uses the enum name as both text and value.
        /// </summary>
        private void ReadBarcodeTypes()
        {
            // The outer loop runs over the enum names, which fixes the order of the list.
            foreach (string type in Enum.GetNames(typeof(BarcodeType)))
            {
                for (int i = 0; i < BarcodeTypes.Length; i++)
                {
                    // Case-sensitive ordinal comparison of the enum name with each allowed name.
                    if (string.Equals(type, BarcodeTypes[i]))
                    {
                        this.cbBarcodes.Items.Add(new cBarcodeListItem(type, type));
                    }
                }
            }
            // Fires cbBarcodes_SelectedIndexChanged, which configures all type-specific controls
            // for the first entry.
            this.cbBarcodes.SelectedIndex = 0;
        }

        /// <summary>
        /// Splits the existing HumanReadableText on spaces and looks for the data as a trailing run
        /// of words, or also as a leading run when DataAtEnd is false, plain or wrapped in
        /// asterisks. It rebuilds HumanReadableText from the words that are not the data, puts the
        /// result in tbHumanRead, and checks chkbAfterData or chkbCode39StartStop to match. It
        /// returns true when the data was found. Text that is empty or equal to the data skips the
        /// search and returns false. Example: text "Lot 123" with data "123" leaves "Lot" in the
        /// text box and returns true.
        /// </summary>
        [SuppressMessage("Microsoft.Design", "CA1031:DoNotCatchGeneralExceptionTypes", Justification = "Weird implementation.")]
        private bool FindData()
        {
            // Set once the data has matched as the leading run. It blocks the trailing checks and
            // becomes the return value.
            bool special = false;
            // Remembers that the leading match had asterisks, so start/stop is checked only after
            // the text box has been filled.
            bool star = false;
            if (!string.IsNullOrEmpty(m_Barcode.HumanReadableText) 
                && !string.Equals(m_Barcode.HumanReadableText, m_Barcode.Data))
            {
                string firstPart = string.Empty;
                string temp = string.Empty;
                // Splits on single spaces only. Double spaces give empty words, which are kept and
                // joined back with one space.
                string[] parts = m_Barcode.HumanReadableText.Split(' ');
                // Cleared so only words that are not the data are added back below.
                m_Barcode.HumanReadableText = string.Empty;
                // For each start word x, the inner loop joins words x through the end. After the
                // inner loop that tail is compared with the data, so the data is found whenever it
                // equals some trailing run, even data that contains spaces. Trace for "Lot 123":
                // x=0 gives "Lot 123", which does not match, so "Lot" is kept; x=1 gives "123",
                // which matches.
                for (int x = 0; x < parts.Length; x++)
                {
                    for (int i = x; i < parts.Length; i++)
                    {
                        // No space follows the last word, so the tail can equal the data exactly.
                        if ((i + 1) >= parts.Length)
                            firstPart += parts[i];
                        else
                            firstPart += parts[i] + " ";

                        #region Data at the End
                        // The leading-word match is only tried from the first word and only when
                        // the data is not expected at the end.
                        if (!m_DataAtEnd && x == 0)
                        {
                            // The trailing space is part of the match because a leading run of
                            // data is followed by the user's words.
                            if (string.Equals(firstPart, m_Barcode.Data + " "))
                            {
                                this.chkbAfterData.Checked = true;
                                firstPart = string.Empty;
                                // Skips the words matched as data. The next word is the first of
                                // the user's text.
                                x = i + 1;
                                special = true;
                                break;
                            }
                            if (string.Equals(firstPart, "*" + m_Barcode.Data + "* "))
                            {
                                this.chkbAfterData.Checked = true;
                                star = true;
                                firstPart = string.Empty;
                                x = i + 1;
                                special = true;
                                break;
                            }
                        }
                        #endregion
                    }
                    #region Last string found
                    // At this point firstPart holds words x through the end. The !special guard
                    // keeps a leading match from also counting as a trailing one.
                    if (string.Equals(firstPart, m_Barcode.Data) && !special)
                    {
                        this.tbHumanRead.Text = m_Barcode.HumanReadableText;
                        return true;
                    }
                    if (string.Equals(firstPart, "*" + m_Barcode.Data + "*") && !special)
                    {
                        this.tbHumanRead.Text = m_Barcode.HumanReadableText;
                        this.chkbCode39StartStop.Checked = true;
                        return true;
                    }
                    #endregion

                    // Adds word x back, with single-space separators between the words that were
                    // not matched.
                    if (!string.IsNullOrEmpty(m_Barcode.HumanReadableText))
                        m_Barcode.HumanReadableText += " ";
                    temp = parts[x];
                    m_Barcode.HumanReadableText += temp;
                    firstPart = string.Empty;
                }
            }
            // Also reached after a leading match, so the text box gets only the user's words.
            this.tbHumanRead.Text = m_Barcode.HumanReadableText;
            if (star)
                this.chkbCode39StartStop.Checked = true;
            return special;
        }

        /// <summary>
        /// Gives the type combo the initial focus when the dialog opens.
        /// </summary>
        private void frmBarcodeConfig_Load(object sender, EventArgs e)
        {
            cbBarcodes.Select();
        }

        /// <summary>
        /// The ratio strings and indices must match cbRatio_SelectedIndexChanged. A ratio not
        /// listed shows as Default, and a selection change to Default writes an empty Ratio back.
        /// </summary>
        private void Code39Init()
        {
            if (string.Equals(m_Barcode.Ratio, "1:2:1:2"))
                this.cbRatio.SelectedIndex = 1;
            else if (string.Equals(m_Barcode.Ratio, "1:2.5:1:2.5"))
                this.cbRatio.SelectedIndex = 2;
            else if (string.Equals(m_Barcode.Ratio, "1:3:1:3"))
                this.cbRatio.SelectedIndex = 3;
            else
                this.cbRatio.SelectedIndex = 0;
            // Any method other than Mod43 unchecks the box. If the box was checked, its handler
            // then writes Standard into the barcode.
            if (m_Barcode.CheckdigitMethod == CheckdigitMethod.Mod43)
            {
                this.chkbCheckDigit.Checked = true;
            }
            else
            {
                this.chkbCheckDigit.Checked = false;
            }
        }

        /// <summary>
        /// Renders the current barcode into the picture box's bitmap, or, when the data is invalid,
        /// renders the error message instead. The bounding rectangle becomes a 125-pixel band along
        /// the picture box: wide for unrotated or 180-degree barcodes, tall for the others. The
        /// finally block restores the barcode's own rectangle afterwards.
        /// </summary>
        [SuppressMessage("Microsoft.Design", "CA1031:DoNotCatchGeneralExceptionTypes", Justification = "Weird implementation.")]
        private void DrawBarcode()
        {
            Barcode originalBarcode = m_Barcode;
            Rectangle rectBounds = m_Barcode.BoundingRectangle;
            try
            {
                Exception ex = new Exception();
                // Clears the previous preview or error text before drawing.
                using (Graphics g = Graphics.FromImage(this.pbBarcode.Image))
                    g.Clear(Color.White);

                if (m_Barcode.Rotation == Rotation.None || m_Barcode.Rotation == Rotation.Rotate180)
                {
                    // Horizontal layout: the full width of the picture box and 125 pixels high.
                    // The rotated layout swaps these.
                    m_Barcode.BoundingRectangle = new System.Drawing.Rectangle(new System.Drawing.Point(0, 0), new System.Drawing.Size(this.pbBarcode.Width, 125));
                }
                else
                {
                    m_Barcode.BoundingRectangle = new System.Drawing.Rectangle(new System.Drawing.Point(0, 0), new System.Drawing.Size(125, this.pbBarcode.Height));
                }

                // A validation failure comes back through the out parameter instead of being
                // thrown. A thrown BarcodeException goes to the catch below.
                if (m_Barcode.IsDataValid(out ex))
                {
                    if (m_Barcode.Rotation == Rotation.None || m_Barcode.Rotation == Rotation.Rotate180)
                    {
                        // Linear and Pdf417 codes start at the left edge and are centred
                        // vertically at Height / 2 - 62, about half of 125 above the middle. QR
                        // and DataMatrix are also moved right to Width / 2 - 75. Example: a 400 by
                        // 300 box puts a linear code at (0, 88) and a QR code at (125, 88).
                        if (m_Barcode.BarcodeType != BarcodeType.QRCode && m_Barcode.BarcodeType != BarcodeType.DataMatrix)
                            using (Graphics g = Graphics.FromImage(this.pbBarcode.Image))
                            using (Image bitmap = m_Barcode.DrawBitmap(this.pbBarcode.Width, 125))
                                g.DrawImage(bitmap, new Point(0, (this.pbBarcode.Height / 2 - 62)));
                        else
                            using (Graphics g = Graphics.FromImage(this.pbBarcode.Image))
                            using (Image bitmap = m_Barcode.DrawBitmap(this.pbBarcode.Width, 125))
                                g.DrawImage(bitmap, new Point((this.pbBarcode.Width / 2 - 75), (this.pbBarcode.Height / 2 - 62)));
                    }
                    else if (m_Barcode.BarcodeType != BarcodeType.QRCode && m_Barcode.BarcodeType != BarcodeType.DataMatrix)
                    {
                        // Rotated linear codes fill the height in a 125-pixel column whose left
                        // edge is Width / 2 - 62.
                        using (Graphics g = Graphics.FromImage(this.pbBarcode.Image))
                        using (Image bitmap = m_Barcode.DrawBitmap(125, this.pbBarcode.Height))
                            g.DrawImage(bitmap, new Point((this.pbBarcode.Width / 2 - 62), 0));
                    }
                    else
                    {
                        // Rotated QR and DataMatrix codes are also moved down to Height / 2 - 75.
                        using (Graphics g = Graphics.FromImage(this.pbBarcode.Image))
                        using (Image bitmap = m_Barcode.DrawBitmap(125, this.pbBarcode.Height))
                            g.DrawImage(bitmap, new Point((this.pbBarcode.Width / 2 - 62), (this.pbBarcode.Height / 2 - 75)));
                    }

                    // Hides any error left over from the previous draw.
                    lblErrorDisplay.Visible = false;
                }
                else
                {
                    // Shows the localized message in the label when the text is known, and also
                    // draws the library's raw message into the bitmap, 150 pixels down, or 150
                    // across for rotated codes.
                    this.DisplayErrorText(ex.Message);
                    lblErrorDisplay.Visible = true;
                    //Output error message
                    if (m_Barcode.Rotation == Rotation.None || m_Barcode.Rotation == Rotation.Rotate180)
                        using (Graphics g = Graphics.FromImage(this.pbBarcode.Image))
                        using (Font font = new System.Drawing.Font("Arial", 12, FontStyle.Bold))
                            g.DrawString(ex.Message, font, Brushes.Black, new Point(0, 150));
                    else
                        using (Graphics g = Graphics.FromImage(this.pbBarcode.Image))
                        using (Font font = new System.Drawing.Font("Arial", 12, FontStyle.Bold))
                            g.DrawString(ex.Message, font, Brushes.Black, new Point(150, 0));
                }
            }
            catch (BarcodeException ex)
            {
                // Reports exceptions thrown while validating or drawing in the same way as a
                // failed validation.
                this.DisplayErrorText(ex.Message);
                lblErrorDisplay.Visible = true;

                if (m_Barcode.Rotation == Rotation.None || m_Barcode.Rotation == Rotation.Rotate180)
                    using (Graphics g = Graphics.FromImage(pbBarcode.Image))
                    using (Font font = new Font("Arial", 12, FontStyle.Bold))
                        g.DrawString(ex.Message, font, Brushes.Black, new Point(0, 150));
                else
                    using (Graphics g = Graphics.FromImage(pbBarcode.Image))
                    using (Font font = new Font("Arial", 12, FontStyle.Bold))
                        g.DrawString(ex.Message, font, Brushes.Black, new Point(150, 0));
            }
            finally
            {
                // Runs on every path, so even a failed draw leaves the caller's bounding rectangle
                // as it was.
                m_Barcode = originalBarcode;
                m_Barcode.BoundingRectangle = rectBounds;
            }
        }

        /// <summary>
        /// Matches the library's English messages exactly to show a localized text. Any other
        /// message leaves the label's previous text.
        /// </summary>
        private void DisplayErrorText(string errorText)
        {
            switch (errorText)
            {
                case "Wrong character":
                    lblErrorDisplay.Text = Localizable.BarcodeWrongCharacterError;
                    break;
                case "No barcode data":
                    lblErrorDisplay.Text = Localizable.BarcodeNoDataError;
                    break;
                case "Input string too long":
                    lblErrorDisplay.Text = Localizable.BarcodeDataTooLongError;
                    break;
                case "Barcode does not fit into bounding rectangle":
                    lblErrorDisplay.Text = Localizable.BarcodeTooBigError;
                    break;
            }
        }
        #endregion

        /// <summary>
        /// Moving the current cell ends any edit in progress, so the typed value is committed
        /// before the caller reads BarcodeData. Row 0 always exists because the grid keeps its new
        /// row.
        /// </summary>
        private void btnFinish_Click(object sender, EventArgs e)
        {
            this.dgvBarcodeData.CurrentCell = this.dgvBarcodeData.Rows[0].Cells[0];
            // Setting DialogResult closes the dialog when it is shown modally and reports OK.
            this.DialogResult = DialogResult.OK;
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            this.DialogResult = DialogResult.Cancel;
        }

        private void btnUp_Click(object sender, EventArgs e)
        {
            moveItemsUpDGV();
        }

        /// <summary>
        /// Collects selected rows top to bottom from column 0 only, which is one cell per row, then
        /// moves each up by one. Row 0 never moves. A row stays put when the row directly above it
        /// is selected and did not move. So a selected block at the top keeps its shape, while a
        /// block of rows 2 and 3 moves as a whole to 1 and 2. Rows with a null value, such as the
        /// new-row placeholder, are not removed, because the grid refuses to remove its new row.
        /// </summary>
        private void moveItemsUpDGV()
        {
            if (this.dgvBarcodeData.SelectedCells.Count > 0)
            {
                // Sized by the count of selected cells. With one column that equals the count of
                // selected rows, and each slot is filled in grid order.
                int[] selectedIndicies = new int[this.dgvBarcodeData.SelectedCells.Count];
                int counter = 0;
                for (int i = 0; i < this.dgvBarcodeData.Rows.Count; i++)
                {
                    if (dgvBarcodeData.SelectedCells.Contains(dgvBarcodeData.Rows[i].Cells[0]))
                    {
                        selectedIndicies[counter] = dgvBarcodeData.Rows[i].Cells[0].RowIndex;
                        counter++;
                    }
                }
                // The selection is rebuilt at the end from the updated indices.
                this.dgvBarcodeData.ClearSelection();
                for (int i = 0; i < selectedIndicies.GetLength(0); i++)
                {
                    if (selectedIndicies[i] != 0)
                    {
                        // Compares with the previous entry's index after that entry was processed.
                        // The two are adjacent only when the row above could not move. Example:
                        // indices [0, 1] leave both rows where they are.
                        if (i == 0 || ((selectedIndicies[i] - 1) != (selectedIndicies[i - 1])))
                        {
                            string item = Convert.ToString(dgvBarcodeData.Rows[selectedIndicies[i]].Cells[0].Value, CultureInfo.InvariantCulture);
                            int newPosition = selectedIndicies[i] - 1;
                            if (dgvBarcodeData.Rows[selectedIndicies[i]].Cells[0].Value != null)
                                dgvBarcodeData.Rows.RemoveAt(selectedIndicies[i]);
                            // After RemoveAt, the row that was above sits at newPosition, so
                            // inserting there pushes it down by one.
                            dgvBarcodeData.Rows.Insert(newPosition, item);
                            selectedIndicies[i] = newPosition;
                        }
                    }
                }
                this.dgvBarcodeData.ClearSelection();
                for (int i = 0; i < selectedIndicies.GetLength(0); i++)
                {
                    // Reselects the rows at their new positions.
                    dgvBarcodeData.Rows[selectedIndicies[i]].Cells[0].Selected = true;
                }
            }
        }

        /// <summary>
        /// Walks from the bottom up, so a lower selected row has moved before its neighbour above
        /// is tested. The limit Rows.Count - 2 keeps the last data row in place, so nothing is ever
        /// inserted below the new-row placeholder at index Rows.Count - 1.
        /// </summary>
        private void moveItemsDownDGV()
        {
            if (this.dgvBarcodeData.SelectedCells.Count > 0)
            {
                int[] selectedIndicies = new int[this.dgvBarcodeData.SelectedCells.Count];
                int counter = 0;
                for (int i = 0; i < this.dgvBarcodeData.Rows.Count; i++)
                {
                    if (dgvBarcodeData.SelectedCells.Contains(dgvBarcodeData.Rows[i].Cells[0]))
                    {
                        selectedIndicies[counter] = dgvBarcodeData.Rows[i].Cells[0].RowIndex;
                        counter++;
                    }
                }
                this.dgvBarcodeData.ClearSelection();
                for (int i = (selectedIndicies.GetLength(0) - 1); i >= 0; i--)
                {
                    // Example: data rows 0 to 3 with the new row at 4 give a Rows.Count of 5, so
                    // only rows 0 to 2 can move down.
                    if (selectedIndicies[i] < (dgvBarcodeData.Rows.Count - 2))
                    {
                        // Compares with the next entry, which has already been processed, so a
                        // selected block at the bottom keeps its shape.
                        if (i == (selectedIndicies.GetLength(0) - 1) || ((selectedIndicies[i] + 1) != (selectedIndicies[i + 1])))
                        {
                            string item = Convert.ToString(dgvBarcodeData.Rows[selectedIndicies[i]].Cells[0].Value, CultureInfo.InvariantCulture);
                            int newPosition = selectedIndicies[i] + 1;
                            if (dgvBarcodeData.Rows[selectedIndicies[i]].Cells[0].Value != null)
                                dgvBarcodeData.Rows.RemoveAt(selectedIndicies[i]);
                            // After RemoveAt, the row below has moved up into the old index, so
                            // inserting at old + 1 puts the item under it.
                            dgvBarcodeData.Rows.Insert(newPosition, item);
                            selectedIndicies[i] = newPosition;
                        }
                    }
                }
                this.dgvBarcodeData.ClearSelection();
                for (int i = 0; i < selectedIndicies.GetLength(0); i++)
                {
                    // Reselects the rows at their new positions.
                    dgvBarcodeData.Rows[selectedIndicies[i]].Cells[0].Selected = true;
                }
            }
        }

        private void btnDown_Click(object sender, EventArgs e)
        {
            moveItemsDownDGV();
        }

        private void btnDeleteItem_Click(object sender, EventArgs e)
        {
            deleteSelectedDGVRows();
        }

        /// <summary>
        /// Collects the selected rows in grid order and removes them from the last one upward. Rows
        /// that are the grid's new-row placeholder are not removed.
        /// </summary>
        private void deleteSelectedDGVRows()
        {
            if (this.dgvBarcodeData.SelectedCells.Count > 0)
            {
                List<int> indexList = new List<int>();
                //remove items starting with last
                for (int i = 0; i < this.dgvBarcodeData.Rows.Count; i++)
                {
                    if (dgvBarcodeData.SelectedCells.Contains(dgvBarcodeData.Rows[i].Cells[0]))
                    {
                        indexList.Add(dgvBarcodeData.Rows[i].Cells[0].RowIndex);
                    }
                }
                // Going backward keeps the lower indices valid after each removal. Example: with
                // rows 1 and 3 selected, row 3 goes first, then row 1.
                for (int i = (indexList.Count - 1); i >= 0; i--)
                {
                    if (this.dgvBarcodeData.Rows[indexList[i]].IsNewRow)
                    {
                        if (i != (indexList.Count - 1))
                            dgvBarcodeData.Rows[i].Cells.Clear();
                    }
                    else
                        dgvBarcodeData.Rows.RemoveAt(indexList[i]);
                }
            }
        }

        private void tsmiPaste_Click(object sender, EventArgs e)
        {
            dgvPaste();
        }

        /// <summary>
        /// Does nothing while the cell is being edited, leaving paste to the editor. Clipboard text
        /// with several lines overwrites rows from the first selected cell's row downward,
        /// appending once it reaches the new-row placeholder. Empty lines are dropped. Text without
        /// line breaks is pasted whole into the one cell.
        /// </summary>
        private void dgvPaste()
        {
            if (this.dgvBarcodeData.SelectedCells.Count > 0 && !this.dgvBarcodeData.SelectedCells[0].IsInEditMode)
            {
                string input = Clipboard.GetText();
                // Splits only on Environment.NewLine, so text that uses bare line feeds counts as
                // one line.
                string[] items = input.Split(new string[] {Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries);
                int startIndex = dgvBarcodeData.SelectedCells[0].RowIndex;
                if (items.Length > 1)
                {
                    for (int i = 0; i < items.GetLength(0); i++)
                    {
                        // Rows.Count - 1 is the new-row placeholder, so rows from there on are
                        // appended. Example: three data rows plus the placeholder (Count 4), start
                        // row 2 and four lines: row 2 is overwritten and the other three lines are
                        // appended.
                        if ((startIndex + i) < (dgvBarcodeData.Rows.Count - 1))
                        {
                            dgvBarcodeData.Rows[startIndex + i].Cells[0].Value = items[i];
                        }
                        else dgvBarcodeData.Rows.Add(items[i]);
                    }
                    return;
                }
                else if (startIndex < (dgvBarcodeData.Rows.Count - 1))
                {
                    // Reads the clipboard again instead of using items, so the text goes in
                    // unsplit, including any trailing line break.
                    dgvBarcodeData.Rows[dgvBarcodeData.SelectedCells[0].RowIndex].Cells[0].Value = Clipboard.GetText();
                    return;
                }
                else
                    dgvBarcodeData.Rows.Add(Clipboard.GetText());
            }
        }

        /// <summary>
        /// Handles grid shortcuts only while the grid has focus; otherwise the base processing
        /// runs. Ctrl+V and Ctrl+X are marked handled. Delete deletes the rows and then still
        /// passes the key to the base.
        /// </summary>
        [SuppressMessage("Microsoft.Naming", "CA1715:IdentifiersShouldHaveCorrectPrefix", MessageId = "T", Justification="This is a class name.")]
        protected override bool ProcessDialogKey(Keys keyData)
        {
            if (!this.dgvBarcodeData.Focused)
                return base.ProcessDialogKey(keyData);
            switch (keyData)
            {
                case Keys.Delete:
                    deleteSelectedDGVRows();
                    break;
                case Keys.V | Keys.Control:
                    dgvPaste();
                    return true;
                // Cut joins the selected rows in grid order, each followed by a line break.
                // Pasting it back drops the trailing empty entry.
                case Keys.X | Keys.Control:
                    if (this.dgvBarcodeData.SelectedCells.Count > 0)
                    {
                        if (this.dgvBarcodeData.SelectedCells.Count > 1)
                        {
                            string s = string.Empty;
                            for (int i = 0; i < this.dgvBarcodeData.Rows.Count; i++)
                            {
                                if (dgvBarcodeData.SelectedCells.Contains(dgvBarcodeData.Rows[i].Cells[0]))
                                {
                                    s += dgvBarcodeData.Rows[i].Cells[0].Value + Environment.NewLine;
                                }
                            }
                            Clipboard.SetText(s);
                        }
                        else
                        {
                            // A single empty cell leaves the clipboard untouched, but the row is
                            // still deleted below.
                            string cellText = Convert.ToString(dgvBarcodeData.SelectedCells[0].Value, CultureInfo.InvariantCulture);
                            if (!string.IsNullOrEmpty(cellText))
                                Clipboard.SetText(cellText);
                        }
                        // Rows are deleted in both cases, which makes this a cut rather than a
                        // copy.
                        deleteSelectedDGVRows();
                        return true;
                    }
                    break;
            }
            return base.ProcessDialogKey(keyData);
        }

        /// <summary>
        /// Returning true marks Delete as handled, so ProcessDialogKey and the grid never see it
        /// while the grid has focus and cells are selected.
        /// </summary>
        protected override bool ProcessCmdKey(ref Message msg, Keys keyData)
        {
            switch (keyData)
            {
                case Keys.Delete:
                    if (this.dgvBarcodeData.Focused && this.dgvBarcodeData.SelectedCells.Count > 0)
                    {
                        deleteSelectedDGVRows();
                        return true;
                    }
                    break;
            }
            // Every key other than Delete goes on to normal processing.
            return base.ProcessCmdKey(ref msg, keyData);
        }

        private void tsbMultiLine_Click(object sender, EventArgs e)
        {
        }

        private void pbBarcode_Paint(object sender, PaintEventArgs e)
        {
            // Rebuilds the bitmap on every paint, so any Invalidate after a setting change shows
            // the new barcode.
            DrawBarcode();
            // The box drew its image before this event, so the fresh preview is drawn here; an
            // Invalidate would paint again without end.
            e.Graphics.DrawImage(pbBarcode.Image, Point.Empty);
        }

        /// <summary>
        /// Switching type forces display text on for linear types, which writes IsTextVisible =
        /// true. For QR, DataMatrix and Pdf417 it forces it off. The type blocks below only show
        /// controls. ControlHandler runs last and hides whatever the new type does not use.
        /// </summary>
        private void cbBarcodes_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (cbBarcodes.SelectedIndex > -1)
            {
                // The item's BarcodeType is turned into its name and parsed back. The name also
                // drives the string checks below.
                string barcodeType = ((cBarcodeListItem)this.cbBarcodes.SelectedItem).BarcodeType.ToString();
                m_Barcode.BarcodeType = (BarcodeType)Enum.Parse(typeof(BarcodeType), barcodeType, false);
                //Enable or disable display text
                if (barcodeType != "QRCode" && barcodeType != "DataMatrix" && barcodeType != "Pdf417")
                {
                    // Setting Checked runs chkbDisplayText_CheckedChanged when the state changes,
                    // which also enables or disables the text options group.
                    this.chkbDisplayText.Checked = true;
                    this.chkbDisplayText.Enabled = true;
                }
                else
                {
                    this.chkbDisplayText.Checked = false;
                    this.chkbDisplayText.Enabled = false;
                }
                //C39 additianl options
                if (string.Equals(barcodeType, "Code39"))
                {
                    chkbCode39StartStop.Enabled = true;
                    lblRatio.Enabled = true;
                    lblRatio.Visible = true;
                    cbRatio.Enabled = true;
                    cbRatio.Visible = true;
                    chkbCheckDigit.Visible = true;
                    cbControlCharacters.Visible = false;
                    btnControlAdd.Visible = false;
                    Code39Init();
                }
                else
                {
                    cbControlCharacters.Visible = true;
                    btnControlAdd.Visible = true;
                }
                //QR Options
                if (string.Equals(barcodeType, "QRCode"))
                {
                    cbErrorCorrection.Visible = true;
                    cbErrorCorrection.Enabled = true;
                    lblErrorCorrection.Visible = true;
                    // Clearing the items drops the selection to -1, which
                    // cbErrorCorrection_SelectedIndexChanged ignores until an item is selected
                    // again.
                    cbErrorCorrection.Items.Clear();
                    cbErrorCorrection.Items.Add("Low");
                    cbErrorCorrection.Items.Add("Medium");
                    cbErrorCorrection.Items.Add("Quartile");
                    cbErrorCorrection.Items.Add("High");
                    // Selects the entry whose text equals the name of the barcode's current level.
                    cbErrorCorrection.SelectedItem = m_Barcode.QRCode.ErrorCorrectionLevel.ToString();
                }
                //Pdf417 Options
                if (string.Equals(barcodeType, "Pdf417"))
                {
                    cbErrorCorrection.Visible = true;
                    cbErrorCorrection.Enabled = true;
                    lblErrorCorrection.Visible = true;

                    lblPdf417Rows.Visible = true;
                    lblPdf417Columns.Visible = true;
                    numPdf417Cols.Visible = true;
                    numPdf417Cols.Enabled = true;
                    numPdf417Rows.Visible = true;
                    numPdf417Rows.Enabled = true;
                    // Stored values outside the spin box range fall back to the minimum, 2 columns
                    // or 3 rows. Setting Value writes back to the barcode through ValueChanged
                    // when it changes.
                    if (m_Barcode.Pdf417.NumberOfColumns < numPdf417Cols.Minimum || m_Barcode.Pdf417.NumberOfColumns > numPdf417Cols.Maximum)
                        numPdf417Cols.Value = numPdf417Cols.Minimum;
                    else
                        numPdf417Cols.Value = Convert.ToDecimal(m_Barcode.Pdf417.NumberOfColumns);
                    if (m_Barcode.Pdf417.NumberOfRows < numPdf417Rows.Minimum || m_Barcode.Pdf417.NumberOfRows > numPdf417Rows.Maximum)
                        numPdf417Rows.Value = numPdf417Rows.Minimum;
                    else
                        numPdf417Rows.Value = Convert.ToDecimal(m_Barcode.Pdf417.NumberOfRows);

                    cbErrorCorrection.Items.Clear();
                    cbErrorCorrection.Items.Add("0");
                    cbErrorCorrection.Items.Add("1");
                    cbErrorCorrection.Items.Add("2");
                    cbErrorCorrection.Items.Add("3");
                    cbErrorCorrection.Items.Add("4");
                    cbErrorCorrection.Items.Add("5");
                    cbErrorCorrection.Items.Add("6");
                    cbErrorCorrection.Items.Add("7");
                    cbErrorCorrection.Items.Add("8");
                    // -1 shows as level 0. Selecting index 0 then writes 0 into the barcode
                    // through cbErrorCorrection_SelectedIndexChanged.
                    if (m_Barcode.Pdf417.ErrorCorrectionLevel != -1)
                    {
                        // The index equals the level, since the entries are 0 to 8 in order.
                        cbErrorCorrection.SelectedIndex = m_Barcode.Pdf417.ErrorCorrectionLevel;
                    }
                    else
                        cbErrorCorrection.SelectedIndex = 0;
                }
                ControlHandler(barcodeType);
                // Repaints so the preview uses the new type and options.
                pbBarcode.Invalidate();
            }
        }

        /// <summary>
        /// Hides and disables the controls the type does not use. Code39 keeps ratio and check
        /// digit. QRCode keeps error correction. Pdf417 keeps error correction and rows and
        /// columns. Resetting cbRatio to Default and unchecking check digit also writes an empty
        /// Ratio and the Standard check digit method through their handlers.
        /// </summary>
        private void ControlHandler(string type)
        {
            switch(type)
            {
                case "Code39":
                    cbErrorCorrection.Visible = false;
                    cbErrorCorrection.Enabled = false;				
                    lblErrorCorrection.Visible = false;
                    lblPdf417Rows.Visible = false;
                    lblPdf417Columns.Visible = false;
                    numPdf417Cols.Visible = false;
                    numPdf417Cols.Enabled = false;
                    numPdf417Rows.Visible = false;
                    numPdf417Rows.Enabled = false;
                    break;
                case "QRCode":
                    // Unchecking start/stop runs its handler when the state changes, which
                    // rebuilds the printed text without the asterisks.
                    chkbCode39StartStop.Checked = false;
                    chkbCode39StartStop.Enabled = false;
                    cbRatio.SelectedIndex = 0;
                    lblRatio.Enabled = false;
                    lblRatio.Visible = false;
                    cbRatio.Enabled = false;
				    cbRatio.Visible = false;
                    lblPdf417Rows.Visible = false;
                    lblPdf417Columns.Visible = false;
                    numPdf417Cols.Visible = false;
                    numPdf417Cols.Enabled = false;
                    numPdf417Rows.Visible = false;
                    numPdf417Rows.Enabled = false;
                    chkbCheckDigit.Checked = false;
                    chkbCheckDigit.Visible = false;
                    break;
                case "Pdf417":
                    chkbCode39StartStop.Checked = false;
                    chkbCode39StartStop.Enabled = false;
                    cbRatio.SelectedIndex = 0;
                    lblRatio.Enabled = false;
                    lblRatio.Visible = false;
                    cbRatio.Enabled = false;
                    cbRatio.Visible = false;
                    chkbCheckDigit.Checked = false;
                    chkbCheckDigit.Visible = false;
                    break;
                default:
                    chkbCode39StartStop.Checked = false;
                    chkbCode39StartStop.Enabled = false;
                    cbRatio.SelectedIndex = 0;
                    lblRatio.Enabled = false;
                    lblRatio.Visible = false;
                    cbRatio.Enabled = false;
                    cbRatio.Visible = false;
                    cbErrorCorrection.Visible = false;
                    cbErrorCorrection.Enabled = false;				
                    lblErrorCorrection.Visible = false;
                    lblPdf417Rows.Visible = false;
                    lblPdf417Columns.Visible = false;
                    numPdf417Cols.Visible = false;
                    numPdf417Cols.Enabled = false;
                    numPdf417Rows.Visible = false;
                    numPdf417Rows.Enabled = false;
                    chkbCheckDigit.Checked = false;
                    chkbCheckDigit.Visible = false;
                    break;
            }
        }

        /// <summary>
        /// The preview follows the first selected cell. A null value becomes an empty string.
        /// </summary>
        private void dgvBarcodeData_SelectionChanged(object sender, EventArgs e)
        {
            if (this.dgvBarcodeData.SelectedCells.Count > 0)
            {
                m_Barcode.Data = Convert.ToString(this.dgvBarcodeData.SelectedCells[0].Value, CultureInfo.InvariantCulture);
                // Rebuilds the printed text around the new data before the repaint.
                HumanReadable();
                pbBarcode.Invalidate();
            }
        }

        private void chkbDisplayText_CheckedChanged(object sender, EventArgs e)
        {
            // gbTextOptions holds the human-readable text controls, so they are greyed out
            // together when the text is hidden.
            if (chkbDisplayText.Checked)
            {
                this.gbTextOptions.Enabled = true;
                m_Barcode.IsTextVisible = true;
            }
            else
            {
                this.gbTextOptions.Enabled = false;
                m_Barcode.IsTextVisible = false;
            }
        }

        private void chkbTextPosition_CheckedChanged(object sender, EventArgs e)
        {
            if (chkbTextPosition.Checked)
                this.m_Barcode.IsTextAbove = true;
            else
                this.m_Barcode.IsTextAbove = false;
        }

        private void cbAlignment_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (cbAlignment.SelectedIndex != -1)
            {
                // The indices follow the order in which the constructor adds Center, Left and
                // Right.
                switch (cbAlignment.SelectedIndex)
                {
                    case 0:
                        m_Barcode.TextAlignment = Alignment.Center;
                        break;
                    case 1:
                        m_Barcode.TextAlignment = Alignment.Left;
                        break;
                    case 2:
                        m_Barcode.TextAlignment = Alignment.Right;
                        break;
                }
            }
        }

        /// <summary>
        /// Hides the preview while the font dialog is open and shows it again afterwards. Only OK
        /// writes the chosen font into the barcode, and the preview shows it once it paints again.
        /// </summary>
        [SuppressMessage("Microsoft.Design", "CA1031:DoNotCatchGeneralExceptionTypes", Justification = "Got to catch them all.")]
        private void btnFontOptions_Click(object sender, EventArgs e)
        {
            this.pbBarcode.Visible = false;
            FontDialog fontDialog = new FontDialog();
            #region FontDialog Settings
            // Sizes offered in the font dialog are limited to 6 through 800 points.
            fontDialog.MinSize = 6;
            fontDialog.ScriptsOnly = false;
            fontDialog.MaxSize = 800;
            // Opens the dialog on the barcode's current font.
            fontDialog.Font = m_Barcode.Font;
            #endregion
            try
            {
                if (fontDialog.ShowDialog() == DialogResult.OK)
                {
                    m_Barcode.Font = fontDialog.Font;
                }
            }
            catch (Exception ex)
            {
                #region Error handling
                throw ex;
                #endregion
            }
            this.pbBarcode.Visible = true;
            // Releases the dialog after it has closed.
            fontDialog.Dispose();
        }

        private void tbHumanRead_TextChanged(object sender, EventArgs e)
        {
            // Each text change rebuilds HumanReadableText. The preview picks it up the next time
            // it paints.
            HumanReadable();
        }

        private void chkbDisplayBoth_CheckedChanged(object sender, EventArgs e)
        {
            // After-data only matters when both the text and the data are shown, so it is enabled
            // only then.
            if (chkbDisplayBoth.Checked)
                this.chkbAfterData.Enabled = true;
            else
                this.chkbAfterData.Enabled = false;
            HumanReadable();
        }

        private void chkbCode39StartStop_CheckedChanged(object sender, EventArgs e)
        {
            // Rebuilds the printed text so the asterisks are added or removed.
            HumanReadable();
        }

        /// <summary>
        /// Builds the printed text from tbHumanRead and the current data with one space between
        /// them. Example: text "Lot", data "123" gives "Lot 123", "123 Lot" with after-data, and
        /// "Lot *123*" with start/stop. Start/stop with empty text gives "*123*". FindData parses
        /// this exact layout, so both must change together.
        /// </summary>
        private void HumanReadable()
        {
            // Start/stop wraps the data only when the text is shown together with it, or when the
            // text box is empty. With text present but display-both off, the text alone is used.
            if (this.chkbCode39StartStop.Checked && this.chkbDisplayBoth.Checked && !string.IsNullOrEmpty(tbHumanRead.Text))
            {
                if (!this.chkbAfterData.Checked)
                    m_Barcode.HumanReadableText = tbHumanRead.Text + " *" + m_Barcode.Data + "*";
                else m_Barcode.HumanReadableText = "*" + m_Barcode.Data + "* " + tbHumanRead.Text;
            }
            else if (this.chkbDisplayBoth.Checked && !string.IsNullOrEmpty(tbHumanRead.Text))
            {
                if (!this.chkbAfterData.Checked)
                    m_Barcode.HumanReadableText = tbHumanRead.Text + " " + m_Barcode.Data;
                else m_Barcode.HumanReadableText = m_Barcode.Data + " " + tbHumanRead.Text;
            }
            else if (this.chkbCode39StartStop.Checked && string.IsNullOrEmpty(tbHumanRead.Text))
                m_Barcode.HumanReadableText = "*" + m_Barcode.Data + "*";
            else
                m_Barcode.HumanReadableText = tbHumanRead.Text;
        }

        /// <summary>
        /// With one selected cell, the character is inserted at the last caret position, and the
        /// editor is reopened with the caret there. With several selected cells, it is appended to
        /// each one and to the previewed data. The -1 guard skips text typed into the combo that is
        /// not a list entry.
        /// </summary>
        private void btnControlAdd_Click(object sender, EventArgs e)
        {
            if (this.cbControlCharacters.SelectedIndex != -1)
            {
                string tmpStr = null;
                Char ctrlChar = ' ';
                string s = cbControlCharacters.SelectedItem as string;
                switch (s)
                {
                    case "Bell":
                        ctrlChar = (char)0x07;
                        break;
                    case "Backspace":
                        ctrlChar = (char)0x08;
                        break;
                    case "Formfeed":
                        ctrlChar = (char)0x0C;
                        break;
                    case "Linefeed":
                        ctrlChar = (char)0x0A;
                        break;
                    case "CarriageReturn":
                        ctrlChar = (char)0x0D;
                        break;
                    case "HorizontalTab":
                        ctrlChar = (char)0x09;
                        break;
                    case "VerticalTab":
                        ctrlChar = (char)0x0B;
                        break;
                    case "RecordSeparator":
                        ctrlChar = (char)0x1E;
                        break;
                    case "GroupSeparator":
                        ctrlChar = (char)0x1D;
                        break;
                    case "EndofTrans":
                        ctrlChar = (char)0x04;
                        break;
                }
                // The single-cell path edits CurrentCell and uses the caret that CellLeave saved.
                if (dgvBarcodeData.SelectedCells.Count == 1)
                {
                    tmpStr = string.Empty;
                    tmpStr += ctrlChar;
                    string cellText = Convert.ToString(dgvBarcodeData.CurrentCell.Value, CultureInfo.InvariantCulture);
                    // The clamp handles a caret saved from a longer cell. Example: a caret of 5 in
                    // a 3-character cell inserts at 3, the end.
                    m_CursorPosition = Math.Min(m_CursorPosition, cellText.Length);
                    dgvBarcodeData.CurrentCell.Value = cellText.Insert(m_CursorPosition, tmpStr);
                    // Data is read back from the cell so the preview matches the edited value.
                    m_Barcode.Data = dgvBarcodeData.CurrentCell.Value.ToString();
                    // BeginEdit(false) opens the editor without selecting all the text, so setting
                    // SelectionStart places the caret at the insertion point.
                    dgvBarcodeData.BeginEdit(false);
                    ((TextBox)dgvBarcodeData.EditingControl).SelectionStart = m_CursorPosition;
                }
                else
                {
                    // Each selected cell gets the character appended at its end.
                    foreach (DataGridViewCell cell in dgvBarcodeData.SelectedCells)
                    {
                        tmpStr = Convert.ToString(cell.Value, CultureInfo.InvariantCulture);
                        tmpStr += ctrlChar;
                        cell.Value = tmpStr;
                    }
                    // Appends to whatever the barcode already holds as data rather than rereading
                    // a cell.
                    m_Barcode.Data += ctrlChar;
                }
            }
        }

        /// <summary>
        /// Maps the shown ratio to the four-part Ratio string, for example "2.5:1" to
        /// "1:2.5:1:2.5". Default stores an empty string.
        /// </summary>
        private void cbRatio_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Cleared first, so an entry that matches no case also leaves the default.
            m_Barcode.Ratio = "";
            switch (cbRatio.SelectedItem.ToString())
            {
                case "2:1":
                    m_Barcode.Ratio = "1:2:1:2";
                    break;
                case "2.5:1":
                    m_Barcode.Ratio = "1:2.5:1:2.5";
                    break;
                case "3:1":
                    m_Barcode.Ratio = "1:3:1:3";
                    break;
                case "Default":
                    m_Barcode.Ratio = "";
                    break;

            }
        }

        private void cbErrorCorrection_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Index -1 occurs while the items are cleared and refilled on a type change, and is
            // ignored.
            if (cbErrorCorrection.SelectedIndex != -1)
            {
                // The same combo serves both types, so the barcode's type decides which set of
                // names is parsed.
                if (m_Barcode.BarcodeType == BarcodeType.QRCode)
                {
                    switch (cbErrorCorrection.SelectedItem.ToString())
                    {
                        case "High":
                            m_Barcode.QRCode.ErrorCorrectionLevel = QRCodeErrorCorrectionLevel.High;
                            break;
                        case "Quartile":
                            m_Barcode.QRCode.ErrorCorrectionLevel = QRCodeErrorCorrectionLevel.Quartil;
                            break;
                        case "Medium":
                            m_Barcode.QRCode.ErrorCorrectionLevel = QRCodeErrorCorrectionLevel.Medium;
                            break;
                        case "Low":
                            m_Barcode.QRCode.ErrorCorrectionLevel = QRCodeErrorCorrectionLevel.Low;
                            break;
                    }
                }
                else if (m_Barcode.BarcodeType == BarcodeType.Pdf417)
                {
                    switch (cbErrorCorrection.SelectedItem.ToString())
                    {
                        case "0":
                            m_Barcode.Pdf417.ErrorCorrectionLevel = 0;
                            break;
                        case "1":
                            m_Barcode.Pdf417.ErrorCorrectionLevel = 1;
                            break;
                        case "2":
                            m_Barcode.Pdf417.ErrorCorrectionLevel = 2;
                            break;
                        case "3":
                            m_Barcode.Pdf417.ErrorCorrectionLevel = 3;
                            break;
                        case "4":
                            m_Barcode.Pdf417.ErrorCorrectionLevel = 4;
                            break;
                        case "5":
                            m_Barcode.Pdf417.ErrorCorrectionLevel = 5;
                            break;
                        case "6":
                            m_Barcode.Pdf417.ErrorCorrectionLevel = 6;
                            break;
                        case "7":
                            m_Barcode.Pdf417.ErrorCorrectionLevel = 7;
                            break;
                        case "8":
                            m_Barcode.Pdf417.ErrorCorrectionLevel = 8;
                            break;
                    }
                }
            }
        }

        private void numPdf417Cols_ValueChanged(object sender, EventArgs e)
        {
            // The spin box's range, 2 to 30 columns, bounds the value written here.
            m_Barcode.Pdf417.NumberOfColumns = (int)numPdf417Cols.Value;
        }

        private void numPdf417Rows_ValueChanged(object sender, EventArgs e)
        {
            // The spin box's range, 3 to 30 rows, bounds the value written here.
            m_Barcode.Pdf417.NumberOfRows = (int)numPdf417Rows.Value;
        }

        private void chkbCheckDigit_CheckedChanged(object sender, EventArgs e)
        {
            // Unchecking writes Standard rather than restoring the method the barcode had before.
            if (this.chkbCheckDigit.Checked)
                m_Barcode.CheckdigitMethod = CheckdigitMethod.Mod43;
            else
                m_Barcode.CheckdigitMethod = CheckdigitMethod.Standard;
        }

        /// <summary>
        /// Checked means the user's text follows the data, so the data is no longer at the end.
        /// </summary>
        private void chkbAfterData_CheckedChanged(object sender, EventArgs e)
        {
            if (this.chkbAfterData.Checked)
                m_DataAtEnd = false;
            else
                m_DataAtEnd = true;
            // Rebuilds the printed text with the data on the other side of the user's text.
            HumanReadable();
        }

        /// <summary>
        /// Uses the current cell rather than the selection so the value just edited is what the
        /// preview shows.
        /// </summary>
        private void dgvBarcodeData_CellEndEdit(object sender, DataGridViewCellEventArgs e)
        {
            if (this.dgvBarcodeData.SelectedCells.Count > 0)
            {
                m_Barcode.Data = Convert.ToString(this.dgvBarcodeData.CurrentCell.Value, CultureInfo.InvariantCulture);
                HumanReadable();
                pbBarcode.Invalidate();
            }
        }

        /// <summary>
        /// Records the caret position while the editor is still open. btnControlAdd_Click inserts
        /// the control character at this position.
        /// </summary>
        private void dgvBarcodeData_CellLeave(object sender, DataGridViewCellEventArgs e)
        {
            // EditingControl is non-null only while a cell is being edited. The cast assumes the
            // text box editor of the text column.
            if (this.dgvBarcodeData.EditingControl != null)
                m_CursorPosition = ((TextBox)dgvBarcodeData.EditingControl).SelectionStart;
        }

        /// <summary>
        /// Disposes the designer's component container, which owns contextMenuEdit, and then the
        /// form itself.
        /// </summary>
        [SuppressMessage("Microsoft.Usage", "CA2213:DisposableFieldsShouldBeDisposed", Justification="Autogenerated code.")]
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code
        /// <summary>
        /// Builds the controls and lays them out from the form's resources through ApplyResources,
        /// then wires each control's event handlers. Because the handlers are wired here, the
        /// selections the constructor makes after this call run them at once.
        /// </summary>
        [SuppressMessage("Microsoft.Maintainability", "CA1506:AvoidExcessiveClassCoupling", Justification="Unavoidable in autogenerated code.")]
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            ComponentResourceManager resources = new ComponentResourceManager(typeof(frmBarcodeConfig));
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle2 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle3 = new System.Windows.Forms.DataGridViewCellStyle();
            this.splitContainer1 = new System.Windows.Forms.SplitContainer();
            this.chkbCheckDigit = new System.Windows.Forms.CheckBox();
            this.lblPdf417Rows = new System.Windows.Forms.Label();
            this.lblPdf417Columns = new System.Windows.Forms.Label();
            this.numPdf417Rows = new System.Windows.Forms.NumericUpDown();
            this.numPdf417Cols = new System.Windows.Forms.NumericUpDown();
            this.lblErrorCorrection = new System.Windows.Forms.Label();
            this.cbErrorCorrection = new System.Windows.Forms.ComboBox();
            this.cbRatio = new System.Windows.Forms.ComboBox();
            this.lblRatio = new System.Windows.Forms.Label();
            this.gbTextOptions = new System.Windows.Forms.GroupBox();
            this.chkbAfterData = new System.Windows.Forms.CheckBox();
            this.chkbCode39StartStop = new System.Windows.Forms.CheckBox();
            this.chkbDisplayBoth = new System.Windows.Forms.CheckBox();
            this.lblHumanRead = new System.Windows.Forms.Label();
            this.tbHumanRead = new System.Windows.Forms.TextBox();
            this.btnFontOptions = new System.Windows.Forms.Button();
            this.chkbTextPosition = new System.Windows.Forms.CheckBox();
            this.cbAlignment = new System.Windows.Forms.ComboBox();
            this.lblAlign = new System.Windows.Forms.Label();
            this.chkbDisplayText = new System.Windows.Forms.CheckBox();
            this.lblBarcodeType = new System.Windows.Forms.Label();
            this.cbBarcodes = new System.Windows.Forms.ComboBox();
            this.pbBarcode = new System.Windows.Forms.PictureBox();
            this.splitContainer2 = new System.Windows.Forms.SplitContainer();
            this.btnControlAdd = new System.Windows.Forms.Button();
            this.cbControlCharacters = new System.Windows.Forms.ComboBox();
            this.toolStrip1 = new System.Windows.Forms.ToolStrip();
            this.tsbtnUp = new System.Windows.Forms.ToolStripButton();
            this.tsbtnDown = new System.Windows.Forms.ToolStripButton();
            this.btnDeleteItem = new System.Windows.Forms.ToolStripButton();
            this.tsbMultiLine = new System.Windows.Forms.ToolStripButton();
            this.dgvBarcodeData = new System.Windows.Forms.DataGridView();
            this.dgvtextboxcolumnBarcodeData = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.lblSampleData = new System.Windows.Forms.Label();
            this.lblCharSet = new System.Windows.Forms.Label();
            this.lblMaxLength = new System.Windows.Forms.Label();
            this.lblMinLength = new System.Windows.Forms.Label();
            this.contextMenuEdit = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.tsmiPaste = new System.Windows.Forms.ToolStripMenuItem();
            this.btnFinish = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.lblErrorDisplay = new System.Windows.Forms.Label();
            this.dataGridViewTextBoxColumn1 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.splitContainer1.Panel1.SuspendLayout();
            this.splitContainer1.Panel2.SuspendLayout();
            this.splitContainer1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numPdf417Rows)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.numPdf417Cols)).BeginInit();
            this.gbTextOptions.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pbBarcode)).BeginInit();
            this.splitContainer2.Panel1.SuspendLayout();
            this.splitContainer2.Panel2.SuspendLayout();
            this.splitContainer2.SuspendLayout();
            this.toolStrip1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvBarcodeData)).BeginInit();
            this.contextMenuEdit.SuspendLayout();
            this.SuspendLayout();
            // 
            // splitContainer1
            // 
            resources.ApplyResources(this.splitContainer1, "splitContainer1");
            this.splitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.splitContainer1.Name = "splitContainer1";
            // 
            // splitContainer1.Panel1
            // 
            resources.ApplyResources(this.splitContainer1.Panel1, "splitContainer1.Panel1");
            this.splitContainer1.Panel1.Controls.Add(this.chkbCheckDigit);
            this.splitContainer1.Panel1.Controls.Add(this.lblPdf417Rows);
            this.splitContainer1.Panel1.Controls.Add(this.lblPdf417Columns);
            this.splitContainer1.Panel1.Controls.Add(this.numPdf417Rows);
            this.splitContainer1.Panel1.Controls.Add(this.numPdf417Cols);
            this.splitContainer1.Panel1.Controls.Add(this.lblErrorCorrection);
            this.splitContainer1.Panel1.Controls.Add(this.cbErrorCorrection);
            this.splitContainer1.Panel1.Controls.Add(this.cbRatio);
            this.splitContainer1.Panel1.Controls.Add(this.lblRatio);
            this.splitContainer1.Panel1.Controls.Add(this.gbTextOptions);
            this.splitContainer1.Panel1.Controls.Add(this.chkbDisplayText);
            this.splitContainer1.Panel1.Controls.Add(this.lblBarcodeType);
            this.splitContainer1.Panel1.Controls.Add(this.cbBarcodes);
            // 
            // splitContainer1.Panel2
            // 
            resources.ApplyResources(this.splitContainer1.Panel2, "splitContainer1.Panel2");
            this.splitContainer1.Panel2.Controls.Add(this.pbBarcode);
            // 
            // chkbCheckDigit
            // 
            resources.ApplyResources(this.chkbCheckDigit, "chkbCheckDigit");
            this.chkbCheckDigit.Name = "chkbCheckDigit";
            this.chkbCheckDigit.UseVisualStyleBackColor = true;
            this.chkbCheckDigit.CheckedChanged += new System.EventHandler(this.chkbCheckDigit_CheckedChanged);
            // 
            // lblPdf417Rows
            // 
            resources.ApplyResources(this.lblPdf417Rows, "lblPdf417Rows");
            this.lblPdf417Rows.Name = "lblPdf417Rows";
            // 
            // lblPdf417Columns
            // 
            resources.ApplyResources(this.lblPdf417Columns, "lblPdf417Columns");
            this.lblPdf417Columns.Name = "lblPdf417Columns";
            // 
            // numPdf417Rows
            // 
            resources.ApplyResources(this.numPdf417Rows, "numPdf417Rows");
            this.numPdf417Rows.Maximum = new decimal(new int[] {
            30,
            0,
            0,
            0});
            this.numPdf417Rows.Minimum = new decimal(new int[] {
            3,
            0,
            0,
            0});
            this.numPdf417Rows.Name = "numPdf417Rows";
            this.numPdf417Rows.Value = new decimal(new int[] {
            3,
            0,
            0,
            0});
            this.numPdf417Rows.ValueChanged += new System.EventHandler(this.numPdf417Rows_ValueChanged);
            // 
            // numPdf417Cols
            // 
            resources.ApplyResources(this.numPdf417Cols, "numPdf417Cols");
            this.numPdf417Cols.Maximum = new decimal(new int[] {
            30,
            0,
            0,
            0});
            this.numPdf417Cols.Minimum = new decimal(new int[] {
            2,
            0,
            0,
            0});
            this.numPdf417Cols.Name = "numPdf417Cols";
            this.numPdf417Cols.Value = new decimal(new int[] {
            2,
            0,
            0,
            0});
            this.numPdf417Cols.ValueChanged += new System.EventHandler(this.numPdf417Cols_ValueChanged);
            // 
            // lblErrorCorrection
            // 
            resources.ApplyResources(this.lblErrorCorrection, "lblErrorCorrection");
            this.lblErrorCorrection.Name = "lblErrorCorrection";
            // 
            // cbErrorCorrection
            // 
            resources.ApplyResources(this.cbErrorCorrection, "cbErrorCorrection");
            this.cbErrorCorrection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbErrorCorrection.FormattingEnabled = true;
            this.cbErrorCorrection.Name = "cbErrorCorrection";
            this.cbErrorCorrection.SelectedIndexChanged += new System.EventHandler(this.cbErrorCorrection_SelectedIndexChanged);
            // 
            // cbRatio
            // 
            resources.ApplyResources(this.cbRatio, "cbRatio");
            this.cbRatio.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbRatio.FormattingEnabled = true;
            this.cbRatio.Name = "cbRatio";
            this.cbRatio.SelectedIndexChanged += new System.EventHandler(this.cbRatio_SelectedIndexChanged);
            // 
            // lblRatio
            // 
            resources.ApplyResources(this.lblRatio, "lblRatio");
            this.lblRatio.Name = "lblRatio";
            // 
            // gbTextOptions
            // 
            resources.ApplyResources(this.gbTextOptions, "gbTextOptions");
            this.gbTextOptions.Controls.Add(this.chkbAfterData);
            this.gbTextOptions.Controls.Add(this.chkbCode39StartStop);
            this.gbTextOptions.Controls.Add(this.chkbDisplayBoth);
            this.gbTextOptions.Controls.Add(this.lblHumanRead);
            this.gbTextOptions.Controls.Add(this.tbHumanRead);
            this.gbTextOptions.Controls.Add(this.btnFontOptions);
            this.gbTextOptions.Controls.Add(this.chkbTextPosition);
            this.gbTextOptions.Controls.Add(this.cbAlignment);
            this.gbTextOptions.Controls.Add(this.lblAlign);
            this.gbTextOptions.Name = "gbTextOptions";
            this.gbTextOptions.TabStop = false;
            // 
            // chkbAfterData
            // 
            resources.ApplyResources(this.chkbAfterData, "chkbAfterData");
            this.chkbAfterData.Name = "chkbAfterData";
            this.chkbAfterData.UseVisualStyleBackColor = true;
            this.chkbAfterData.CheckedChanged += new System.EventHandler(this.chkbAfterData_CheckedChanged);
            // 
            // chkbCode39StartStop
            // 
            resources.ApplyResources(this.chkbCode39StartStop, "chkbCode39StartStop");
            this.chkbCode39StartStop.Name = "chkbCode39StartStop";
            this.chkbCode39StartStop.UseVisualStyleBackColor = true;
            this.chkbCode39StartStop.CheckedChanged += new System.EventHandler(this.chkbCode39StartStop_CheckedChanged);
            // 
            // chkbDisplayBoth
            // 
            resources.ApplyResources(this.chkbDisplayBoth, "chkbDisplayBoth");
            this.chkbDisplayBoth.Name = "chkbDisplayBoth";
            this.chkbDisplayBoth.UseVisualStyleBackColor = true;
            this.chkbDisplayBoth.CheckedChanged += new System.EventHandler(this.chkbDisplayBoth_CheckedChanged);
            // 
            // lblHumanRead
            // 
            resources.ApplyResources(this.lblHumanRead, "lblHumanRead");
            this.lblHumanRead.Name = "lblHumanRead";
            // 
            // tbHumanRead
            // 
            resources.ApplyResources(this.tbHumanRead, "tbHumanRead");
            this.tbHumanRead.Name = "tbHumanRead";
            this.tbHumanRead.TextChanged += new System.EventHandler(this.tbHumanRead_TextChanged);
            // 
            // btnFontOptions
            // 
            resources.ApplyResources(this.btnFontOptions, "btnFontOptions");
            this.btnFontOptions.Name = "btnFontOptions";
            this.btnFontOptions.UseVisualStyleBackColor = true;
            this.btnFontOptions.Click += new System.EventHandler(this.btnFontOptions_Click);
            // 
            // chkbTextPosition
            // 
            resources.ApplyResources(this.chkbTextPosition, "chkbTextPosition");
            this.chkbTextPosition.Name = "chkbTextPosition";
            this.chkbTextPosition.UseVisualStyleBackColor = true;
            this.chkbTextPosition.CheckedChanged += new System.EventHandler(this.chkbTextPosition_CheckedChanged);
            // 
            // cbAlignment
            // 
            resources.ApplyResources(this.cbAlignment, "cbAlignment");
            this.cbAlignment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbAlignment.FormattingEnabled = true;
            this.cbAlignment.Name = "cbAlignment";
            this.cbAlignment.SelectedIndexChanged += new System.EventHandler(this.cbAlignment_SelectedIndexChanged);
            // 
            // lblAlign
            // 
            resources.ApplyResources(this.lblAlign, "lblAlign");
            this.lblAlign.Name = "lblAlign";
            // 
            // chkbDisplayText
            // 
            resources.ApplyResources(this.chkbDisplayText, "chkbDisplayText");
            this.chkbDisplayText.Checked = true;
            this.chkbDisplayText.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkbDisplayText.Name = "chkbDisplayText";
            this.chkbDisplayText.UseVisualStyleBackColor = true;
            this.chkbDisplayText.CheckedChanged += new System.EventHandler(this.chkbDisplayText_CheckedChanged);
            // 
            // lblBarcodeType
            // 
            resources.ApplyResources(this.lblBarcodeType, "lblBarcodeType");
            this.lblBarcodeType.Name = "lblBarcodeType";
            // 
            // cbBarcodes
            // 
            resources.ApplyResources(this.cbBarcodes, "cbBarcodes");
            this.cbBarcodes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbBarcodes.FormattingEnabled = true;
            this.cbBarcodes.Name = "cbBarcodes";
            this.cbBarcodes.SelectedIndexChanged += new System.EventHandler(this.cbBarcodes_SelectedIndexChanged);
            // 
            // pbBarcode
            // 
            resources.ApplyResources(this.pbBarcode, "pbBarcode");
            this.pbBarcode.BackColor = System.Drawing.SystemColors.Control;
            this.pbBarcode.Name = "pbBarcode";
            this.pbBarcode.TabStop = false;
            this.pbBarcode.Paint += new System.Windows.Forms.PaintEventHandler(this.pbBarcode_Paint);
            // 
            // splitContainer2
            // 
            resources.ApplyResources(this.splitContainer2, "splitContainer2");
            this.splitContainer2.Name = "splitContainer2";
            // 
            // splitContainer2.Panel1
            // 
            resources.ApplyResources(this.splitContainer2.Panel1, "splitContainer2.Panel1");
            this.splitContainer2.Panel1.Controls.Add(this.btnControlAdd);
            this.splitContainer2.Panel1.Controls.Add(this.cbControlCharacters);
            this.splitContainer2.Panel1.Controls.Add(this.toolStrip1);
            this.splitContainer2.Panel1.Controls.Add(this.dgvBarcodeData);
            // 
            // splitContainer2.Panel2
            // 
            resources.ApplyResources(this.splitContainer2.Panel2, "splitContainer2.Panel2");
            this.splitContainer2.Panel2.Controls.Add(this.splitContainer1);
            // 
            // btnControlAdd
            // 
            resources.ApplyResources(this.btnControlAdd, "btnControlAdd");
            this.btnControlAdd.Name = "btnControlAdd";
            this.btnControlAdd.UseVisualStyleBackColor = true;
            this.btnControlAdd.Click += new System.EventHandler(this.btnControlAdd_Click);
            // 
            // cbControlCharacters
            // 
            resources.ApplyResources(this.cbControlCharacters, "cbControlCharacters");
            this.cbControlCharacters.FormattingEnabled = true;
            this.cbControlCharacters.Name = "cbControlCharacters";
            // 
            // toolStrip1
            // 
            resources.ApplyResources(this.toolStrip1, "toolStrip1");
            this.toolStrip1.CanOverflow = false;
            this.toolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
            this.toolStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsbtnUp,
            this.tsbtnDown,
            this.btnDeleteItem,
            this.tsbMultiLine});
            this.toolStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow;
            this.toolStrip1.Name = "toolStrip1";
            // 
            // tsbtnUp
            // 
            resources.ApplyResources(this.tsbtnUp, "tsbtnUp");
            this.tsbtnUp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.tsbtnUp.Name = "tsbtnUp";
            this.tsbtnUp.Click += new System.EventHandler(this.btnUp_Click);
            // 
            // tsbtnDown
            // 
            resources.ApplyResources(this.tsbtnDown, "tsbtnDown");
            this.tsbtnDown.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.tsbtnDown.Name = "tsbtnDown";
            this.tsbtnDown.Click += new System.EventHandler(this.btnDown_Click);
            // 
            // btnDeleteItem
            // 
            resources.ApplyResources(this.btnDeleteItem, "btnDeleteItem");
            this.btnDeleteItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.btnDeleteItem.Name = "btnDeleteItem";
            this.btnDeleteItem.Click += new System.EventHandler(this.btnDeleteItem_Click);
            // 
            // tsbMultiLine
            // 
            resources.ApplyResources(this.tsbMultiLine, "tsbMultiLine");
            this.tsbMultiLine.Checked = true;
            this.tsbMultiLine.CheckOnClick = true;
            this.tsbMultiLine.CheckState = System.Windows.Forms.CheckState.Checked;
            this.tsbMultiLine.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.tsbMultiLine.Name = "tsbMultiLine";
            this.tsbMultiLine.Click += new System.EventHandler(this.tsbMultiLine_Click);
            // 
            // dgvBarcodeData
            // 
            resources.ApplyResources(this.dgvBarcodeData, "dgvBarcodeData");
            this.dgvBarcodeData.AllowUserToOrderColumns = true;
            this.dgvBarcodeData.AllowUserToResizeColumns = false;
            this.dgvBarcodeData.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells;
            this.dgvBarcodeData.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableWithoutHeaderText;
            dataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control;
            dataGridViewCellStyle1.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.dgvBarcodeData.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle1;
            this.dgvBarcodeData.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvBarcodeData.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.dgvtextboxcolumnBarcodeData});
            dataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window;
            dataGridViewCellStyle2.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText;
            dataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.dgvBarcodeData.DefaultCellStyle = dataGridViewCellStyle2;
            this.dgvBarcodeData.EnableHeadersVisualStyles = false;
            this.dgvBarcodeData.Name = "dgvBarcodeData";
            dataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control;
            dataGridViewCellStyle3.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.dgvBarcodeData.RowHeadersDefaultCellStyle = dataGridViewCellStyle3;
            this.dgvBarcodeData.RowHeadersVisible = false;
            this.dgvBarcodeData.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect;
            this.dgvBarcodeData.CellEndEdit += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvBarcodeData_CellEndEdit);
            this.dgvBarcodeData.CellLeave += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvBarcodeData_CellLeave);
            this.dgvBarcodeData.SelectionChanged += new System.EventHandler(this.dgvBarcodeData_SelectionChanged);
            // 
            // dgvtextboxcolumnBarcodeData
            // 
            this.dgvtextboxcolumnBarcodeData.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells;
            resources.ApplyResources(this.dgvtextboxcolumnBarcodeData, "dgvtextboxcolumnBarcodeData");
            this.dgvtextboxcolumnBarcodeData.Name = "dgvtextboxcolumnBarcodeData";
            // 
            // lblSampleData
            // 
            resources.ApplyResources(this.lblSampleData, "lblSampleData");
            this.lblSampleData.Name = "lblSampleData";
            // 
            // lblCharSet
            // 
            resources.ApplyResources(this.lblCharSet, "lblCharSet");
            this.lblCharSet.Name = "lblCharSet";
            // 
            // lblMaxLength
            // 
            resources.ApplyResources(this.lblMaxLength, "lblMaxLength");
            this.lblMaxLength.Name = "lblMaxLength";
            // 
            // lblMinLength
            // 
            resources.ApplyResources(this.lblMinLength, "lblMinLength");
            this.lblMinLength.Name = "lblMinLength";
            // 
            // contextMenuEdit
            // 
            resources.ApplyResources(this.contextMenuEdit, "contextMenuEdit");
            this.contextMenuEdit.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmiPaste});
            this.contextMenuEdit.Name = "contextMenuStrip1";
            // 
            // tsmiPaste
            // 
            resources.ApplyResources(this.tsmiPaste, "tsmiPaste");
            this.tsmiPaste.Name = "tsmiPaste";
            this.tsmiPaste.Click += new System.EventHandler(this.tsmiPaste_Click);
            // 
            // btnFinish
            // 
            resources.ApplyResources(this.btnFinish, "btnFinish");
            this.btnFinish.Name = "btnFinish";
            this.btnFinish.UseVisualStyleBackColor = true;
            this.btnFinish.Click += new System.EventHandler(this.btnFinish_Click);
            // 
            // btnCancel
            // 
            resources.ApplyResources(this.btnCancel, "btnCancel");
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // lblErrorDisplay
            // 
            resources.ApplyResources(this.lblErrorDisplay, "lblErrorDisplay");
            this.lblErrorDisplay.Name = "lblErrorDisplay";
            // 
            // dataGridViewTextBoxColumn1
            // 
            this.dataGridViewTextBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells;
            resources.ApplyResources(this.dataGridViewTextBoxColumn1, "dataGridViewTextBoxColumn1");
            this.dataGridViewTextBoxColumn1.Name = "dataGridViewTextBoxColumn1";
            // 
            // frmBarcodeConfig
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.lblErrorDisplay);
            this.Controls.Add(this.btnFinish);
            this.Controls.Add(this.splitContainer2);
            this.Controls.Add(this.lblSampleData);
            this.Controls.Add(this.lblCharSet);
            this.Controls.Add(this.lblMinLength);
            this.Controls.Add(this.lblMaxLength);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D;
            this.MaximizeBox = false;
            this.Name = "frmBarcodeConfig";
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
            this.Load += new System.EventHandler(this.frmBarcodeConfig_Load);
            this.splitContainer1.Panel1.ResumeLayout(false);
            this.splitContainer1.Panel1.PerformLayout();
            this.splitContainer1.Panel2.ResumeLayout(false);
            this.splitContainer1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.numPdf417Rows)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.numPdf417Cols)).EndInit();
            this.gbTextOptions.ResumeLayout(false);
            this.gbTextOptions.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pbBarcode)).EndInit();
            this.splitContainer2.Panel1.ResumeLayout(false);
            this.splitContainer2.Panel1.PerformLayout();
            this.splitContainer2.Panel2.ResumeLayout(false);
            this.splitContainer2.ResumeLayout(false);
            this.toolStrip1.ResumeLayout(false);
            this.toolStrip1.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvBarcodeData)).EndInit();
            this.contextMenuEdit.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        /// <summary>
        /// Container created in InitializeComponent for components that need disposing along with
        /// the form.
        /// </summary>
        private System.ComponentModel.IContainer components = null;
        /// <summary>
        /// Its Image is the preview bitmap created in the constructor and drawn by DrawBarcode.
        /// </summary>
        private PictureBox pbBarcode;
        private Label lblMinLength;
        private Label lblCharSet;
        private Label lblMaxLength;
        private Label lblSampleData;
        private ToolStrip toolStrip1;
        private ToolStripButton tsbtnUp;
        private ToolStripButton tsbtnDown;
        private ToolStripButton btnDeleteItem;
        private ContextMenuStrip contextMenuEdit;
        private ToolStripMenuItem tsmiPaste;
        /// <summary>
        /// Single text column. The trailing new row is the placeholder that the move, paste and
        /// delete code works around.
        /// </summary>
        private DataGridView dgvBarcodeData;
        /// <summary>
        /// The grid's only column, which is why all the code reads Cells[0].
        /// </summary>
        private DataGridViewTextBoxColumn dgvtextboxcolumnBarcodeData;
        private ToolStripButton tsbMultiLine;
        private SplitContainer splitContainer1;
        /// <summary>
        /// Items are cBarcodeListItem objects, and a selection change reconfigures the whole
        /// options panel.
        /// </summary>
        private ComboBox cbBarcodes;
        private GroupBox gbTextOptions;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn1;
        private Label lblBarcodeType;
        private CheckBox chkbDisplayText;
        private ComboBox cbAlignment;
        private Label lblAlign;
        private CheckBox chkbTextPosition;
        private Button btnFontOptions;
        /// <summary>
        /// The user's own part of the printed text, which HumanReadable combines with the data.
        /// </summary>
        private TextBox tbHumanRead;
        private Label lblHumanRead;
        private CheckBox chkbDisplayBoth;
        private CheckBox chkbCode39StartStop;
        private SplitContainer splitContainer2;
        private Button btnFinish;
        private Button btnCancel;
        private ComboBox cbControlCharacters;
        private Button btnControlAdd;
        /// <summary>
        /// Entries are Default, 2:1, 2.5:1 and 3:1, which map to four-part Ratio strings.
        /// </summary>
        private ComboBox cbRatio;
        private Label lblRatio;
        private Label lblErrorCorrection;
        /// <summary>
        /// Lists either the four QR levels or Pdf417 levels 0 to 8, depending on the selected type.
        /// </summary>
        private ComboBox cbErrorCorrection;
        private Label lblPdf417Columns;
        private NumericUpDown numPdf417Rows;
        private NumericUpDown numPdf417Cols;
        private Label lblPdf417Rows;
        /// <summary>
        /// Visible only while the preview shows an error. Its text comes from DisplayErrorText.
        /// </summary>
        private Label lblErrorDisplay;
        private CheckBox chkbCheckDigit;
        /// <summary>
        /// Chooses whether the data comes before the user's text. It is enabled only while
        /// display-both is checked.
        /// </summary>
        private CheckBox chkbAfterData;
        #endregion
    }
}
