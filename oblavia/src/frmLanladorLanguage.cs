/*
 * Provides a dialog for editing the translated captions of a hazard label. The captions are kept
 * in a Hashtable under 20 fixed keys, plus one key per PPE item. The caller can pass PPE item
 * names to the constructor, which creates one TextBox per item in pPPE. The caller then assigns
 * LangTable and LangName to fill the boxes. OK or Return with a non-empty name runs SetFields,
 * which writes every box back into that same Hashtable and closes the dialog with OK. Afterwards
 * the caller reads LangTable and LangName.
 */
using System;
using System.Drawing;
using System.Collections;
using System.ComponentModel;
using System.Windows.Forms;
using Microsoft.Win32;

namespace oblavia
{
	
    public class frmLanladorLanguage : System.Windows.Forms.Form
    {
        /// <summary>
        /// Once LangTable is assigned, this is the caller's own Hashtable object, so SetFields
        /// changes the caller's table directly.
        /// </summary>
        private Hashtable m_LanguageTable = new Hashtable();
        private string m_LangName = string.Empty;
        /// <summary>
        /// Created on first use by the MessageBox property.
        /// </summary>
        private MessageBoxProxy m_MessageBoxProxy;

		#region Controls
		/// <summary>
		/// Only the TextBoxes that LangTable and SetFields map to keys take part in editing; the
		/// other fields here only carry what InitializeComponent gives them.
		/// </summary>
		protected System.Windows.Forms.TextBox lblDanger;
		protected System.Windows.Forms.TextBox txtBoundary;
		protected System.Windows.Forms.TextBox lblProhAppBoundary;
		protected System.Windows.Forms.TextBox txtVac;
		protected System.Windows.Forms.TextBox lblLimAppBoundary;
		protected System.Windows.Forms.TextBox lblFlashHazCat;
		protected System.Windows.Forms.TextBox lblVacShock;
		protected System.Windows.Forms.TextBox lblIncidentEnergy;
		protected System.Windows.Forms.TextBox lblFlashProtection;
		protected System.Windows.Forms.TextBox lblFlashProtBoundary;
		protected System.Windows.Forms.TextBox lblShockProtection;
		protected System.Windows.Forms.TextBox lblHeading1;
		protected System.Windows.Forms.TextBox lblResAppBoundary;
		protected System.Windows.Forms.TextBox txtCategory;
		protected System.Windows.Forms.TextBox txtRating;
		protected System.Windows.Forms.TextBox txtProhibited;
		protected System.Windows.Forms.TextBox txtRestricted;
		protected System.Windows.Forms.TextBox txtLimited;
		protected System.Windows.Forms.TextBox txtCondition;
		protected System.Windows.Forms.TextBox lblPPEChecks;
		protected System.Windows.Forms.TextBox lblEquipmentID;
		protected System.Windows.Forms.Panel panel1;
		private System.Windows.Forms.Button btnOK;
		private System.Windows.Forms.Button btnCancel;
		private System.Windows.Forms.Label lblProjectName;
		private System.Windows.Forms.TextBox txtLanguageName;
		private System.Windows.Forms.TextBox lblWarning;
		protected System.Windows.Forms.TextBox lblHeading2;
		private System.Windows.Forms.ToolTip ttField;
		/// <summary>
		/// Filled at runtime with one TextBox per PPE item. LangTable and SetFields cast every
		/// child to TextBox, so any other control added here would throw InvalidCastException.
		/// </summary>
		private System.Windows.Forms.Panel pPPE;
		protected System.Windows.Forms.TextBox txtVdc;
		/// <summary>
		/// Despite its prefix, this box holds the "vdcshockhazardwhen" caption, like the lbl boxes.
		/// </summary>
		protected System.Windows.Forms.TextBox txtVdcShock;
		protected System.Windows.Forms.TextBox txtMinArcRatingPPE;
		protected System.Windows.Forms.TextBox lblMinArcRatingPPE;
		protected System.Windows.Forms.TextBox txtWorkingDistance;
		protected System.Windows.Forms.TextBox lblIncidentEnergyAt;
		protected System.Windows.Forms.TextBox lblDateOfAssessment;
		protected System.Windows.Forms.TextBox dtpDate;
		private System.Windows.Forms.TextBox lblCaution;
		private System.ComponentModel.IContainer components;
		#endregion
		
		#region Form Methods
		public frmLanladorLanguage()
        {
            //
            // Required for Windows Form Designer support
            //
            InitializeComponent();
        }

