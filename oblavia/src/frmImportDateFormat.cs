/*
 * Dialog for picking a culture and one or more of that culture's date/time patterns, with a
 * preview of how a sample string parses under the checked patterns. Choosing a culture reloads the
 * checked list and clears the chosen patterns. Ticking or unticking a pattern adds or removes it
 * in m_DateTimeFormats and redraws the preview. Callers set OriginalDate, then DateTimeCulture
 * before DateTimeFormat. After an OK result they read DateTimeCulture, DateTimeFormat and
 * IsFormatSpecified.
 */
#region [ using ] 

using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;
using System.Windows.Forms;

#endregion [ using ] 

namespace oblavia {

    public class frmImportDateFormat : Form {

        #region [ Controls ] 

        private IContainer components;
        private Button btnOK;
        private GroupBox grpExamples;
        private ComboBox cmbCultureInfos;
        private Button btnCancel;
        private Label lblFormatted;
        private Label lblOriginal;
        private Label lblDateFormatted;
        private TextBox txtDateOriginal;
        private Label label1;
        private CheckedListBox clbDateFormats;
        private Label label2;

        #endregion [ Controls ] 

        #region [ Properties ] 

        /// <summary>
        /// Assigning the text raises TextChanged, so the preview is recomputed at once against the
        /// currently checked patterns.
        /// </summary>
        public string OriginalDate {
            set {
                txtDateOriginal.Text = value;
            } // set
        } // OriginalDate

        public CultureInfo DateTimeCulture {
            get {
                return (CultureInfo)cmbCultureInfos.SelectedItem;
            } // get
            // Picking a different culture fires SelectedIndexChanged, which clears
            // m_DateTimeFormats and checks only that culture's first pattern, so set this before
            // DateTimeFormat or the formats are lost.
            // The list holds specific cultures only, so a neutral one (Mono's
            // Application.CurrentCulture is the UI culture, "en") selects its specific culture.
            set {
                cmbCultureInfos.SelectedItem = CultureInfo.CreateSpecificCulture(value.Name);
                UpdateCheckedStatus();
            } // set
        } // DateTimeCulture

        /// <summary>
        /// The getter returns a new array of the checked patterns, or null when none is checked. A
        /// null value in the setter keeps the stored patterns and only re-syncs the checkboxes.
        /// </summary>
        public string[] DateTimeFormat {
            get {
                if (m_DateTimeFormats.Count > 0) {
                    return m_DateTimeFormats.ToArray();
                } // if
                return null;
            } // get
            set {
                if (value != null) {
                    m_DateTimeFormats.Clear();
                    m_DateTimeFormats.AddRange(value);
                    // Forza l'aggiornamento dello stato dei bottoni di scelta
                } //
                UpdateCheckedStatus();
            } // set
        } // DateTimeFormat

        private void UpdateCheckedStatus() {
            if (m_DateTimeFormats.Count > 0 && clbDateFormats.Items.Count > 0) {
                // A copy is walked because SetItemCheckState and SetItemChecked raise ItemCheck,
                // whose handler edits m_DateTimeFormats while these loops run. Unchecking every
                // item removes the stored patterns, and checking each copied pattern adds it back.
                string[] dateTimeFormats = new string[m_DateTimeFormats.Count];
                m_DateTimeFormats.CopyTo(dateTimeFormats);
                // Deseleziona tutti gli item
                for (int i = 0; i < clbDateFormats.Items.Count; i++) {
                    clbDateFormats.SetItemCheckState(i, CheckState.Unchecked);
                } // for
                // Seleziona gli item in comune
                foreach (string dateTimeFormat in dateTimeFormats) {
                    clbDateFormats.SetItemChecked(
                                       clbDateFormats.FindStringExact(dateTimeFormat),
                                       true);
                } // foreach
            } // if
        } // UpdateCheckedStatus

        // Return true se il formato è stato correttamente specificato
        public bool IsFormatSpecified {
            get {
                return m_DateTimeFormats.Count > 0;
            } // get
        } // IsFormatSpecified

        #endregion [ Properties ] 

        #region [ Field(s) ] 

        // Lista dei formati data specificati
        private List<string> m_DateTimeFormats = new List<string>();

        /// <summary>
        /// Index of the culture whose patterns are loaded in the list. It starts at -1 so the first
        /// selection always fills the list, and a repeated event for the same index keeps the
        /// user's ticks.
        /// </summary>
        private int m_PreviousIndex = -1;

        #endregion [ Field(s) ] 

