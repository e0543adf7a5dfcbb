/*
 * Edits a list of suppliers bound to a list box, showing the selected supplier's fields in text
 * boxes and storing them through the database on save. Any text change marks the shown record
 * unsaved in m_IsSaved. Changing the selection, creating an entry or pressing OK then offers to
 * save the record whose edits are still in the boxes. Save copies the boxes into the list item at
 * a given index, stores it with SaveSupplier and keeps the returned id, where -1 means failure.
 * m_IsSaving keeps the selection changes that Save causes from prompting again.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using System.Globalization;
#pragma warning disable 1591
namespace oblavia.Ghs.Core {
  /// <summary>
  /// Implements a dialog meant to accept input of the <see cref="GhsSupplier"/>
  /// information in a <see cref="GhsSdsProduct"/>.
  /// </summary>
  public class frmSupplierInfo : Form {
    private IGhsDatabase m_GhsDatabase;
    private BindingList<GhsSupplier> m_Suppliers;
    /// <summary>
    /// True only while Save runs, so the selection changes it triggers do not prompt for the record
    /// being saved.
    /// </summary>
    private bool m_IsSaving;
    private MessageBoxProxy m_MessageBoxProxy;
    private IContainer components;
    private TextBox txtSupplierName;
    private TextBox txtAddress1;
    private TextBox txtAddress2;
    private TextBox txtCity;
    private Button btnOK;
    private ListBox lbSuppliers;
    private TextBox txtState;
    private TextBox txtPostalCode;
    private TextBox txtCounty;
    private TextBox txtTelephone;
    private Label lblSupplierName;
    private Label lblAddress;
    private Label lblCity;
    private Label lblState;
    private Label lblPostalCode;
    private Label lblTelephone;
    private Label lblCountry;
    private ToolStrip toolStrip1;
    private Panel pnlSupplierList;
    protected internal ToolStripButton deleteToolStripButton;
    private ToolStripButton copyToolStripButton;
    private ToolStripButton newToolStripButton;
    private ToolStripButton saveToolStripButton;
    private Label lblInstructions;
    private Label lblFax;
    private TextBox txtFax;
    private Label lblEmergencyPhone;
    private TextBox txtEmergencyPhone;

    /// <summary>
    /// Builds a new collection on each read from the list's suppliers in list order, so adding to
    /// or removing from the result leaves the dialog's list unchanged.
    /// </summary>
    public GhsSupplierCollection Suppliers {
      get {
        GhsSupplierCollection retVal = new GhsSupplierCollection();
        foreach (GhsSupplier supplier in m_Suppliers) {
          retVal.Add(supplier);
        }
        return retVal;
      }
    }

    public GhsSupplier SelectedSupplier {
      get { return (GhsSupplier)lbSuppliers.SelectedItem; }
      set { lbSuppliers.SelectedItem = value; }
    }

    /// <summary>
    /// False while the boxes hold edits that are not yet stored; TextChanged clears it, and code
    /// that fills the boxes itself sets it back.
    /// </summary>
    private bool m_IsSaved = true;
    /// <summary>
    /// Selection before the current change, which is the record whose edits are still in the boxes
    /// when the handler prompts; -1 until something has been selected.
    /// </summary>
    private int m_LastSupplierIndex = -1;

    /// <summary>
    /// Constructs a frmSupplierInfo form.
    /// </summary>
    /// <param name="ghsDatabase">
    /// The <see cref="IGhsDatabase"/> to persist the Supplier data in.
    /// </param>
    public frmSupplierInfo(IGhsDatabase ghsDatabase) {
      // Controls must exist before the list box is bound. Binding can select the first supplier,
      // whose handler fills the boxes and fires TextChanged, so the flag is set true afterwards.
      InitializeComponent();

      this.m_GhsDatabase = ghsDatabase;

      this.m_Suppliers = new BindingList<GhsSupplier>(this.m_GhsDatabase.GetSuppliers());
      this.lbSuppliers.DataSource = this.m_Suppliers;

      m_IsSaved = true;
    }

    /// <summary>
    /// Constructs a frmSupplierInfo form.
    /// </summary>
    /// <param name="ghsDatabase">
    /// The <see cref="IGhsDatabase"/> to persist the Supplier data in.
    /// </param>
    /// <param name="suppliers">
    /// The <see cref="GhsSupplierCollection"/> associated with the <see cref="GhsSdsProduct"/>.
    /// </param>
    public frmSupplierInfo(IGhsDatabase ghsDatabase, GhsSupplierCollection suppliers) {
      InitializeComponent();

      this.m_GhsDatabase = ghsDatabase;

      // BindingList wraps the given list rather than copying it, so suppliers added or removed
      // here change the caller's collection too.
      this.m_Suppliers = new BindingList<GhsSupplier>(suppliers);
      this.lbSuppliers.DataSource = this.m_Suppliers;

      m_IsSaved = true;
    }

    private void newToolStripButton_Click(object sender, EventArgs e) {
      CreateNewSupplier();
    }

    private void copyToolStripButton_Click(object sender, EventArgs e) {
      // Taken before CreateNewSupplier, which moves the selection to the new entry.
      var toCopy = (GhsSupplier)lbSuppliers.SelectedItem;
      this.CreateNewSupplier();

      // Only the boxes get the copied values; the new supplier object keeps its untitled name
      // until saved, and these text changes leave it marked unsaved.
      this.txtSupplierName.Text = toCopy.Name + Localizable.CopySuffix;
      this.txtAddress1.Text = toCopy.Address1;
      this.txtAddress2.Text = toCopy.Address2;
      this.txtCity.Text = toCopy.City;
      this.txtState.Text = toCopy.State;
      this.txtPostalCode.Text = toCopy.PostalCode;
      this.txtCounty.Text = toCopy.Country;
      this.txtTelephone.Text = toCopy.Telephone;
      this.txtFax.Text = toCopy.Fax;
      this.txtEmergencyPhone.Text = toCopy.EmergencyPhone;

      this.m_Suppliers.ResetBindings();
      this.lbSuppliers.SelectedIndex =lbSuppliers.Items.Count - 1;
      this.txtSupplierName.Focus();
      this.txtSupplierName.SelectAll();
    }

    private void CreateNewSupplier() {
      // Prompt first, because clearing the boxes would discard the edits shown for the current
      // record. After the prompt the edits are saved or, with No, dropped with the boxes, so
      // selecting the new entry does not prompt again.
      if (!m_IsSaved) {
        this.PromptSave(this.lbSuppliers.SelectedIndex);
        m_IsSaved = true;
      }

      this.ClearSupplierInfo();

      var supplier = new GhsSupplier {Name = Localizable.Untitled};
      m_Suppliers.Add(supplier);

      // The new entry at the end is left out of the scan; each clash renames it with the next
      // number and restarts the scan through i = -1. Example: with the untitled name and that name
      // plus " 1" present, the first clash gives " 1", the restart clashes again and gives " 2",
      // and the next pass finds no match.
      for (int i = 0, j = 0; i < m_Suppliers.Count - 1; i++) {
        if (m_Suppliers[i].Name == supplier.Name) {
          supplier.Name = string.Format(CultureInfo.InvariantCulture, "{0} {1}", Localizable.Untitled, ++j);
          i = -1;
        }
      }

      this.m_Suppliers.ResetBindings();
      // The selection handler loads the new supplier into the boxes and marks it saved, so the
      // flag is turned back to false afterwards and the new, unstored entry is offered for saving.
      this.lbSuppliers.SelectedIndex = lbSuppliers.Items.Count - 1;
      this.txtSupplierName.Focus();
      this.txtSupplierName.SelectAll();

      m_IsSaved = false;
      this.saveToolStripButton.Enabled = true;
    }

    private void saveToolStripButton_Click(object sender, EventArgs e) {
      Save(lbSuppliers.SelectedIndex);
    }

    /// <summary>
    /// With No nothing is written, and the edits stay only in the boxes.
    /// </summary>
    private void PromptSave(int index) {
      if (MessageBox.Show(Localizable.SaveChangesPromptMessage, Localizable.SaveChangesPromptTitle, MessageBoxButtons.YesNo) == DialogResult.Yes) {
        this.Save(index);
      }
    }

    private void Save(int index) {
      m_IsSaving = true;
      // With an empty list there is nothing to write into. A supplier is created from the boxes
      // and index becomes 0. It takes every box, as selecting it reloads the boxes from it.
      if (lbSuppliers.Items.Count <= 0) {
        this.m_Suppliers.Add(new GhsSupplier {
          Name = this.txtSupplierName.Text,
          Address1 = this.txtAddress1.Text,
          Address2 = this.txtAddress2.Text,
          City = this.txtCity.Text,
          Country = this.txtCounty.Text,
          PostalCode = this.txtPostalCode.Text,
          State = this.txtState.Text,
          Telephone = this.txtTelephone.Text,
          Fax = this.txtFax.Text,
          EmergencyPhone = this.txtEmergencyPhone.Text
        });
        this.m_Suppliers.ResetBindings();
        this.lbSuppliers.SelectedIndex = this.lbSuppliers.Items.IndexOf(m_Suppliers[m_Suppliers.Count - 1]);
        copyToolStripButton.Enabled = saveToolStripButton.Enabled = deleteToolStripButton.Enabled = true;
        index = 0;
      }

      ((GhsSupplier) lbSuppliers.Items[index]).Name = txtSupplierName.Text;
      ((GhsSupplier) lbSuppliers.Items[index]).Address1 = txtAddress1.Text;
      ((GhsSupplier) lbSuppliers.Items[index]).Address2 = txtAddress2.Text;
      ((GhsSupplier) lbSuppliers.Items[index]).City = txtCity.Text;
      ((GhsSupplier) lbSuppliers.Items[index]).State = txtState.Text;
      ((GhsSupplier) lbSuppliers.Items[index]).PostalCode = txtPostalCode.Text;
      ((GhsSupplier) lbSuppliers.Items[index]).Country = txtCounty.Text;
      ((GhsSupplier) lbSuppliers.Items[index]).Telephone = txtTelephone.Text;
      ((GhsSupplier) lbSuppliers.Items[index]).Fax = txtFax.Text;
      ((GhsSupplier) lbSuppliers.Items[index]).EmergencyPhone = txtEmergencyPhone.Text;

      // SaveSupplier returns the stored id or -1; the id is kept on the item so Delete can pass it
      // to DeleteSupplier.
      int id = m_GhsDatabase.SaveSupplier((GhsSupplier) lbSuppliers.Items[index]);

      if (id != -1) {
        ((GhsSupplier) lbSuppliers.Items[index]).Id = id;

        // ResetBindings refreshes the shown names and can move the selection, so the index is
        // restored; m_IsSaving keeps this from prompting.
        int selectedIndex = lbSuppliers.SelectedIndex;
        this.m_Suppliers.ResetBindings();
        this.lbSuppliers.SelectedIndex = selectedIndex;
        this.m_IsSaved = true;
      }
      // Shown whenever the save failed, and the record then counts as unsaved. Selecting the
      // supplier made from an empty list has already set the flag.
      if (id == -1) {
        this.m_IsSaved = false;
        MessageBox.Show(Localizable.SaveErrorMessage, Localizable.SaveErrorTitle, MessageBoxButtons.OK, MessageBoxIcon.Error);
      }

      m_IsSaving = false;
    }

    private void deleteToolStripButton_Click(object sender, EventArgs e) {
      // Needs both a selection and a successful database delete; otherwise the error is shown,
      // including when nothing is selected.
      if (lbSuppliers.SelectedItem != null && m_GhsDatabase.DeleteSupplier(((GhsSupplier) lbSuppliers.SelectedItem).Id)) {
        // Set before Remove so the selection change it causes does not prompt about the deleted
        // record.
        m_IsSaved = true;
        m_Suppliers.Remove((GhsSupplier) lbSuppliers.SelectedItem);
        m_Suppliers.ResetBindings();

        // An empty list leaves nothing to show, so the boxes are cleared and saving is turned off.
        if (lbSuppliers.Items.Count == 0) {
          ClearSupplierInfo();
          saveToolStripButton.Enabled = false;
        } else {
          txtSupplierName.Text = ((GhsSupplier) lbSuppliers.SelectedItem).Name;
          txtAddress1.Text = ((GhsSupplier) lbSuppliers.SelectedItem).Address1;
          txtAddress2.Text = ((GhsSupplier) lbSuppliers.SelectedItem).Address2;
          txtCity.Text = ((GhsSupplier) lbSuppliers.SelectedItem).City;
          txtState.Text = ((GhsSupplier) lbSuppliers.SelectedItem).State;
          txtPostalCode.Text = ((GhsSupplier) lbSuppliers.SelectedItem).PostalCode;
          txtCounty.Text = ((GhsSupplier) lbSuppliers.SelectedItem).Country;
          txtTelephone.Text = ((GhsSupplier) lbSuppliers.SelectedItem).Telephone;
          txtFax.Text = ((GhsSupplier) lbSuppliers.SelectedItem).Fax;
          txtEmergencyPhone.Text = ((GhsSupplier) lbSuppliers.SelectedItem).EmergencyPhone;
        }
      } else {
        MessageBox.Show(Localizable.DeleteSupplierErrorMessage, Localizable.DeleteSupplierErrorTitle, MessageBoxButtons.OK, MessageBoxIcon.Error);
      }
    }

    private void ClearSupplierInfo() {
      // Clearing fires TextChanged on every box, which would mark the record unsaved; restoring
      // the earlier flag keeps clearing from counting as an edit.
      bool oldSavedState = this.m_IsSaved;

      this.txtSupplierName.Text = string.Empty;
      this.txtAddress1.Text = string.Empty;
      this.txtAddress2.Text = string.Empty;
      this.txtCity.Text = string.Empty;
      this.txtState.Text = string.Empty;
      this.txtPostalCode.Text = string.Empty;
      this.txtCounty.Text = string.Empty;
      this.txtTelephone.Text = string.Empty;
      this.txtFax.Text = string.Empty;
      this.txtEmergencyPhone.Text = string.Empty;

      this.m_IsSaved = oldSavedState;
    }

    private void lbCompanies_SelectedIndexChanged(object sender, EventArgs e) {
      // Prompts for the previous index because the boxes still hold that record's edits.
      if (!m_IsSaved && !m_IsSaving) {
        this.PromptSave(m_LastSupplierIndex);
      }
      m_LastSupplierIndex = lbSuppliers.SelectedIndex;

      if (lbSuppliers.SelectedIndex != -1) {
        txtSupplierName.Text = ((GhsSupplier) lbSuppliers.SelectedItem).Name;
        txtAddress1.Text = ((GhsSupplier) lbSuppliers.SelectedItem).Address1;
        txtAddress2.Text = ((GhsSupplier) lbSuppliers.SelectedItem).Address2;
        txtCity.Text = ((GhsSupplier) lbSuppliers.SelectedItem).City;
        txtState.Text = ((GhsSupplier) lbSuppliers.SelectedItem).State;
        txtPostalCode.Text = ((GhsSupplier) lbSuppliers.SelectedItem).PostalCode;
        txtCounty.Text = ((GhsSupplier) lbSuppliers.SelectedItem).Country;
        txtTelephone.Text = ((GhsSupplier) lbSuppliers.SelectedItem).Telephone;
        txtFax.Text = ((GhsSupplier) lbSuppliers.SelectedItem).Fax;
        txtEmergencyPhone.Text = ((GhsSupplier) lbSuppliers.SelectedItem).EmergencyPhone;
        // Filling the boxes fired TextChanged, but the loaded record has no edits. With no
        // selection, the boxes keep their text.
        m_IsSaved = true;
      }
      copyToolStripButton.Enabled = saveToolStripButton.Enabled = deleteToolStripButton.Enabled = (lbSuppliers.SelectedIndex != -1);
    }

    private void btnOK_Click(object sender, EventArgs e) {
      // The result is OK whatever the answer, so after No the unsaved edits are not written back.
      if (!m_IsSaved) {
        PromptSave(lbSuppliers.SelectedIndex);
      }

      DialogResult = DialogResult.OK;
    }

    /// <summary>
    /// Wired to every supplier text box, so changes made by code count too.
    /// </summary>
    private void SupplierInfoTextChanged(object sender, EventArgs e) {
      this.m_IsSaved = false;
      this.saveToolStripButton.Enabled = true;
    }

    /// <summary>
    /// Gets the <see cref="MessageBoxProxy"/> responsible for interaction with the client.
    /// </summary>
    protected MessageBoxProxy MessageBox {
      // Created once, on first use, with this form passed in. Because the property is named
      // MessageBox, each MessageBox.Show in this class resolves to this proxy and not to the
      // Windows Forms class.
      get { return this.m_MessageBoxProxy ?? (this.m_MessageBoxProxy = new MessageBoxProxy(this)); }
    }

    /// <summary>
    /// Overriden. Disposes of the resources (other than memory) used by the
    /// <see cref="T:System.Windows.Forms.Form"/>.
    /// </summary>
    /// <param name="disposing">
    /// true to release both managed and unmanaged resources; false to release
    /// only unmanaged resources.
    /// </param>
    protected override void Dispose(bool disposing) {
      if (disposing) {
        if (components != null) {
          components.Dispose();
        }
      }
      base.Dispose(disposing);
    }

    private void InitializeComponent() {
      ComponentResourceManager resources = new ComponentResourceManager(typeof(frmSupplierInfo));
      this.txtSupplierName = new TextBox();
      this.txtAddress1 = new TextBox();
      this.txtAddress2 = new TextBox();
      this.txtCity = new TextBox();
      this.btnOK = new Button();
      this.lbSuppliers = new ListBox();
      this.txtState = new TextBox();
      this.txtPostalCode = new TextBox();
      this.txtCounty = new TextBox();
      this.txtTelephone = new TextBox();
      this.lblSupplierName = new Label();
      this.lblAddress = new Label();
      this.lblCity = new Label();
      this.lblState = new Label();
      this.lblPostalCode = new Label();
      this.lblTelephone = new Label();
      this.lblCountry = new Label();
      this.toolStrip1 = new ToolStrip();
      this.newToolStripButton = new ToolStripButton();
      this.copyToolStripButton = new ToolStripButton();
      this.saveToolStripButton = new ToolStripButton();
      this.deleteToolStripButton = new ToolStripButton();
      this.pnlSupplierList = new Panel();
      this.lblInstructions = new Label();
      this.lblFax = new Label();
      this.txtFax = new TextBox();
      this.lblEmergencyPhone = new Label();
      this.txtEmergencyPhone = new TextBox();
      this.toolStrip1.SuspendLayout();
      this.pnlSupplierList.SuspendLayout();
      this.SuspendLayout();
      // 
      // txtSupplierName
      // 
      resources.ApplyResources(this.txtSupplierName, "txtSupplierName");
      this.txtSupplierName.Name = "txtSupplierName";
      this.txtSupplierName.TextChanged += new EventHandler(this.SupplierInfoTextChanged);
      // 
      // txtAddress1
      // 
      resources.ApplyResources(this.txtAddress1, "txtAddress1");
      this.txtAddress1.Name = "txtAddress1";
      this.txtAddress1.TextChanged += new EventHandler(this.SupplierInfoTextChanged);
      // 
      // txtAddress2
      // 
      resources.ApplyResources(this.txtAddress2, "txtAddress2");
      this.txtAddress2.Name = "txtAddress2";
      this.txtAddress2.TextChanged += new EventHandler(this.SupplierInfoTextChanged);
      // 
      // txtCity
      // 
      resources.ApplyResources(this.txtCity, "txtCity");
      this.txtCity.Name = "txtCity";
      this.txtCity.TextChanged += new EventHandler(this.SupplierInfoTextChanged);
      // 
      // btnOK
      // 
      resources.ApplyResources(this.btnOK, "btnOK");
      this.btnOK.Name = "btnOK";
      this.btnOK.UseVisualStyleBackColor = true;
      this.btnOK.Click += new EventHandler(this.btnOK_Click);
      // 
      // lbSuppliers
      // 
      resources.ApplyResources(this.lbSuppliers, "lbSuppliers");
      this.lbSuppliers.FormattingEnabled = true;
      this.lbSuppliers.Name = "lbSuppliers";
      this.lbSuppliers.SelectedIndexChanged += new EventHandler(this.lbCompanies_SelectedIndexChanged);
      // 
      // txtState
      // 
      resources.ApplyResources(this.txtState, "txtState");
      this.txtState.Name = "txtState";
      this.txtState.TextChanged += new EventHandler(this.SupplierInfoTextChanged);
      // 
      // txtPostalCode
      // 
      resources.ApplyResources(this.txtPostalCode, "txtPostalCode");
      this.txtPostalCode.Name = "txtPostalCode";
      this.txtPostalCode.TextChanged += new EventHandler(this.SupplierInfoTextChanged);
      // 
      // txtCounty
      // 
      resources.ApplyResources(this.txtCounty, "txtCounty");
      this.txtCounty.Name = "txtCounty";
      this.txtCounty.TextChanged += new EventHandler(this.SupplierInfoTextChanged);
      // 
      // txtTelephone
      // 
      resources.ApplyResources(this.txtTelephone, "txtTelephone");
      this.txtTelephone.Name = "txtTelephone";
      this.txtTelephone.TextChanged += new EventHandler(this.SupplierInfoTextChanged);
      // 
      // lblSupplierName
      // 
      resources.ApplyResources(this.lblSupplierName, "lblSupplierName");
      this.lblSupplierName.Name = "lblSupplierName";
      // 
      // lblAddress
      // 
      resources.ApplyResources(this.lblAddress, "lblAddress");
      this.lblAddress.Name = "lblAddress";
      // 
      // lblCity
      // 
      resources.ApplyResources(this.lblCity, "lblCity");
      this.lblCity.Name = "lblCity";
      // 
      // lblState
      // 
      resources.ApplyResources(this.lblState, "lblState");
      this.lblState.Name = "lblState";
      // 
      // lblPostalCode
      // 
      resources.ApplyResources(this.lblPostalCode, "lblPostalCode");
      this.lblPostalCode.Name = "lblPostalCode";
      // 
      // lblTelephone
      // 
      resources.ApplyResources(this.lblTelephone, "lblTelephone");
      this.lblTelephone.Name = "lblTelephone";
      // 
      // lblCountry
      // 
      resources.ApplyResources(this.lblCountry, "lblCountry");
      this.lblCountry.Name = "lblCountry";
      // 
      // toolStrip1
      // 
      this.toolStrip1.GripStyle = ToolStripGripStyle.Hidden;
      this.toolStrip1.Items.AddRange(new ToolStripItem[] {
        this.newToolStripButton,
        this.copyToolStripButton,
        this.saveToolStripButton,
        this.deleteToolStripButton});
      resources.ApplyResources(this.toolStrip1, "toolStrip1");
      this.toolStrip1.Name = "toolStrip1";
      // 
      // newToolStripButton
      // 
      this.newToolStripButton.DisplayStyle = ToolStripItemDisplayStyle.Image;
      resources.ApplyResources(this.newToolStripButton, "newToolStripButton");
      this.newToolStripButton.Name = "newToolStripButton";
      this.newToolStripButton.Click += new EventHandler(this.newToolStripButton_Click);
      // 
      // copyToolStripButton
      // 
      this.copyToolStripButton.DisplayStyle = ToolStripItemDisplayStyle.Image;
      resources.ApplyResources(this.copyToolStripButton, "copyToolStripButton");
      this.copyToolStripButton.Name = "copyToolStripButton";
      this.copyToolStripButton.Click += new EventHandler(this.copyToolStripButton_Click);
      // 
      // saveToolStripButton
      // 
      this.saveToolStripButton.DisplayStyle = ToolStripItemDisplayStyle.Image;
      resources.ApplyResources(this.saveToolStripButton, "saveToolStripButton");
      this.saveToolStripButton.Name = "saveToolStripButton";
      this.saveToolStripButton.Click += new EventHandler(this.saveToolStripButton_Click);
      // 
      // deleteToolStripButton
      // 
      this.deleteToolStripButton.DisplayStyle = ToolStripItemDisplayStyle.Image;
      resources.ApplyResources(this.deleteToolStripButton, "deleteToolStripButton");
      this.deleteToolStripButton.Name = "deleteToolStripButton";
      this.deleteToolStripButton.Click += new EventHandler(this.deleteToolStripButton_Click);
      // 
      // pnlSupplierList
      // 
      this.pnlSupplierList.Controls.Add(this.lbSuppliers);
      this.pnlSupplierList.Controls.Add(this.toolStrip1);
      resources.ApplyResources(this.pnlSupplierList, "pnlSupplierList");
      this.pnlSupplierList.Name = "pnlSupplierList";
      // 
      // lblInstructions
      // 
      resources.ApplyResources(this.lblInstructions, "lblInstructions");
      this.lblInstructions.Name = "lblInstructions";
      // 
      // lblFax
      // 
      resources.ApplyResources(this.lblFax, "lblFax");
      this.lblFax.Name = "lblFax";
      // 
      // txtFax
      // 
      resources.ApplyResources(this.txtFax, "txtFax");
      this.txtFax.Name = "txtFax";
      this.txtFax.TextChanged += new EventHandler(this.SupplierInfoTextChanged);
      // 
      // lblEmergencyPhone
      // 
      resources.ApplyResources(this.lblEmergencyPhone, "lblEmergencyPhone");
      this.lblEmergencyPhone.Name = "lblEmergencyPhone";
      // 
      // txtEmergencyPhone
      // 
      resources.ApplyResources(this.txtEmergencyPhone, "txtEmergencyPhone");
      this.txtEmergencyPhone.Name = "txtEmergencyPhone";
      this.txtEmergencyPhone.TextChanged += new EventHandler(this.SupplierInfoTextChanged);
      // 
      // frmSupplierInfo
      // 
      this.AcceptButton = this.btnOK;
      resources.ApplyResources(this, "$this");
      this.AutoScaleMode = AutoScaleMode.Font;
      this.Controls.Add(this.lblEmergencyPhone);
      this.Controls.Add(this.txtEmergencyPhone);
      this.Controls.Add(this.lblFax);
      this.Controls.Add(this.txtFax);
      this.Controls.Add(this.lblInstructions);
      this.Controls.Add(this.pnlSupplierList);
      this.Controls.Add(this.lblTelephone);
      this.Controls.Add(this.lblCountry);
      this.Controls.Add(this.lblPostalCode);
      this.Controls.Add(this.lblState);
      this.Controls.Add(this.lblCity);
      this.Controls.Add(this.lblAddress);
      this.Controls.Add(this.lblSupplierName);
      this.Controls.Add(this.txtTelephone);
      this.Controls.Add(this.txtCounty);
      this.Controls.Add(this.txtPostalCode);
      this.Controls.Add(this.txtState);
      this.Controls.Add(this.btnOK);
      this.Controls.Add(this.txtCity);
      this.Controls.Add(this.txtAddress2);
      this.Controls.Add(this.txtAddress1);
      this.Controls.Add(this.txtSupplierName);
      this.FormBorderStyle = FormBorderStyle.FixedDialog;
      this.MaximizeBox = false;
      this.Name = "frmSupplierInfo";
      this.ShowInTaskbar = false;
      this.toolStrip1.ResumeLayout(false);
      this.toolStrip1.PerformLayout();
      this.pnlSupplierList.ResumeLayout(false);
      this.pnlSupplierList.PerformLayout();
      this.ResumeLayout(false);
      this.PerformLayout();
    }
  }
}
#pragma warning restore 1591