        /// <summary>
        /// A null list creates no PPE boxes.
        /// </summary>
        public frmLanladorLanguage(System.Collections.Generic.List<string> ppeItems)
        {
            //
            // Required for Windows Form Designer support
            //
            InitializeComponent();
            // Each box is 20 high and placed 22 below the previous one, leaving a 2-pixel gap. For
            // example, three items get tops 0, 22 and 44.
            int top = 0;
            if (ppeItems != null)
            {
                TextBox ppe;
                foreach (string item in ppeItems)
                {
                    ppe = new TextBox();
                    // The item string is both the box's Name and its initial text. The Name is the
                    // Hashtable key used when loading and saving this box.
                    ppe.Name = item;
                    ppe.Width = this.pPPE.Width - 4;
                    ppe.Height = 20;
                    ppe.Left = 4;
                    ppe.Text = item;
                    ppe.Top = top;
                    this.pPPE.Controls.Add(ppe);
                    top = top + 22;
                }
            }
        }
		#endregion
		
		public Hashtable LangTable
        {
            get
            {
                return m_LanguageTable;
            }
            // The reference is stored before the boxes are filled. Every one of the 20 fixed keys
            // must be present: a missing key gives null from the Hashtable indexer, and ToString
            // on it throws NullReferenceException.
            set
            {
                m_LanguageTable = value;
                lblDanger.Text = m_LanguageTable["danger"].ToString();
                lblWarning.Text = m_LanguageTable["warning"].ToString();
                lblCaution.Text = m_LanguageTable["caution"].ToString();
                lblEquipmentID.Text = m_LanguageTable["equipmentid"].ToString();
                lblDateOfAssessment.Text = m_LanguageTable["date_of_assessment"].ToString();
                lblFlashHazCat.Text = m_LanguageTable["flashhazardcategory"].ToString();
                lblFlashProtBoundary.Text = m_LanguageTable["flashprotectionboundary"].ToString();
                lblFlashProtection.Text = m_LanguageTable["flashprotection"].ToString();
                lblHeading1.Text = m_LanguageTable["arcflashshockhazard"].ToString();
                lblHeading2.Text = m_LanguageTable["appropriatepperequired"].ToString();
                lblLimAppBoundary.Text = m_LanguageTable["limitedapproachboundary"].ToString();
                lblIncidentEnergy.Text = m_LanguageTable["incident_energy"].ToString();
                lblIncidentEnergyAt.Text = m_LanguageTable["incident_energy_at"].ToString();
                lblPPEChecks.Text = m_LanguageTable["ppe"].ToString();
                lblMinArcRatingPPE.Text = m_LanguageTable["min_arc_rating_ppe"].ToString();
                lblProhAppBoundary.Text = m_LanguageTable["prohibitedapproachboundary"].ToString();
                lblResAppBoundary.Text = m_LanguageTable["restrictedapproachboundary"].ToString();
                lblShockProtection.Text = m_LanguageTable["shockprotection"].ToString();
                lblVacShock.Text = m_LanguageTable["vacshockhazardwhen"].ToString();
                txtVdcShock.Text = m_LanguageTable["vdcshockhazardwhen"].ToString();
                // A PPE box whose name has no entry keeps its current text, which is the item name
                // set by the constructor.
                foreach (TextBox tb in pPPE.Controls)
                {
                    if (m_LanguageTable[tb.Name] != null)
                    {
                        tb.Text = m_LanguageTable[tb.Name].ToString();
                    }
                }
            }
        }

        public string LangName
        {
            get
            {
                return m_LangName;
            }
            set
            {
                // Also shows the name in the editable box, which SetFields reads back.
                m_LangName = value;
                txtLanguageName.Text = value;
            }
        }

        /// <summary>
        /// If the name is empty, an error is shown and the dialog stays open. Otherwise, setting
        /// DialogResult closes a modally shown form with OK.
        /// </summary>
        private void btnOK_Click(object sender, System.EventArgs e)
        {
            if (txtLanguageName.Text != string.Empty)
            {
                SetFields();
                DialogResult = DialogResult.OK;
            }
            else
            {
                // MessageBox here is the protected proxy property below, not the
                // System.Windows.Forms class, because the property name hides the class inside
                // this form.
                MessageBox.Show(Localizable.LanladorLanguageNameEmptyError);
            }
        }

