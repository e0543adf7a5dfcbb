using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace oblavia
{
    public partial class frmAddPPE : System.Windows.Forms.Form
    {
        //Form overrides dispose to clean up the component list.
        [System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        //Required by the Windows Form Designer
        private System.ComponentModel.IContainer components;

        //NOTE: The following procedure is required by the Windows Form Designer
        //It can be modified using the Windows Form Designer.  
        //Do not modify it using the code editor.
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            global::System.ComponentModel.ComponentResourceManager resources = new global::System.ComponentModel.ComponentResourceManager(typeof(frmAddPPE));
            this.pTranslations = new Panel();
            this.lblTranslations = new Label();
            this.txtPPEName = new TextBox();
            this.lblPPEName = new Label();
            this.tcPPE = new TabControl();
            this.tpDelete = new TabPage();
            this.btnEdit = new Button();
            this.lbPPE = new ListBox();
            this.btnDelete = new Button();
            this.tpAdd = new TabPage();
            this.btnUpdate = new Button();
            this.btnAdd = new Button();
            this.btnOK = new Button();
            this.pTranslations.SuspendLayout();
            this.tcPPE.SuspendLayout();
            this.tpDelete.SuspendLayout();
            this.tpAdd.SuspendLayout();
            this.SuspendLayout();
            // 
            // pTranslations
            // 
            resources.ApplyResources(this.pTranslations, "pTranslations");
            this.pTranslations.Controls.Add(this.lblTranslations);
            this.pTranslations.Name = "pTranslations";
            // 
            // lblTranslations
            // 
            resources.ApplyResources(this.lblTranslations, "lblTranslations");
            this.lblTranslations.Name = "lblTranslations";
            // 
            // txtPPEName
            // 
            resources.ApplyResources(this.txtPPEName, "txtPPEName");
            this.txtPPEName.Name = "txtPPEName";
            // 
            // lblPPEName
            // 
            resources.ApplyResources(this.lblPPEName, "lblPPEName");
            this.lblPPEName.Name = "lblPPEName";
            // 
            // tcPPE
            // 
            this.tcPPE.Controls.Add(this.tpDelete);
            this.tcPPE.Controls.Add(this.tpAdd);
            resources.ApplyResources(this.tcPPE, "tcPPE");
            this.tcPPE.Name = "tcPPE";
            this.tcPPE.SelectedIndex = 0;
            // 
            // tpDelete
            // 
            this.tpDelete.Controls.Add(this.btnEdit);
            this.tpDelete.Controls.Add(this.lbPPE);
            this.tpDelete.Controls.Add(this.btnDelete);
            resources.ApplyResources(this.tpDelete, "tpDelete");
            this.tpDelete.Name = "tpDelete";
            this.tpDelete.UseVisualStyleBackColor = true;
            // 
            // btnEdit
            // 
            resources.ApplyResources(this.btnEdit, "btnEdit");
            this.btnEdit.Name = "btnEdit";
            this.btnEdit.UseVisualStyleBackColor = true;
            this.btnEdit.Click += new System.EventHandler(this.btnEdit_Click);
            // 
            // lbPPE
            // 
            this.lbPPE.FormattingEnabled = true;
            resources.ApplyResources(this.lbPPE, "lbPPE");
            this.lbPPE.Name = "lbPPE";
            this.lbPPE.SelectedIndexChanged += new System.EventHandler(this.lbPPE_SelectedIndexChanged);
            // 
            // btnDelete
            // 
            resources.ApplyResources(this.btnDelete, "btnDelete");
            this.btnDelete.Name = "btnDelete";
            this.btnDelete.UseVisualStyleBackColor = true;
            this.btnDelete.Click += new System.EventHandler(this.btnDelete_Click);
            // 
            // tpAdd
            // 
            this.tpAdd.Controls.Add(this.btnUpdate);
            this.tpAdd.Controls.Add(this.btnAdd);
            this.tpAdd.Controls.Add(this.lblPPEName);
            this.tpAdd.Controls.Add(this.txtPPEName);
            this.tpAdd.Controls.Add(this.pTranslations);
            resources.ApplyResources(this.tpAdd, "tpAdd");
            this.tpAdd.Name = "tpAdd";
            this.tpAdd.UseVisualStyleBackColor = true;
            // 
            // btnUpdate
            // 
            resources.ApplyResources(this.btnUpdate, "btnUpdate");
            this.btnUpdate.Name = "btnUpdate";
            this.btnUpdate.UseVisualStyleBackColor = true;
            this.btnUpdate.Click += new System.EventHandler(this.btnUpdate_Click);
            // 
            // btnAdd
            // 
            resources.ApplyResources(this.btnAdd, "btnAdd");
            this.btnAdd.Name = "btnAdd";
            this.btnAdd.UseVisualStyleBackColor = true;
            this.btnAdd.Click += new System.EventHandler(this.btnAdd_Click);
            // 
            // btnOK
            // 
            resources.ApplyResources(this.btnOK, "btnOK");
            this.btnOK.Name = "btnOK";
            this.btnOK.UseVisualStyleBackColor = true;
            this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
            // 
            // frmAddPPE
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = AutoScaleMode.Font;
            this.Controls.Add(this.btnOK);
            this.Controls.Add(this.tcPPE);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmAddPPE";
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
            this.Load += new System.EventHandler(this.frmAddPPE_Load);
            this.pTranslations.ResumeLayout(false);
            this.pTranslations.PerformLayout();
            this.tcPPE.ResumeLayout(false);
            this.tpDelete.ResumeLayout(false);
            this.tpAdd.ResumeLayout(false);
            this.tpAdd.PerformLayout();
            this.ResumeLayout(false);

        }

        private Panel pTranslations;
        private TextBox txtPPEName;
        private Label lblPPEName;
        private Label lblTranslations;
        private TabControl tcPPE;
        private TabPage tpAdd;
        private TabPage tpDelete;
        private Button btnOK;
        private Button btnAdd;
        private Button btnDelete;
        private ListBox lbPPE;
        private Button btnUpdate;
        private Button btnEdit;

    }
}
