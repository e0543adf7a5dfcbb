/*
 * Lets the user keep a list of PPE names and their per-language translations, writing each change
 * straight to the database through the data manager of m_MainControl. On load, the list is filled
 * from GetPPEItems, and one label and one textbox per language are built inside pTranslations.
 * Each textbox is named after its language so that the add, edit and update code can find it with
 * Controls.Find. Adding writes a ppe row, a string_names row and one strings row per language.
 * Deleting removes the ppe and string_names rows and the StringTable entry. Edit loads the
 * selected entry's texts into the Add tab, where Update rewrites them. MainControl must be
 * assigned before the form loads.
 */
using DBManager;
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Windows.Forms;

namespace oblavia
{
    public partial class frmAddPPE : System.Windows.Forms.Form
    {
        /// <summary>
        /// Created on first use by the MessageBox property and reused afterwards.
        /// </summary>
        private MessageBoxProxy _messageBoxProxy;
        /// <summary>
        /// Supplies the data manager, the language list, the language ids and the string table;
        /// frmAddPPE_Load dereferences it without a null check.
        /// </summary>
        protected ImcLanlador m_MainControl;
        /// <summary>
        /// Set only by AddPPE and DeletePPE, once they start writing to the database; btnOK_Click
        /// turns it into the dialog result.
        /// </summary>
        protected bool m_PPEChanged;

        public frmAddPPE()
        {
            InitializeComponent();
        }

        public ImcLanlador MainControl
        {
            get
            {
                return m_MainControl;
            }
            set
            {
                m_MainControl = value;
            }
        }

        /// <summary>
        /// Reports OK only if an add or delete ran while the dialog was open, otherwise Cancel.
        /// </summary>
        private void btnOK_Click(System.Object sender, System.EventArgs e)
        {
            if (m_PPEChanged == true)
            {
                DialogResult = DialogResult.OK;
            }
            else
            {
                DialogResult = DialogResult.Cancel;
            }

        }

        private void frmAddPPE_Load(System.Object sender, System.EventArgs e)
        {
            List<string> items = m_MainControl.GetPPEItems();

            // GetPPEItems may return null, in which case the list simply starts empty.
            if (items != null)
            {
                lbPPE.Items.AddRange(items.ToArray());
            }

            // Rows start 4 pixels below lblTranslations and advance by label height plus 4; with
            // Bottom 20 and label height 23, rows sit at 24, 51, 78.
            int top = lblTranslations.Bottom + 4;
            int tabIndex = 1;
            foreach (string lang in MainControl.Languages)
            {
                Label label = new Label();
                label.Text = lang;
                label.Left = lblTranslations.Left + 4;
                label.Top = top;
                pTranslations.Controls.Add(label);
                TextBox textbox = new TextBox();
                textbox.Top = top;
                // The language name is the key that Controls.Find uses later; the label gets no
                // Name, so only the textbox matches.
                textbox.Name = lang;
                // The textbox spans from the label's right edge to 20 pixels short of the panel's
                // edge; for panel width 300 and label.Right 104, Width is 176 and Left is 104.
                textbox.Width = pTranslations.Width - label.Right - 20;
                textbox.Left = pTranslations.Width - textbox.Width - 20;
                // Matches the 255-character cap applied by CheckEmptyTranslation.
                textbox.MaxLength = 255;
                // Tab order inside the panel follows the language order, starting at 1.
                textbox.TabIndex = tabIndex++;
                pTranslations.Controls.Add(textbox);
                top += label.Height + 4;
            }
        }

        private void btnDelete_Click(System.Object sender, System.EventArgs e)
        {
            DeletePPE();
        }