        /// <summary>
        /// Copies every caption box and PPE box back into m_LanguageTable and then updates
        /// LangName. With exactly 29 entries, each key is overwritten through the indexer, which
        /// also adds any PPE name not yet present. With any other count, the table is rebuilt from
        /// scratch. For example, 20 fixed keys plus 9 PPE items give 29 entries and take the first
        /// branch.
        /// </summary>
        private void SetFields()
        {
            // The 29 is compared with the table's current size, not with the number of PPE boxes.
            if (m_LanguageTable.Count == 29)
            {
                m_LanguageTable["danger"] = lblDanger.Text;
                m_LanguageTable["warning"] = lblWarning.Text;
                m_LanguageTable["caution"] = lblCaution.Text;
                m_LanguageTable["equipmentid"] = lblEquipmentID.Text;
                m_LanguageTable["date_of_assessment"] = lblDateOfAssessment.Text;
                m_LanguageTable["flashhazardcategory"] = lblFlashHazCat.Text;
                m_LanguageTable["flashprotectionboundary"] = lblFlashProtBoundary.Text;
                m_LanguageTable["flashprotection"] = lblFlashProtection.Text;
                m_LanguageTable["arcflashshockhazard"] = lblHeading1.Text;
                m_LanguageTable["appropriatepperequired"] = lblHeading2.Text;
                m_LanguageTable["limitedapproachboundary"] = lblLimAppBoundary.Text;
                m_LanguageTable["incident_energy"] = lblIncidentEnergy.Text;
                m_LanguageTable["incident_energy_at"] = lblIncidentEnergyAt.Text;
                m_LanguageTable["ppe"] = lblPPEChecks.Text;
                m_LanguageTable["min_arc_rating_ppe"] = lblMinArcRatingPPE.Text;
                m_LanguageTable["prohibitedapproachboundary"] = lblProhAppBoundary.Text;
                m_LanguageTable["restrictedapproachboundary"] = lblResAppBoundary.Text;
                m_LanguageTable["shockprotection"] = lblShockProtection.Text;
                m_LanguageTable["vacshockhazardwhen"] = lblVacShock.Text;
                m_LanguageTable["vdcshockhazardwhen"] = txtVdcShock.Text;
                foreach (TextBox entry in pPPE.Controls)
                {
                    m_LanguageTable[entry.Name] = entry.Text;
                }
            }
            else
            {
                // Clearing removes every entry, including keys this form does not show. Because
                // the table is usually the caller's object, those entries are lost for the caller
                // too.
                m_LanguageTable.Clear();
                m_LanguageTable.Add("danger", lblDanger.Text);
                m_LanguageTable.Add("warning", lblWarning.Text);
                m_LanguageTable.Add("caution", lblCaution.Text);
                m_LanguageTable.Add("equipmentid", lblEquipmentID.Text);
                m_LanguageTable.Add("date_of_assessment", lblDateOfAssessment.Text);
                m_LanguageTable.Add("flashhazardcategory", lblFlashHazCat.Text);
                m_LanguageTable.Add("flashprotectionboundary", lblFlashProtBoundary.Text);
                m_LanguageTable.Add("flashprotection", lblFlashProtection.Text);
                m_LanguageTable.Add("arcflashshockhazard", lblHeading1.Text);
                m_LanguageTable.Add("appropriatepperequired", lblHeading2.Text);
                m_LanguageTable.Add("limitedapproachboundary", lblLimAppBoundary.Text);
                m_LanguageTable.Add("incident_energy", lblIncidentEnergy.Text);
                m_LanguageTable.Add("incident_energy_at", lblIncidentEnergyAt.Text);
                m_LanguageTable.Add("ppe", lblPPEChecks.Text);
                m_LanguageTable.Add("min_arc_rating_ppe", lblMinArcRatingPPE.Text);
                m_LanguageTable.Add("prohibitedapproachboundary", lblProhAppBoundary.Text);
                m_LanguageTable.Add("restrictedapproachboundary", lblResAppBoundary.Text);
                m_LanguageTable.Add("shockprotection", lblShockProtection.Text);
                m_LanguageTable.Add("vacshockhazardwhen", lblVacShock.Text);
                m_LanguageTable.Add("vdcshockhazardwhen", txtVdcShock.Text);
                foreach (TextBox entry in pPPE.Controls)
                {
                    // Add throws ArgumentException if a PPE item name repeats another item or
                    // matches one of the fixed keys.
                    m_LanguageTable.Add(entry.Name, entry.Text);
                }
            }
            // Runs after the table is written, so LangName always matches the name saved with
            // these captions.
            LangName = txtLanguageName.Text;
        }
		
		#region Key handling

