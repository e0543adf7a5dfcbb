namespace oblavia.PipeMarking
{
    partial class frmSupplySize
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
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
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmSupplySize));
            this.lblConversion = new System.Windows.Forms.Label();
            this.lblWidth = new System.Windows.Forms.Label();
            this.lblUnits = new System.Windows.Forms.Label();
            this.txtWidth = new System.Windows.Forms.TextBox();
            this.cbUnits = new System.Windows.Forms.ComboBox();
            this.btnOK = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.cbPrinters = new System.Windows.Forms.ComboBox();
            this.lblPrinter = new System.Windows.Forms.Label();
            this.btnPrinterProperties = new System.Windows.Forms.Button();
            this.rbPagePerLetter = new System.Windows.Forms.RadioButton();
            this.rbPagePerLength = new System.Windows.Forms.RadioButton();
            this.ttTips = new System.Windows.Forms.ToolTip(this.components);
            this.txtMaxLength = new System.Windows.Forms.TextBox();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.txtOverlap = new System.Windows.Forms.TextBox();
            this.lblOverlap = new System.Windows.Forms.Label();
            this.btnPrintPreview = new System.Windows.Forms.Button();
            this.groupBox1.SuspendLayout();
            this.SuspendLayout();
            // 
            // lblConversion
            // 
            resources.ApplyResources(this.lblConversion, "lblConversion");
            this.lblConversion.Name = "lblConversion";
            this.ttTips.SetToolTip(this.lblConversion, resources.GetString("lblConversion.ToolTip"));
            // 
            // lblWidth
            // 
            resources.ApplyResources(this.lblWidth, "lblWidth");
            this.lblWidth.Name = "lblWidth";
            this.ttTips.SetToolTip(this.lblWidth, resources.GetString("lblWidth.ToolTip"));
            // 
            // lblUnits
            // 
            resources.ApplyResources(this.lblUnits, "lblUnits");
            this.lblUnits.Name = "lblUnits";
            this.ttTips.SetToolTip(this.lblUnits, resources.GetString("lblUnits.ToolTip"));
            // 
            // txtWidth
            // 
            resources.ApplyResources(this.txtWidth, "txtWidth");
            this.txtWidth.Name = "txtWidth";
            this.ttTips.SetToolTip(this.txtWidth, resources.GetString("txtWidth.ToolTip"));
            this.txtWidth.TextChanged += new System.EventHandler(this.txtWidth_TextChanged);
            // 
            // cbUnits
            // 
            resources.ApplyResources(this.cbUnits, "cbUnits");
            this.cbUnits.FormattingEnabled = true;
            this.cbUnits.Name = "cbUnits";
            this.ttTips.SetToolTip(this.cbUnits, resources.GetString("cbUnits.ToolTip"));
            this.cbUnits.SelectedIndexChanged += new System.EventHandler(this.cbUnits_SelectedIndexChanged);
            // 
            // btnOK
            // 
            resources.ApplyResources(this.btnOK, "btnOK");
            this.btnOK.Name = "btnOK";
            this.ttTips.SetToolTip(this.btnOK, resources.GetString("btnOK.ToolTip"));
            this.btnOK.UseVisualStyleBackColor = true;
            this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
            // 
            // btnCancel
            // 
            resources.ApplyResources(this.btnCancel, "btnCancel");
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Name = "btnCancel";
            this.ttTips.SetToolTip(this.btnCancel, resources.GetString("btnCancel.ToolTip"));
            this.btnCancel.UseVisualStyleBackColor = true;
            // 
            // cbPrinters
            // 
            resources.ApplyResources(this.cbPrinters, "cbPrinters");
            this.cbPrinters.FormattingEnabled = true;
            this.cbPrinters.Name = "cbPrinters";
            this.ttTips.SetToolTip(this.cbPrinters, resources.GetString("cbPrinters.ToolTip"));
            this.cbPrinters.SelectedIndexChanged += new System.EventHandler(this.cbPrinters_SelectedIndexChanged);
            // 
            // lblPrinter
            // 
            resources.ApplyResources(this.lblPrinter, "lblPrinter");
            this.lblPrinter.Name = "lblPrinter";
            this.ttTips.SetToolTip(this.lblPrinter, resources.GetString("lblPrinter.ToolTip"));
            // 
            // btnPrinterProperties
            // 
            resources.ApplyResources(this.btnPrinterProperties, "btnPrinterProperties");
            this.btnPrinterProperties.Name = "btnPrinterProperties";
            this.ttTips.SetToolTip(this.btnPrinterProperties, resources.GetString("btnPrinterProperties.ToolTip"));
            this.btnPrinterProperties.UseVisualStyleBackColor = true;
            this.btnPrinterProperties.Click += new System.EventHandler(this.btnPrinterProperties_Click);
            // 
            // rbPagePerLetter
            // 
            resources.ApplyResources(this.rbPagePerLetter, "rbPagePerLetter");
            this.rbPagePerLetter.Checked = true;
            this.rbPagePerLetter.Name = "rbPagePerLetter";
            this.rbPagePerLetter.TabStop = true;
            this.ttTips.SetToolTip(this.rbPagePerLetter, resources.GetString("rbPagePerLetter.ToolTip"));
            this.rbPagePerLetter.UseVisualStyleBackColor = true;
            // 
            // rbPagePerLength
            // 
            resources.ApplyResources(this.rbPagePerLength, "rbPagePerLength");
            this.rbPagePerLength.Name = "rbPagePerLength";
            this.ttTips.SetToolTip(this.rbPagePerLength, resources.GetString("rbPagePerLength.ToolTip"));
            this.rbPagePerLength.UseVisualStyleBackColor = true;
            this.rbPagePerLength.CheckedChanged += new System.EventHandler(this.rbPagePerLength_CheckedChanged);
            // 
            // txtMaxLength
            // 
            resources.ApplyResources(this.txtMaxLength, "txtMaxLength");
            this.txtMaxLength.Name = "txtMaxLength";
            this.ttTips.SetToolTip(this.txtMaxLength, resources.GetString("txtMaxLength.ToolTip"));
            this.txtMaxLength.TextChanged += new System.EventHandler(this.txtMaxLength_TextChanged);
            // 
            // groupBox1
            // 
            resources.ApplyResources(this.groupBox1, "groupBox1");
            this.groupBox1.Controls.Add(this.txtOverlap);
            this.groupBox1.Controls.Add(this.rbPagePerLetter);
            this.groupBox1.Controls.Add(this.lblOverlap);
            this.groupBox1.Controls.Add(this.rbPagePerLength);
            this.groupBox1.Controls.Add(this.txtMaxLength);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.TabStop = false;
            this.ttTips.SetToolTip(this.groupBox1, resources.GetString("groupBox1.ToolTip"));
            // 
            // txtOverlap
            // 
            resources.ApplyResources(this.txtOverlap, "txtOverlap");
            this.txtOverlap.Name = "txtOverlap";
            this.ttTips.SetToolTip(this.txtOverlap, resources.GetString("txtOverlap.ToolTip"));
            this.txtOverlap.TextChanged += new System.EventHandler(this.txtOverlap_TextChanged);
            // 
            // lblOverlap
            // 
            resources.ApplyResources(this.lblOverlap, "lblOverlap");
            this.lblOverlap.Name = "lblOverlap";
            this.ttTips.SetToolTip(this.lblOverlap, resources.GetString("lblOverlap.ToolTip"));
            // 
            // btnPrintPreview
            // 
            resources.ApplyResources(this.btnPrintPreview, "btnPrintPreview");
            this.btnPrintPreview.Name = "btnPrintPreview";
            this.ttTips.SetToolTip(this.btnPrintPreview, resources.GetString("btnPrintPreview.ToolTip"));
            this.btnPrintPreview.UseVisualStyleBackColor = true;
            this.btnPrintPreview.Click += new System.EventHandler(this.btnPrintPreview_Click);
            // 
            // frmSupplySize
            // 
            this.AcceptButton = this.btnOK;
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.btnCancel;
            this.Controls.Add(this.btnPrintPreview);
            this.Controls.Add(this.groupBox1);
            this.Controls.Add(this.btnPrinterProperties);
            this.Controls.Add(this.lblPrinter);
            this.Controls.Add(this.cbPrinters);
            this.Controls.Add(this.lblConversion);
            this.Controls.Add(this.lblWidth);
            this.Controls.Add(this.lblUnits);
            this.Controls.Add(this.txtWidth);
            this.Controls.Add(this.cbUnits);
            this.Controls.Add(this.btnOK);
            this.Controls.Add(this.btnCancel);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmSupplySize";
            this.ShowInTaskbar = false;
            this.ttTips.SetToolTip(this, resources.GetString("$this.ToolTip"));
            this.Load += new System.EventHandler(this.frmSupplySize_Load);
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.Label lblConversion;
        private System.Windows.Forms.Label lblWidth;
        private System.Windows.Forms.Label lblUnits;
        private System.Windows.Forms.TextBox txtWidth;
        private System.Windows.Forms.ComboBox cbUnits;
        private System.Windows.Forms.Button btnOK;
        private System.Windows.Forms.Button btnCancel;
        private System.Windows.Forms.ComboBox cbPrinters;
        private System.Windows.Forms.Label lblPrinter;
        private System.Windows.Forms.Button btnPrinterProperties;
        private System.Windows.Forms.RadioButton rbPagePerLetter;
        private System.Windows.Forms.ToolTip ttTips;
        private System.Windows.Forms.RadioButton rbPagePerLength;
        private System.Windows.Forms.TextBox txtMaxLength;
        private System.Windows.Forms.GroupBox groupBox1;
        private System.Windows.Forms.Label lblOverlap;
        private System.Windows.Forms.TextBox txtOverlap;
        private System.Windows.Forms.Button btnPrintPreview;
    }
}