        #region [ Contructor(s) ] 

        /// <summary>
        /// Binding the DataSource selects an item and fills the pattern list through
        /// SelectedIndexChanged. The SelectedItem assignment then moves to the current culture, and
        /// the list reloads only if the index changes.
        /// </summary>
        public frmImportDateFormat() {
            InitializeComponent();
            // Inserisce la data odierna nella casella di esempio
            txtDateOriginal.Text = DateTime.Now.ToString();
            // Aggiungendo le culture al combobox
            cmbCultureInfos.DataSource = CultureInfo.GetCultures(CultureTypes.SpecificCultures);
            // Impostando la proprietà DisplayMember a DisplayName
            cmbCultureInfos.DisplayMember = "DisplayName";
            // Imposta la cultura corrente
            cmbCultureInfos.SelectedItem = CultureInfo.CurrentCulture;
        } // frmImportDateFormat

        #endregion [ Contructor(s) ] 

        #region [ Method(s) ] 

        #region [ Event(s) ] 

        /// <summary>
        /// Replaces the pattern list with GetAllDateTimePatterns of the selected culture and
        /// discards the patterns chosen under the previous one. A negative index, as while no item
        /// is selected, is ignored.
        /// </summary>
        private void cmbCultureInfos_SelectedIndexChanged(
                                            object sender,
                                            EventArgs e) {
            if (cmbCultureInfos.SelectedIndex >= 0 && m_PreviousIndex !=
                                    cmbCultureInfos.SelectedIndex) {
                m_PreviousIndex = cmbCultureInfos.SelectedIndex;
                m_DateTimeFormats.Clear();
                clbDateFormats.Items.Clear();
                foreach (string sDateTimeFormat in
                        ((CultureInfo)cmbCultureInfos.SelectedItem).
                            DateTimeFormat.GetAllDateTimePatterns()) {
                    clbDateFormats.Items.Add(sDateTimeFormat);
                } // foreach
                if (clbDateFormats.Items.Count > 0) {
                    // Checking the first pattern raises ItemCheck, so it becomes the only stored
                    // pattern and the preview is refreshed.
                    clbDateFormats.SetItemChecked(0, true);
                } // if
                clbDateFormats.Focus();
            } // if
        } // cmbCultureInfos_SelectedIndexChanged

        /// <summary>
        /// Setting DialogResult closes a form shown with ShowDialog. Cancel closes through the
        /// DialogResult assigned to btnCancel instead.
        /// </summary>
        private void btnOK_Click(object sender, EventArgs e) {
            DialogResult = DialogResult.OK;
        } // btnOK_Click

        private void FormatInfo_TextChanged(object sender, EventArgs e) {
            FormatExample();
        } // FormatInfo_TextChanged

        /// <summary>
        /// Parses the sample text in the selected culture, accepting a match with any checked
        /// pattern. The result is shown in that culture's short date pattern "d".
        /// </summary>
        private void FormatExample() {
            try {
                lblDateFormatted.Text = DateTime.
                                ParseExact(txtDateOriginal.Text,
                                           m_DateTimeFormats.ToArray(),
                                           (CultureInfo)cmbCultureInfos.SelectedItem,
                                           DateTimeStyles.None).
                                        ToString("d", (CultureInfo)cmbCultureInfos.SelectedItem);
            } // try
            catch (Exception exc) {
                // A parse failure or a cast failure on the selected item shows a localized message
                // instead of a date. Any other exception is rethrown.
                if (exc is InvalidCastException || exc is FormatException) {
                    lblDateFormatted.Text = Localizable.InvalidDateFormat;
                } else {
                    throw exc;
                } // if
            } // catch
        } // FormatExample

        private void clbDateFormats_ItemCheck(object sender,
                ItemCheckEventArgs e) {
            // ItemCheck fires before the new state is applied, so e.NewValue is read rather than
            // CheckedItems. The preview is then redrawn with the updated pattern list.
            if (e.NewValue == CheckState.Checked) {
                m_DateTimeFormats.Add(clbDateFormats.Items[e.Index].ToString());
            } else {
                m_DateTimeFormats.Remove(clbDateFormats.Items[e.Index].ToString());
            } // if
            FormatExample();
        } // clbDateFormats_ItemCheck

        #endregion [ Event(s) ] 

        #region [ Designer ] 

        /// <summary>
        /// Disposes the designer container when present, then lets the base form release its
        /// controls.
        /// </summary>
        protected override void Dispose(bool disposing) {
            if (disposing && components != null) {
                components.Dispose();
            } // if
            base.Dispose(disposing);
        } // Dispose