		/// <summary>
		/// Process dialog key
		/// </summary>
		/// <param name="keyData"></param>
		/// <returns></returns>
		protected override bool ProcessDialogKey(Keys keyData)
		{
			// if the return key is pressed, handle in the same way as the OK button
			if (keyData == Keys.Return)
			{
                // Repeats the OK button logic so that Return saves and closes the dialog the same
                // way a click does.
                if (txtLanguageName.Text != string.Empty)
                {
                    SetFields();
                    DialogResult = DialogResult.OK;
                }
                else
                {
                    MessageBox.Show(Localizable.LanladorLanguageNameEmptyError);
                }
				// Returns true even when the name is empty, so base processing of Return is
				// skipped in both cases.
				return true;
			}
			else
			{
				// default processing
				return base.ProcessDialogKey(keyData);
			}
		}
		#endregion

		/// <summary>
		/// Leaves m_LanguageTable and LangName untouched, so the caller's table keeps its previous
		/// contents.
		/// </summary>
		private void btnCancel_Click(object sender, System.EventArgs e)
		{
			DialogResult = DialogResult.Cancel;
		}

		#region MessageBoxProxy

		/// <summary>
		/// Protected wrapper for proxy object to display message boxes
		/// </summary>
		protected MessageBoxProxy MessageBox
		{
			// Built on first access with this form passed in, then reused for later messages.
			get
			{
				if(this.m_MessageBoxProxy == null)
					this.m_MessageBoxProxy = new MessageBoxProxy(this);

				return this.m_MessageBoxProxy;
			}
		}
		#endregion

		#region Dispose
		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			// components owns ttField, so disposing it releases the tooltip.
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}
		#endregion

