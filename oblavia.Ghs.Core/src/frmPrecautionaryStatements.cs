/*
 * Lets the user build precautionary text by picking statements for one language from a grid and
 * appending them to an editable box, which the PrecautionaryStatements property reads and writes.
 * The grid is filled from the database when the form loads. OK sets the dialog result to OK, and
 * Cancel is bound as the form's cancel button.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using oblavia.Ghs.Core.Properties;
#pragma warning disable 1591
namespace oblavia.Ghs.Core {
  /// <summary>
  /// Implements a dialog for editing the precautionary statements associated
  /// with a <see cref="GhsSdsProduct"/>.
  /// </summary>
  public class frmPrecautionaryStatements : Form {
    #pragma warning restore 1591
    private DataTable m_Data;
    private GhsLanguage m_Language;
    private IGhsDatabase m_GhsDatabase;
    private IContainer components;
    private DataGridView dgvStatements;
    private TextBox txtPrecaution;
    private Button btnOK;
    private Button btnCancel;
    private Button btnAddStatement;
    private Label lblInstructions;
    private SplitContainer scStatements;
    private Label lblPrecautionaryStatements;
    private Label lblGHSPrecautionaryStatements;

    #pragma warning disable 1591
    public string PrecautionaryStatements {
      get { return txtPrecaution.Text; }
      set { txtPrecaution.Text = value; }
    }

    public frmPrecautionaryStatements(GhsLanguage language, IGhsDatabase ghsDatabase) {
      m_Language = language;
      m_GhsDatabase = ghsDatabase;
      InitializeComponent();
    }

    /// <summary>
    /// Builds a two-column read-only table of code and statement from the database for the language
    /// given to the constructor. It binds the table to the grid, fits the code column to its
    /// contents and sorts by code ascending.
    /// </summary>
    private void frmPrecautionaryStatements_Load(object sender, EventArgs e) {
      var statements = m_GhsDatabase.GetPrecautionaryStatements(m_Language);
      m_Data = new DataTable("PrecautionaryStatements");
      m_Data.Columns.Add(new DataColumn("Code", typeof(string)) {
        ReadOnly = true
      });
      m_Data.Columns.Add(new DataColumn("Statement", typeof(string))
      {
        ReadOnly = true
      });
      foreach (var statement in statements) {
        m_Data.LoadDataRow(new object[] {
          statement.Code,
          statement.Statement
        }, true);
      }
      dgvStatements.DataSource = m_Data;
      dgvStatements.AutoResizeColumn(0);
      dgvStatements.Sort(dgvStatements.Columns["Code"], ListSortDirection.Ascending);
    }

    private void btnOK_Click(object sender, EventArgs e) {
      DialogResult = DialogResult.OK;
    }

    private void btnAddStatement_Click(object sender, EventArgs e) {
      // Appends each selected row's statement followed by a space, walking SelectedRows from its
      // last entry to its first; with nothing selected the text is unchanged.
      for (int i = dgvStatements.SelectedRows.Count - 1; i >= 0; i--) {
        txtPrecaution.Text += dgvStatements.SelectedRows[i].Cells["Statement"].Value.ToString() + " ";
      }
    }

    private void dgvStatements_CellDoubleClick(object sender, DataGridViewCellEventArgs e) {
      // Appends only when exactly one row is selected and the double-clicked row is that row, so
      // header clicks (row index -1) and multi-row selections add nothing.
      if (dgvStatements.SelectedRows.Count == 1 && e.RowIndex == dgvStatements.SelectedRows[0].Index) {
        txtPrecaution.Text += dgvStatements.SelectedRows[0].Cells["Statement"].Value.ToString() + " ";
      }
    }

    protected override void Dispose(bool disposing) {
      if (disposing) {
        if (components != null) {
          components.Dispose();
          if(m_Data != null) {
            m_Data.Dispose();
          }
        }
      }
      base.Dispose(disposing);
    }

    private void InitializeComponent() {
      ComponentResourceManager resources = new ComponentResourceManager(typeof(frmPrecautionaryStatements));
      this.scStatements = new SplitContainer();
      this.lblGHSPrecautionaryStatements = new Label();
      this.dgvStatements = new DataGridView();
      this.btnAddStatement = new Button();
      this.txtPrecaution = new TextBox();
      this.lblPrecautionaryStatements = new Label();
      this.btnOK = new Button();
      this.btnCancel = new Button();
      this.lblInstructions = new Label();
      this.scStatements.Panel1.SuspendLayout();
      this.scStatements.Panel2.SuspendLayout();
      this.scStatements.SuspendLayout();
      ((ISupportInitialize)this.dgvStatements).BeginInit();
      this.SuspendLayout();
      // 
      // scStatements
      // 
      resources.ApplyResources(this.scStatements, "scStatements");
      this.scStatements.Name = "scStatements";
      resources.ApplyResources(this.scStatements.Panel1, "scStatements.Panel1");
      this.scStatements.Panel1.Controls.Add(this.lblGHSPrecautionaryStatements);
      this.scStatements.Panel1.Controls.Add(this.dgvStatements);
      this.scStatements.Panel1.Controls.Add(this.btnAddStatement);
      resources.ApplyResources(this.scStatements.Panel2, "scStatements.Panel2");
      this.scStatements.Panel2.Controls.Add(this.txtPrecaution);
      this.scStatements.Panel2.Controls.Add(this.lblPrecautionaryStatements);
      // 
      // lblGHSPrecautionaryStatements
      // 
      resources.ApplyResources(this.lblGHSPrecautionaryStatements, "lblGHSPrecautionaryStatements");
      this.lblGHSPrecautionaryStatements.Name = "lblGHSPrecautionaryStatements";
      // 
      // dgvStatements
      // 
      resources.ApplyResources(this.dgvStatements, "dgvStatements");
      this.dgvStatements.AllowUserToAddRows = false;
      this.dgvStatements.AllowUserToDeleteRows = false;
      this.dgvStatements.AllowUserToResizeRows = false;
      this.dgvStatements.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill;
      this.dgvStatements.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
      this.dgvStatements.Name = "dgvStatements";
      this.dgvStatements.RowHeadersVisible = false;
      this.dgvStatements.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
      this.dgvStatements.CellDoubleClick += new DataGridViewCellEventHandler(this.dgvStatements_CellDoubleClick);
      // 
      // btnAddStatement
      // 
      resources.ApplyResources(this.btnAddStatement, "btnAddStatement");
      this.btnAddStatement.BackgroundImage = Resources.FillDownHS;
      this.btnAddStatement.Name = "btnAddStatement";
      this.btnAddStatement.UseVisualStyleBackColor = true;
      this.btnAddStatement.Click += new EventHandler(this.btnAddStatement_Click);
      // 
      // txtPrecaution
      // 
      resources.ApplyResources(this.txtPrecaution, "txtPrecaution");
      this.txtPrecaution.Name = "txtPrecaution";
      // 
      // lblPrecautionaryStatements
      // 
      resources.ApplyResources(this.lblPrecautionaryStatements, "lblPrecautionaryStatements");
      this.lblPrecautionaryStatements.Name = "lblPrecautionaryStatements";
      // 
      // btnOK
      // 
      resources.ApplyResources(this.btnOK, "btnOK");
      this.btnOK.Name = "btnOK";
      this.btnOK.UseVisualStyleBackColor = true;
      this.btnOK.Click += new EventHandler(this.btnOK_Click);
      // 
      // btnCancel
      // 
      resources.ApplyResources(this.btnCancel, "btnCancel");
      this.btnCancel.DialogResult = DialogResult.Cancel;
      this.btnCancel.Name = "btnCancel";
      this.btnCancel.UseVisualStyleBackColor = true;
      // 
      // lblInstructions
      // 
      resources.ApplyResources(this.lblInstructions, "lblInstructions");
      this.lblInstructions.Name = "lblInstructions";
      // 
      // frmPrecautionaryStatements
      // 
      this.AcceptButton = this.btnOK;
      resources.ApplyResources(this, "$this");
      this.AutoScaleMode = AutoScaleMode.Font;
      this.CancelButton = this.btnCancel;
      this.Controls.Add(this.scStatements);
      this.Controls.Add(this.lblInstructions);
      this.Controls.Add(this.btnCancel);
      this.Controls.Add(this.btnOK);
      this.Name = "frmPrecautionaryStatements";
      this.ShowIcon = false;
      this.ShowInTaskbar = false;
      this.Load += new EventHandler(this.frmPrecautionaryStatements_Load);
      this.scStatements.Panel1.ResumeLayout(false);
      this.scStatements.Panel1.PerformLayout();
      this.scStatements.Panel2.ResumeLayout(false);
      this.scStatements.Panel2.PerformLayout();
      this.scStatements.ResumeLayout(false);
      ((ISupportInitialize)this.dgvStatements).EndInit();
      this.ResumeLayout(false);
      this.PerformLayout();
    }
  }
}
#pragma warning restore 1591