        /// <summary>
        /// Builds and lays out the controls, taking their text and positions from the form's
        /// resources. It also wires the event handlers that drive the preview and pattern list.
        /// </summary>
        private void InitializeComponent() {
            ComponentResourceManager resources = new ComponentResourceManager(typeof(frmImportDateFormat));
            this.btnOK = new Button();
            this.grpExamples = new GroupBox();
            this.txtDateOriginal = new TextBox();
            this.lblFormatted = new Label();
            this.lblOriginal = new Label();
            this.lblDateFormatted = new Label();
            this.cmbCultureInfos = new ComboBox();
            this.btnCancel = new Button();
            this.label1 = new Label();
            this.clbDateFormats = new CheckedListBox();
            this.label2 = new Label();
            this.grpExamples.SuspendLayout();
            this.SuspendLayout();
            // 
            // btnOK
            // 
            resources.ApplyResources(this.btnOK, "btnOK");
            this.btnOK.Name = "btnOK";
            this.btnOK.UseVisualStyleBackColor = true;
            this.btnOK.Click += new EventHandler(this.btnOK_Click);
            // 
            // grpExamples
            // 
            resources.ApplyResources(this.grpExamples, "grpExamples");
            this.grpExamples.Controls.Add(this.txtDateOriginal);
            this.grpExamples.Controls.Add(this.lblFormatted);
            this.grpExamples.Controls.Add(this.lblOriginal);
            this.grpExamples.Controls.Add(this.lblDateFormatted);
            this.grpExamples.Name = "grpExamples";
            this.grpExamples.TabStop = false;
            // 
            // txtDateOriginal
            // 
            resources.ApplyResources(this.txtDateOriginal, "txtDateOriginal");
            this.txtDateOriginal.Name = "txtDateOriginal";
            this.txtDateOriginal.TextChanged += new EventHandler(this.FormatInfo_TextChanged);
            // 
            // lblFormatted
            // 
            resources.ApplyResources(this.lblFormatted, "lblFormatted");
            this.lblFormatted.Name = "lblFormatted";
            // 
            // lblOriginal
            // 
            resources.ApplyResources(this.lblOriginal, "lblOriginal");
            this.lblOriginal.Name = "lblOriginal";
            // 
            // lblDateFormatted
            // 
            resources.ApplyResources(this.lblDateFormatted, "lblDateFormatted");
            this.lblDateFormatted.Name = "lblDateFormatted";
            // 
            // cmbCultureInfos
            // 
            resources.ApplyResources(this.cmbCultureInfos, "cmbCultureInfos");
            this.cmbCultureInfos.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cmbCultureInfos.FormattingEnabled = true;
            this.cmbCultureInfos.Name = "cmbCultureInfos";
            this.cmbCultureInfos.Sorted = true;
            this.cmbCultureInfos.SelectedIndexChanged += new EventHandler(this.cmbCultureInfos_SelectedIndexChanged);
            // 
            // btnCancel
            // 
            resources.ApplyResources(this.btnCancel, "btnCancel");
            this.btnCancel.DialogResult = DialogResult.Cancel;
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            // 
            // label1
            // 
            resources.ApplyResources(this.label1, "label1");
            this.label1.Name = "label1";
            // 
            // clbDateFormats
            // 
            resources.ApplyResources(this.clbDateFormats, "clbDateFormats");
            this.clbDateFormats.CheckOnClick = true;
            this.clbDateFormats.FormattingEnabled = true;
            this.clbDateFormats.Name = "clbDateFormats";
            this.clbDateFormats.ItemCheck += new ItemCheckEventHandler(this.clbDateFormats_ItemCheck);
            // 
            // label2
            // 
            resources.ApplyResources(this.label2, "label2");
            this.label2.Name = "label2";
            // 
            // frmImportDateFormat
            // 
            this.AcceptButton = this.btnOK;
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = AutoScaleMode.Font;
            this.CancelButton = this.btnCancel;
            this.Controls.Add(this.label2);
            this.Controls.Add(this.clbDateFormats);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.cmbCultureInfos);
            this.Controls.Add(this.grpExamples);
            this.Controls.Add(this.btnOK);
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmImportDateFormat";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.grpExamples.ResumeLayout(false);
            this.grpExamples.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        } // InitializeComponent

        #endregion [ Designer ] 

        #endregion [ Method(s) ] 
    } // class
} // namespace