		#region InitializeComponent
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new ComponentResourceManager(typeof(frmLanladorLanguage));
            this.txtBoundary = new System.Windows.Forms.TextBox();
            this.lblProhAppBoundary = new System.Windows.Forms.TextBox();
            this.txtVac = new System.Windows.Forms.TextBox();
            this.lblLimAppBoundary = new System.Windows.Forms.TextBox();
            this.lblFlashHazCat = new System.Windows.Forms.TextBox();
            this.lblVacShock = new System.Windows.Forms.TextBox();
            this.lblIncidentEnergy = new System.Windows.Forms.TextBox();
            this.lblFlashProtection = new System.Windows.Forms.TextBox();
            this.lblFlashProtBoundary = new System.Windows.Forms.TextBox();
            this.lblShockProtection = new System.Windows.Forms.TextBox();
            this.lblHeading1 = new System.Windows.Forms.TextBox();
            this.lblResAppBoundary = new System.Windows.Forms.TextBox();
            this.txtCategory = new System.Windows.Forms.TextBox();
            this.txtRating = new System.Windows.Forms.TextBox();
            this.txtProhibited = new System.Windows.Forms.TextBox();
            this.txtRestricted = new System.Windows.Forms.TextBox();
            this.txtLimited = new System.Windows.Forms.TextBox();
            this.txtCondition = new System.Windows.Forms.TextBox();
            this.lblPPEChecks = new System.Windows.Forms.TextBox();
            this.lblEquipmentID = new System.Windows.Forms.TextBox();
            this.panel1 = new System.Windows.Forms.Panel();
            this.lblCaution = new System.Windows.Forms.TextBox();
            this.dtpDate = new System.Windows.Forms.TextBox();
            this.lblDateOfAssessment = new System.Windows.Forms.TextBox();
            this.lblIncidentEnergyAt = new System.Windows.Forms.TextBox();
            this.txtWorkingDistance = new System.Windows.Forms.TextBox();
            this.txtMinArcRatingPPE = new System.Windows.Forms.TextBox();
            this.txtVdc = new System.Windows.Forms.TextBox();
            this.txtVdcShock = new System.Windows.Forms.TextBox();
            this.pPPE = new System.Windows.Forms.Panel();
            this.lblHeading2 = new System.Windows.Forms.TextBox();
            this.lblWarning = new System.Windows.Forms.TextBox();
            this.lblDanger = new System.Windows.Forms.TextBox();
            this.lblMinArcRatingPPE = new System.Windows.Forms.TextBox();
            this.btnOK = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.lblProjectName = new System.Windows.Forms.Label();
            this.txtLanguageName = new System.Windows.Forms.TextBox();
            this.ttField = new System.Windows.Forms.ToolTip(this.components);
            this.panel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // txtBoundary
            // 
            this.txtBoundary.AcceptsReturn = true;
            resources.ApplyResources(this.txtBoundary, "txtBoundary");
            this.txtBoundary.BackColor = System.Drawing.SystemColors.ControlLight;
            this.txtBoundary.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.txtBoundary.Cursor = System.Windows.Forms.Cursors.IBeam;
            this.txtBoundary.ForeColor = System.Drawing.Color.Black;
            this.txtBoundary.Name = "txtBoundary";
            // 
            // lblProhAppBoundary
            // 
            resources.ApplyResources(this.lblProhAppBoundary, "lblProhAppBoundary");
            this.lblProhAppBoundary.Cursor = System.Windows.Forms.Cursors.Default;
            this.lblProhAppBoundary.ForeColor = System.Drawing.Color.Black;
            this.lblProhAppBoundary.Name = "lblProhAppBoundary";
            this.ttField.SetToolTip(this.lblProhAppBoundary, resources.GetString("lblProhAppBoundary.ToolTip"));
            // 
            // txtVac
            // 
            this.txtVac.AcceptsReturn = true;
            resources.ApplyResources(this.txtVac, "txtVac");
            this.txtVac.BackColor = System.Drawing.SystemColors.ControlLight;
            this.txtVac.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.txtVac.Cursor = System.Windows.Forms.Cursors.IBeam;
            this.txtVac.ForeColor = System.Drawing.Color.Black;
            this.txtVac.Name = "txtVac";
            // 
            // lblLimAppBoundary
            // 
            resources.ApplyResources(this.lblLimAppBoundary, "lblLimAppBoundary");
            this.lblLimAppBoundary.Cursor = System.Windows.Forms.Cursors.Default;
            this.lblLimAppBoundary.ForeColor = System.Drawing.Color.Black;
            this.lblLimAppBoundary.Name = "lblLimAppBoundary";
            this.ttField.SetToolTip(this.lblLimAppBoundary, resources.GetString("lblLimAppBoundary.ToolTip"));
            // 
            // lblFlashHazCat
            // 
            resources.ApplyResources(this.lblFlashHazCat, "lblFlashHazCat");
            this.lblFlashHazCat.Cursor = System.Windows.Forms.Cursors.Default;
            this.lblFlashHazCat.ForeColor = System.Drawing.Color.Black;
            this.lblFlashHazCat.Name = "lblFlashHazCat";
            this.ttField.SetToolTip(this.lblFlashHazCat, resources.GetString("lblFlashHazCat.ToolTip"));
            // 
            // lblVacShock
            // 
            resources.ApplyResources(this.lblVacShock, "lblVacShock");
            this.lblVacShock.Cursor = System.Windows.Forms.Cursors.Default;
            this.lblVacShock.ForeColor = System.Drawing.Color.Black;
            this.lblVacShock.Name = "lblVacShock";
            this.ttField.SetToolTip(this.lblVacShock, resources.GetString("lblVacShock.ToolTip"));
            // 
            // lblIncidentEnergy
            // 
            resources.ApplyResources(this.lblIncidentEnergy, "lblIncidentEnergy");
            this.lblIncidentEnergy.Cursor = System.Windows.Forms.Cursors.Default;
            this.lblIncidentEnergy.ForeColor = System.Drawing.Color.Black;
            this.lblIncidentEnergy.Name = "lblIncidentEnergy";
            this.ttField.SetToolTip(this.lblIncidentEnergy, resources.GetString("lblIncidentEnergy.ToolTip"));
            // 
            // lblFlashProtection
            // 
            resources.ApplyResources(this.lblFlashProtection, "lblFlashProtection");
            this.lblFlashProtection.Cursor = System.Windows.Forms.Cursors.Default;
            this.lblFlashProtection.ForeColor = System.Drawing.Color.Black;
            this.lblFlashProtection.Name = "lblFlashProtection";
            this.ttField.SetToolTip(this.lblFlashProtection, resources.GetString("lblFlashProtection.ToolTip"));
            // 
            // lblFlashProtBoundary
            // 
            resources.ApplyResources(this.lblFlashProtBoundary, "lblFlashProtBoundary");
            this.lblFlashProtBoundary.Cursor = System.Windows.Forms.Cursors.Default;
            this.lblFlashProtBoundary.ForeColor = System.Drawing.Color.Black;
            this.lblFlashProtBoundary.Name = "lblFlashProtBoundary";
            this.ttField.SetToolTip(this.lblFlashProtBoundary, resources.GetString("lblFlashProtBoundary.ToolTip"));
            // 
            // lblShockProtection
            // 
            resources.ApplyResources(this.lblShockProtection, "lblShockProtection");
            this.lblShockProtection.Cursor = System.Windows.Forms.Cursors.Default;
            this.lblShockProtection.ForeColor = System.Drawing.Color.Black;
            this.lblShockProtection.Name = "lblShockProtection";
            this.ttField.SetToolTip(this.lblShockProtection, resources.GetString("lblShockProtection.ToolTip"));
            // 
            // lblHeading1
            // 
            resources.ApplyResources(this.lblHeading1, "lblHeading1");
            this.lblHeading1.Name = "lblHeading1";
            this.ttField.SetToolTip(this.lblHeading1, resources.GetString("lblHeading1.ToolTip"));
            // 
            // lblResAppBoundary
            // 
            resources.ApplyResources(this.lblResAppBoundary, "lblResAppBoundary");
            this.lblResAppBoundary.Cursor = System.Windows.Forms.Cursors.Default;
            this.lblResAppBoundary.ForeColor = System.Drawing.Color.Black;
            this.lblResAppBoundary.Name = "lblResAppBoundary";
            this.ttField.SetToolTip(this.lblResAppBoundary, resources.GetString("lblResAppBoundary.ToolTip"));
            // 
            // txtCategory
            // 
            this.txtCategory.AcceptsReturn = true;
            resources.ApplyResources(this.txtCategory, "txtCategory");
            this.txtCategory.BackColor = System.Drawing.SystemColors.ControlLight;
            this.txtCategory.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.txtCategory.Cursor = System.Windows.Forms.Cursors.IBeam;
            this.txtCategory.ForeColor = System.Drawing.Color.Black;
            this.txtCategory.Name = "txtCategory";
            // 
            // txtRating
            // 
            this.txtRating.AcceptsReturn = true;
            resources.ApplyResources(this.txtRating, "txtRating");
            this.txtRating.BackColor = System.Drawing.SystemColors.ControlLight;
            this.txtRating.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.txtRating.Cursor = System.Windows.Forms.Cursors.IBeam;
            this.txtRating.ForeColor = System.Drawing.Color.Black;
            this.txtRating.Name = "txtRating";
            // 
            // txtProhibited
            // 
            this.txtProhibited.AcceptsReturn = true;
            resources.ApplyResources(this.txtProhibited, "txtProhibited");
            this.txtProhibited.BackColor = System.Drawing.SystemColors.ControlLight;
            this.txtProhibited.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.txtProhibited.Cursor = System.Windows.Forms.Cursors.IBeam;
            this.txtProhibited.ForeColor = System.Drawing.Color.Black;
            this.txtProhibited.Name = "txtProhibited";
            // 
            // txtRestricted
            // 
            this.txtRestricted.AcceptsReturn = true;
            resources.ApplyResources(this.txtRestricted, "txtRestricted");
            this.txtRestricted.BackColor = System.Drawing.SystemColors.ControlLight;
            this.txtRestricted.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.txtRestricted.Cursor = System.Windows.Forms.Cursors.IBeam;
            this.txtRestricted.ForeColor = System.Drawing.Color.Black;
            this.txtRestricted.Name = "txtRestricted";
            // 
            // txtLimited
            // 
            this.txtLimited.AcceptsReturn = true;
            resources.ApplyResources(this.txtLimited, "txtLimited");
            this.txtLimited.BackColor = System.Drawing.SystemColors.ControlLight;
            this.txtLimited.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.txtLimited.Cursor = System.Windows.Forms.Cursors.IBeam;
            this.txtLimited.ForeColor = System.Drawing.Color.Black;
            this.txtLimited.Name = "txtLimited";
            // 
            // txtCondition
            // 
            this.txtCondition.AcceptsReturn = true;
            resources.ApplyResources(this.txtCondition, "txtCondition");
            this.txtCondition.BackColor = System.Drawing.SystemColors.ControlLight;
            this.txtCondition.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.txtCondition.Cursor = System.Windows.Forms.Cursors.IBeam;
            this.txtCondition.ForeColor = System.Drawing.Color.Black;
            this.txtCondition.Name = "txtCondition";
            // 
            // lblPPEChecks
            // 
            this.lblPPEChecks.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.lblPPEChecks, "lblPPEChecks");
            this.lblPPEChecks.Cursor = System.Windows.Forms.Cursors.Default;
            this.lblPPEChecks.ForeColor = System.Drawing.Color.Black;
            this.lblPPEChecks.Name = "lblPPEChecks";
            this.ttField.SetToolTip(this.lblPPEChecks, resources.GetString("lblPPEChecks.ToolTip"));
            // 
            // lblEquipmentID
            // 
            this.lblEquipmentID.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.lblEquipmentID, "lblEquipmentID");
            this.lblEquipmentID.Cursor = System.Windows.Forms.Cursors.Default;
            this.lblEquipmentID.ForeColor = System.Drawing.Color.Black;
            this.lblEquipmentID.Name = "lblEquipmentID";
            this.ttField.SetToolTip(this.lblEquipmentID, resources.GetString("lblEquipmentID.ToolTip"));
            // 
            // panel1
            // 
            resources.ApplyResources(this.panel1, "panel1");
            this.panel1.BackColor = System.Drawing.Color.White;
            this.panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.panel1.Controls.Add(this.lblCaution);
            this.panel1.Controls.Add(this.dtpDate);
            this.panel1.Controls.Add(this.lblDateOfAssessment);
            this.panel1.Controls.Add(this.lblIncidentEnergyAt);
            this.panel1.Controls.Add(this.txtWorkingDistance);
            this.panel1.Controls.Add(this.txtMinArcRatingPPE);
            this.panel1.Controls.Add(this.lblProhAppBoundary);
            this.panel1.Controls.Add(this.txtVdc);
            this.panel1.Controls.Add(this.txtVdcShock);
            this.panel1.Controls.Add(this.pPPE);
            this.panel1.Controls.Add(this.lblHeading2);
            this.panel1.Controls.Add(this.lblWarning);
            this.panel1.Controls.Add(this.lblDanger);
            this.panel1.Controls.Add(this.txtRestricted);
            this.panel1.Controls.Add(this.txtBoundary);
            this.panel1.Controls.Add(this.lblEquipmentID);
            this.panel1.Controls.Add(this.lblPPEChecks);
            this.panel1.Controls.Add(this.txtCondition);
            this.panel1.Controls.Add(this.txtLimited);
            this.panel1.Controls.Add(this.txtRating);
            this.panel1.Controls.Add(this.txtCategory);
            this.panel1.Controls.Add(this.lblResAppBoundary);
            this.panel1.Controls.Add(this.lblShockProtection);
            this.panel1.Controls.Add(this.lblFlashProtBoundary);
            this.panel1.Controls.Add(this.lblFlashProtection);
            this.panel1.Controls.Add(this.lblIncidentEnergy);
            this.panel1.Controls.Add(this.lblFlashHazCat);
            this.panel1.Controls.Add(this.lblLimAppBoundary);
            this.panel1.Controls.Add(this.lblHeading1);
            this.panel1.Controls.Add(this.txtVac);
            this.panel1.Controls.Add(this.lblVacShock);
            this.panel1.Name = "panel1";
            // 
            // lblCaution
            // 
            resources.ApplyResources(this.lblCaution, "lblCaution");
            this.lblCaution.Name = "lblCaution";
            this.ttField.SetToolTip(this.lblCaution, resources.GetString("lblCaution.ToolTip"));
            // 
            // dtpDate
            // 
            this.dtpDate.AcceptsReturn = true;
            resources.ApplyResources(this.dtpDate, "dtpDate");
            this.dtpDate.BackColor = System.Drawing.SystemColors.ControlLight;
            this.dtpDate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.dtpDate.Cursor = System.Windows.Forms.Cursors.IBeam;
            this.dtpDate.ForeColor = System.Drawing.Color.Black;
            this.dtpDate.Name = "dtpDate";
            // 
            // lblDateOfAssessment
            // 
            this.lblDateOfAssessment.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.lblDateOfAssessment, "lblDateOfAssessment");
            this.lblDateOfAssessment.Cursor = System.Windows.Forms.Cursors.Default;
            this.lblDateOfAssessment.ForeColor = System.Drawing.Color.Black;
            this.lblDateOfAssessment.Name = "lblDateOfAssessment";
            this.ttField.SetToolTip(this.lblDateOfAssessment, resources.GetString("lblDateOfAssessment.ToolTip"));
            // 
            // lblIncidentEnergyAt
            // 
            resources.ApplyResources(this.lblIncidentEnergyAt, "lblIncidentEnergyAt");
            this.lblIncidentEnergyAt.Cursor = System.Windows.Forms.Cursors.Default;
            this.lblIncidentEnergyAt.ForeColor = System.Drawing.Color.Black;
            this.lblIncidentEnergyAt.Name = "lblIncidentEnergyAt";
            this.ttField.SetToolTip(this.lblIncidentEnergyAt, resources.GetString("lblIncidentEnergyAt.ToolTip"));
            // 
            // txtWorkingDistance
            // 
            this.txtWorkingDistance.AcceptsReturn = true;
            resources.ApplyResources(this.txtWorkingDistance, "txtWorkingDistance");
            this.txtWorkingDistance.BackColor = System.Drawing.SystemColors.ControlLight;
            this.txtWorkingDistance.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.txtWorkingDistance.Cursor = System.Windows.Forms.Cursors.IBeam;
            this.txtWorkingDistance.ForeColor = System.Drawing.Color.Black;
            this.txtWorkingDistance.Name = "txtWorkingDistance";
            // 
            // txtMinArcRatingPPE
            // 
            this.txtMinArcRatingPPE.AcceptsReturn = true;
            resources.ApplyResources(this.txtMinArcRatingPPE, "txtMinArcRatingPPE");
            this.txtMinArcRatingPPE.BackColor = System.Drawing.SystemColors.ControlLight;
            this.txtMinArcRatingPPE.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.txtMinArcRatingPPE.Cursor = System.Windows.Forms.Cursors.IBeam;
            this.txtMinArcRatingPPE.ForeColor = System.Drawing.Color.Black;
            this.txtMinArcRatingPPE.Name = "txtMinArcRatingPPE";
            // 
            // txtVdc
            // 
            this.txtVdc.AcceptsReturn = true;
            resources.ApplyResources(this.txtVdc, "txtVdc");
            this.txtVdc.BackColor = System.Drawing.SystemColors.ControlLight;
            this.txtVdc.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.txtVdc.Cursor = System.Windows.Forms.Cursors.IBeam;
            this.txtVdc.ForeColor = System.Drawing.Color.Black;
            this.txtVdc.Name = "txtVdc";
            // 
            // txtVdcShock
            // 
            this.txtVdcShock.Cursor = System.Windows.Forms.Cursors.Default;
            resources.ApplyResources(this.txtVdcShock, "txtVdcShock");
            this.txtVdcShock.ForeColor = System.Drawing.Color.Black;
            this.txtVdcShock.Name = "txtVdcShock";
            this.ttField.SetToolTip(this.txtVdcShock, resources.GetString("txtVdcShock.ToolTip"));
            // 
            // pPPE
            // 
            resources.ApplyResources(this.pPPE, "pPPE");
            this.pPPE.Name = "pPPE";
            // 
            // lblHeading2
            // 
            resources.ApplyResources(this.lblHeading2, "lblHeading2");
            this.lblHeading2.Name = "lblHeading2";
            this.ttField.SetToolTip(this.lblHeading2, resources.GetString("lblHeading2.ToolTip"));
            // 
            // lblWarning
            // 
            resources.ApplyResources(this.lblWarning, "lblWarning");
            this.lblWarning.Name = "lblWarning";
            this.ttField.SetToolTip(this.lblWarning, resources.GetString("lblWarning.ToolTip"));
            // 
            // lblDanger
            // 
            resources.ApplyResources(this.lblDanger, "lblDanger");
            this.lblDanger.ForeColor = System.Drawing.Color.Black;
            this.lblDanger.Name = "lblDanger";
            this.ttField.SetToolTip(this.lblDanger, resources.GetString("lblDanger.ToolTip"));
            // 
            // lblMinArcRatingPPE
            // 
            this.lblMinArcRatingPPE.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.lblMinArcRatingPPE, "lblMinArcRatingPPE");
            this.lblMinArcRatingPPE.Cursor = System.Windows.Forms.Cursors.Default;
            this.lblMinArcRatingPPE.ForeColor = System.Drawing.Color.Black;
            this.lblMinArcRatingPPE.Name = "lblMinArcRatingPPE";
            this.ttField.SetToolTip(this.lblMinArcRatingPPE, resources.GetString("lblMinArcRatingPPE.ToolTip"));
            // 
            // btnOK
            // 
            resources.ApplyResources(this.btnOK, "btnOK");
            this.btnOK.Name = "btnOK";
            this.btnOK.UseVisualStyleBackColor = true;
            this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
            // 
            // btnCancel
            // 
            resources.ApplyResources(this.btnCancel, "btnCancel");
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // lblProjectName
            // 
            resources.ApplyResources(this.lblProjectName, "lblProjectName");
            this.lblProjectName.Name = "lblProjectName";
            // 
            // txtLanguageName
            // 
            resources.ApplyResources(this.txtLanguageName, "txtLanguageName");
            this.txtLanguageName.Name = "txtLanguageName";
            // 
            // frmLanladorLanguage
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
            this.BackColor = System.Drawing.SystemColors.Control;
            this.Controls.Add(this.txtLanguageName);
            this.Controls.Add(this.lblProjectName);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.panel1);
            this.Controls.Add(this.btnOK);
            this.Controls.Add(this.txtProhibited);
            this.Controls.Add(this.lblMinArcRatingPPE);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.Name = "frmLanladorLanguage";
            this.ShowIcon = false;
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
            this.panel1.ResumeLayout(false);
            this.panel1.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }
		#endregion	//InitializeComponent
	}
}