        /// <summary>
        /// Does nothing when no list item is selected.
        /// </summary>
        private void DeletePPE()
        {
            if (lbPPE.SelectedIndex >= 0)
            {
                m_PPEChanged = true;
                //Remove selected ppe from the ppe table
                cQueryBuilder queryBuilder = new cQueryBuilder();
                // The symbol table is read from sqlSymbols.cfg in the application's startup
                // folder.
                queryBuilder.BuildSymbolTable(System.IO.Path.Combine(System.Windows.Forms.Application.StartupPath, "sqlSymbols.cfg"));
                queryBuilder.AddDelete("ppe");
                cQueryExpression queryExpression = new cQueryExpression();
                cQueryExpressionNode nameNode = queryExpression.BuildTableNode("ppe", "ppe_name");
                cQueryExpressionNode valueNode = new cQueryExpressionNode();
                // The same value node is reused by the second delete, so both statements match the
                // same name.
                valueNode.Symbol.Value = lbPPE.SelectedItem.ToString();
                valueNode.Symbol.Type = ExpressionType.TEXT;
                queryExpression.Root = queryExpression.BuildOperatorNode(cQueryBuilder.GetOperator("equals"), nameNode, valueNode);
                queryBuilder.AddWhere("and", queryExpression);
                m_MainControl.LanladorDataManager.NonQuery(queryBuilder.ToString());
                queryBuilder.Clear();
                //Remove string_name from the string_name table
                queryBuilder.AddDelete("string_names");
                queryExpression = new cQueryExpression();
                nameNode = queryExpression.BuildTableNode("string_names", "string_name");
                queryExpression.Root = queryExpression.BuildOperatorNode(cQueryBuilder.GetOperator("equals"), nameNode, valueNode);
                queryBuilder.AddWhere("and", queryExpression);
                m_MainControl.LanladorDataManager.NonQuery(queryBuilder.ToString());
                // SelectedItem is read here for the last time, so the list item is removed only
                // after every use of the selection.
                m_MainControl.StringTable.Remove(lbPPE.SelectedItem.ToString());
                lbPPE.Items.RemoveAt(lbPPE.SelectedIndex);
            }
        }

        private void btnAdd_Click(System.Object sender, System.EventArgs e)
        {
            AddPPE();
        }

        /// <summary>
        /// All space characters are stripped from the typed name, so "Safety Gloves" is stored as
        /// "SafetyGloves"; a name that is only spaces counts as empty.
        /// </summary>
        private void AddPPE()
        {
            var newPPEName = txtPPEName.Text.Replace(" ", "");
            if (newPPEName.Length > 0)
            {
                cQueryBuilder queryBuilder = new cQueryBuilder();
                List<string> items = m_MainControl.GetPPEItems();

                // A name already present as a StringTable key or in the current PPE list is
                // rejected with the same duplicate message.
                if (!m_MainControl.StringTable.ContainsKey(newPPEName))
                {
                    if (items == null || !(items.Contains(newPPEName)))
                    {
                        m_PPEChanged = true;
                        queryBuilder.AddInsertField("ppe", "ppe_name", newPPEName);
                        m_MainControl.LanladorDataManager.NonQuery(queryBuilder.ToString());
                        queryBuilder.Clear();
                        queryBuilder.AddInsertField("string_names", "string_name", newPPEName);
                        m_MainControl.LanladorDataManager.NonQuery(queryBuilder.ToString());
                        // Read right after the string_names insert, so that the strings rows
                        // written below carry that row's id.
                        int string_id = m_MainControl.LanladorDataManager.GetLastIdentity;
                        foreach (string lang in MainControl.Languages)
                        {
                            queryBuilder.Clear();
                            int languageID = m_MainControl.GetLanguageID(lang);
                            // Each language's textbox is found by its name; an empty box is
                            // replaced by the text from CheckEmptyTranslation.
                            queryBuilder.AddInsert("strings", new string[] { "string_id", "language_id", "language_text" }, new object[] { string_id, languageID, CheckEmptyTranslation(lang, newPPEName, (pTranslations.Controls.Find(lang, false)[0] as TextBox).Text) });
                            m_MainControl.LanladorDataManager.NonQuery(queryBuilder.ToString());
                        }

                        lbPPE.Items.Add(newPPEName);
                        ClearText();
                    }
                    else
                    {
                        MessageBox.Show(Localizable.DuplicatePpeError);
                    }
                }
                else
                {
                    MessageBox.Show(Localizable.DuplicatePpeError);
                }
            }
            else
            {
                MessageBox.Show(Localizable.PpeNoNameError);
            }
        }

        /// <summary>
        /// Only controls whose exact type is TextBox are cleared, so the language labels keep their
        /// text. Clearing the selection also disables Edit and Update through
        /// lbPPE_SelectedIndexChanged.
        /// </summary>
        private void ClearText()
        {
            foreach (Control c in pTranslations.Controls)
            {
                if (c.GetType() == typeof(TextBox))
                    c.Text = string.Empty;
            }

            txtPPEName.Text = string.Empty;
            lbPPE.ClearSelected();
        }

        /// <summary>
        /// Works in two steps: it takes string_id from string_names by name, then for each language
        /// reads language_text from strings where both language_id and string_id match.
        /// </summary>
        private void btnEdit_Click(object sender, EventArgs e)
        {
            if (lbPPE.SelectedIndex >= 0)
            {
                txtPPEName.Text = lbPPE.SelectedItem.ToString();
                var queryBuilder = new cQueryBuilder();
                queryBuilder.BuildSymbolTable(System.IO.Path.Combine(System.Windows.Forms.Application.StartupPath, "sqlSymbols.cfg"));
                queryBuilder.AddColumn("string_names", "string_id");
                cQueryExpression queryExpression = new cQueryExpression();
                cQueryExpressionNode nameNode = queryExpression.BuildTableNode("string_names", "string_name");
                cQueryExpressionNode valueNode = new cQueryExpressionNode();
                valueNode.Symbol.Value = lbPPE.SelectedItem.ToString();
                valueNode.Symbol.Type = ExpressionType.TEXT;
                queryExpression.Root = queryExpression.BuildOperatorNode(cQueryBuilder.GetOperator("equals"), nameNode, valueNode);
                queryBuilder.AddWhere("and", queryExpression);
                int stringID = Convert.ToInt32(m_MainControl.LanladorDataManager.ScalarQuery(queryBuilder.ToString()), CultureInfo.InvariantCulture);
                foreach (string lang in m_MainControl.Languages)
                {
                    queryBuilder.Clear();
                    queryBuilder.AddColumn("strings", "language_text");
                    nameNode = queryExpression.BuildTableNode("strings", "language_id");
                    valueNode.Symbol.Value = m_MainControl.GetLanguageID(lang).ToString(CultureInfo.InvariantCulture);
                    // The value node used for the name is reused here, so its type switches from
                    // TEXT to INT64 for the numeric comparisons.
                    valueNode.Symbol.Type = ExpressionType.INT64;
                    queryExpression.Root = queryExpression.BuildOperatorNode(cQueryBuilder.GetOperator("equals"), nameNode, valueNode);
                    queryBuilder.AddWhere("and", queryExpression);
                    nameNode = queryExpression.BuildTableNode("strings", "string_id");
                    valueNode.Symbol.Value = stringID.ToString(CultureInfo.InvariantCulture);
                    queryExpression.Root = queryExpression.BuildOperatorNode(cQueryBuilder.GetOperator("equals"), nameNode, valueNode);
                    queryBuilder.AddWhere("and", queryExpression);
                    pTranslations.Controls.Find(lang, false)[0].Text = Convert.ToString(m_MainControl.LanladorDataManager.ScalarQuery(queryBuilder.ToString()), CultureInfo.InvariantCulture);
                }
                // Moves to the Add tab so the loaded texts can be edited and saved with Update.
                tcPPE.SelectedTab = tpAdd;
            }
        }

        private void btnUpdate_Click(object sender, EventArgs e)
        {
            UpdatePPE();
            // Returns to the list tab whether or not the update ran.
            tcPPE.SelectedTab = tpDelete;
        }

        /// <summary>
        /// The selected list item supplies the old name that every WHERE clause matches, so a
        /// selection is needed; btnUpdate is enabled only while one exists.
        /// </summary>
        private void UpdatePPE()
        {
            var newPPEName = txtPPEName.Text.Replace(" ", "");
            if (newPPEName.Length > 0)
            {
                txtPPEName.Text = lbPPE.SelectedItem.ToString();
                var queryBuilder = new cQueryBuilder();
                queryBuilder.BuildSymbolTable(System.IO.Path.Combine(System.Windows.Forms.Application.StartupPath, "sqlSymbols.cfg"));
                queryBuilder.AddUpdateField("ppe", "ppe_name", newPPEName);
                cQueryExpression queryExpression = new cQueryExpression();
                cQueryExpressionNode nameNode = queryExpression.BuildTableNode("ppe", "ppe_name");
                cQueryExpressionNode valueNode = new cQueryExpressionNode();
                valueNode.Symbol.Value = lbPPE.SelectedItem.ToString();
                valueNode.Symbol.Type = ExpressionType.TEXT;
                queryExpression.Root = queryExpression.BuildOperatorNode(cQueryBuilder.GetOperator("equals"), nameNode, valueNode);
                queryBuilder.AddWhere("and", queryExpression);
                m_MainControl.LanladorDataManager.NonQuery(queryBuilder.ToString());
                queryBuilder.Clear();
                queryBuilder.AddColumn("string_names", "string_id");
                queryExpression = new cQueryExpression();
                nameNode = queryExpression.BuildTableNode("string_names", "string_name");
                queryExpression.Root = queryExpression.BuildOperatorNode(cQueryBuilder.GetOperator("equals"), nameNode, valueNode);
                queryBuilder.AddWhere("and", queryExpression);
                // The id is looked up before string_names is renamed, because the condition still
                // matches the old name.
                int stringID = Convert.ToInt32(m_MainControl.LanladorDataManager.ScalarQuery(queryBuilder.ToString()), CultureInfo.InvariantCulture);
                queryBuilder.Clear();
                queryBuilder.AddUpdateField("string_names", "string_name", newPPEName);
                // The same old-name condition that found the id is reused as the WHERE clause for
                // the rename.
                queryBuilder.AddWhere("and", queryExpression);
                m_MainControl.LanladorDataManager.NonQuery(queryBuilder.ToString());
                foreach (string lang in m_MainControl.Languages)
                {
                    queryBuilder.Clear();
                    queryBuilder.AddUpdateField("strings", "language_text", CheckEmptyTranslation(lang, newPPEName, (pTranslations.Controls.Find(lang, false)[0] as TextBox).Text));
                    nameNode = queryExpression.BuildTableNode("strings", "language_id");
                    valueNode.Symbol.Value = m_MainControl.GetLanguageID(lang).ToString(CultureInfo.InvariantCulture);
                    valueNode.Symbol.Type = ExpressionType.INT64;
                    queryExpression.Root = queryExpression.BuildOperatorNode(cQueryBuilder.GetOperator("equals"), nameNode, valueNode);
                    queryBuilder.AddWhere("and", queryExpression);
                    nameNode = queryExpression.BuildTableNode("strings", "string_id");
                    valueNode.Symbol.Value = stringID.ToString(CultureInfo.InvariantCulture);
                    queryExpression.Root = queryExpression.BuildOperatorNode(cQueryBuilder.GetOperator("equals"), nameNode, valueNode);
                    queryBuilder.AddWhere("and", queryExpression);
                    m_MainControl.LanladorDataManager.NonQuery(queryBuilder.ToString());
                }
                // The list entry is replaced in place at the selected position.
                lbPPE.Items[lbPPE.SelectedIndex] = newPPEName;
                ClearText();
            }
            else
            {
                MessageBox.Show(Localizable.PpeNoNameError);
            }
        }

        /// <summary>
        /// Returns the given text unchanged unless it is exactly empty. For name "Gloves" and
        /// language "English" an empty text becomes "GlovesNo English Translation Specified".
        /// </summary>
        private string CheckEmptyTranslation(string lang, string newPPEName, string langTranslation)
        {
            if (langTranslation == string.Empty)
            {
                langTranslation = newPPEName + "No " + lang + " Translation Specified";
                if (langTranslation.Length > 255)
                {
                    // Keeps the last 255 characters, so a 260-character result becomes
                    // Substring(5, 255).
                    langTranslation = langTranslation.Substring(langTranslation.Length - 255, 255);
                }
            }
            return langTranslation;
        }

        /// <summary>
        /// Edit and Update are enabled only while a list item is selected.
        /// </summary>
        private void lbPPE_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (lbPPE.SelectedIndex >= 0)
            {
                btnEdit.Enabled = true;
                btnUpdate.Enabled = true;
            }
            else
            {
                btnEdit.Enabled = false;
                btnUpdate.Enabled = false;
            }
        }

        /// <summary>
        /// Inside this class the name MessageBox refers to this property, so every MessageBox.Show
        /// call goes through a proxy built once with this form.
        /// </summary>
        protected MessageBoxProxy MessageBox
        {
            get
            {
                if (_messageBoxProxy == null)
                {
                    _messageBoxProxy = new MessageBoxProxy(this);
                }

                return _messageBoxProxy;
            }
        }
    }
}
