namespace oblavia.PipeMarking
{
    using System.ComponentModel;
    using System.Windows.Forms;

    partial class frmMain
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private IContainer components = null;

        #region Windows Form Designer generated code

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (this.components != null))
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmMain));
            this.cbToxicCorrosive = new System.Windows.Forms.ComboBox();
            this.cbCombustable = new System.Windows.Forms.ComboBox();
            this.lblDiameter = new System.Windows.Forms.Label();
            this.lblFontHeight = new System.Windows.Forms.Label();
            this.lblLength = new System.Windows.Forms.Label();
            this.cbDiameter = new System.Windows.Forms.ComboBox();
            this.txtFontHeight = new System.Windows.Forms.TextBox();
            this.txtLength = new System.Windows.Forms.TextBox();
            this.txtText = new System.Windows.Forms.TextBox();
            this.label1 = new System.Windows.Forms.Label();
            this.lvSymbols = new System.Windows.Forms.ListView();
            this.lblConversion = new System.Windows.Forms.Label();
            this.lblUnits = new System.Windows.Forms.Label();
            this.cbUnits = new System.Windows.Forms.ComboBox();
            this.txtHeight = new System.Windows.Forms.TextBox();
            this.lblHeight = new System.Windows.Forms.Label();
            this.lblScaledRatio = new System.Windows.Forms.Label();
            this.lblRatio = new System.Windows.Forms.Label();
            this.lbldbubw = new System.Windows.Forms.Label();
            this.lbldbuwb = new System.Windows.Forms.Label();
            this.lbldbuwp = new System.Windows.Forms.Label();
            this.lbldbuwg = new System.Windows.Forms.Label();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.rbLandscape = new System.Windows.Forms.RadioButton();
            this.rbPortrait = new System.Windows.Forms.RadioButton();
            this.cbPipeWrap = new System.Windows.Forms.CheckBox();
            this.cbTopPipe = new System.Windows.Forms.CheckBox();
            this.btnReset = new System.Windows.Forms.Button();
            this.cbFlammable = new System.Windows.Forms.ComboBox();
            this.cbFireQuenching = new System.Windows.Forms.ComboBox();
            this.cbOtherWater = new System.Windows.Forms.ComboBox();
            this.cbCompressedAir = new System.Windows.Forms.ComboBox();
            this.gbResize = new System.Windows.Forms.GroupBox();
            this.rbNone = new System.Windows.Forms.RadioButton();
            this.rbLabelToText = new System.Windows.Forms.RadioButton();
            this.rbTextToLabel = new System.Windows.Forms.RadioButton();
            this.gbArrows = new System.Windows.Forms.GroupBox();
            this.rbRight = new System.Windows.Forms.RadioButton();
            this.rbLeft = new System.Windows.Forms.RadioButton();
            this.rbBoth = new System.Windows.Forms.RadioButton();
            this.tcPipeMarking = new System.Windows.Forms.TabControl();
            this.tpPipeMarker = new System.Windows.Forms.TabPage();
            this.pnlPreview = new System.Windows.Forms.Panel();
            this.tpArrowWrap = new System.Windows.Forms.TabPage();
            this.arrowWrap = new oblavia.ArrowWrap();
            this.bgwLoadArrows = new System.ComponentModel.BackgroundWorker();
            this.groupBox1.SuspendLayout();
            this.gbResize.SuspendLayout();
            this.gbArrows.SuspendLayout();
            this.tcPipeMarking.SuspendLayout();
            this.tpPipeMarker.SuspendLayout();
            this.tpArrowWrap.SuspendLayout();
            this.SuspendLayout();
            // 
            // cbToxicCorrosive
            // 
            resources.ApplyResources(this.cbToxicCorrosive, "cbToxicCorrosive");
            this.cbToxicCorrosive.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(233)))), ((int)(((byte)(113)))), ((int)(((byte)(37)))));
            this.cbToxicCorrosive.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
            this.cbToxicCorrosive.FormattingEnabled = true;
            this.cbToxicCorrosive.Name = "cbToxicCorrosive";
            this.cbToxicCorrosive.DrawItem += new System.Windows.Forms.DrawItemEventHandler(this.cbColor_DrawItem);
            // 
            // cbCombustable
            // 
            resources.ApplyResources(this.cbCombustable, "cbCombustable");
            this.cbCombustable.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(80)))), ((int)(((byte)(42)))), ((int)(((byte)(41)))));
            this.cbCombustable.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
            this.cbCombustable.ForeColor = System.Drawing.Color.White;
            this.cbCombustable.FormattingEnabled = true;
            this.cbCombustable.Name = "cbCombustable";
            this.cbCombustable.DrawItem += new System.Windows.Forms.DrawItemEventHandler(this.cbColor_DrawItem);
            // 
            // lblDiameter
            // 
            resources.ApplyResources(this.lblDiameter, "lblDiameter");
            this.lblDiameter.Name = "lblDiameter";
            // 
            // lblFontHeight
            // 
            resources.ApplyResources(this.lblFontHeight, "lblFontHeight");
            this.lblFontHeight.Name = "lblFontHeight";
            // 
            // lblLength
            // 
            resources.ApplyResources(this.lblLength, "lblLength");
            this.lblLength.Name = "lblLength";
            // 
            // cbDiameter
            // 
            resources.ApplyResources(this.cbDiameter, "cbDiameter");
            this.cbDiameter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbDiameter.FormattingEnabled = true;
            this.cbDiameter.Name = "cbDiameter";
            this.cbDiameter.SelectedIndexChanged += new System.EventHandler(this.cbDiameter_SelectedIndexChanged);
            // 
            // txtFontHeight
            // 
            resources.ApplyResources(this.txtFontHeight, "txtFontHeight");
            this.txtFontHeight.Name = "txtFontHeight";
            this.txtFontHeight.TextChanged += new System.EventHandler(this.txtFontHeight_TextChanged);
            // 
            // txtLength
            // 
            resources.ApplyResources(this.txtLength, "txtLength");
            this.txtLength.Name = "txtLength";
            this.txtLength.TextChanged += new System.EventHandler(this.txtLength_TextChanged);
            // 
            // txtText
            // 
            resources.ApplyResources(this.txtText, "txtText");
            this.txtText.Name = "txtText";
            this.txtText.TextChanged += new System.EventHandler(this.txtText_TextChanged);
            // 
            // label1
            // 
            resources.ApplyResources(this.label1, "label1");
            this.label1.Name = "label1";
            // 
            // lvSymbols
            // 
            resources.ApplyResources(this.lvSymbols, "lvSymbols");
            this.lvSymbols.Activation = System.Windows.Forms.ItemActivation.OneClick;
            this.lvSymbols.HideSelection = false;
            this.lvSymbols.MultiSelect = false;
            this.lvSymbols.Name = "lvSymbols";
            this.lvSymbols.TileSize = new System.Drawing.Size(32, 32);
            this.lvSymbols.UseCompatibleStateImageBehavior = false;
            this.lvSymbols.View = System.Windows.Forms.View.Tile;
            this.lvSymbols.SelectedIndexChanged += new System.EventHandler(this.lvSymbols_SelectedIndexChanged);
            this.lvSymbols.DrawItem += new DrawListViewItemEventHandler(lvSymbols_DrawItem);
            // 
            // lblConversion
            // 
            resources.ApplyResources(this.lblConversion, "lblConversion");
            this.lblConversion.Name = "lblConversion";
            // 
            // lblUnits
            // 
            resources.ApplyResources(this.lblUnits, "lblUnits");
            this.lblUnits.Name = "lblUnits";
            // 
            // cbUnits
            // 
            resources.ApplyResources(this.cbUnits, "cbUnits");
            this.cbUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbUnits.FormattingEnabled = true;
            this.cbUnits.Name = "cbUnits";
            this.cbUnits.SelectedIndexChanged += new System.EventHandler(this.cbUnits_SelectedIndexChanged);
            // 
            // txtHeight
            // 
            resources.ApplyResources(this.txtHeight, "txtHeight");
            this.txtHeight.Name = "txtHeight";
            this.txtHeight.TextChanged += new System.EventHandler(this.txtHeight_TextChanged);
            // 
            // lblHeight
            // 
            resources.ApplyResources(this.lblHeight, "lblHeight");
            this.lblHeight.Name = "lblHeight";
            // 
            // lblScaledRatio
            // 
            resources.ApplyResources(this.lblScaledRatio, "lblScaledRatio");
            this.lblScaledRatio.Name = "lblScaledRatio";
            // 
            // lblRatio
            // 
            resources.ApplyResources(this.lblRatio, "lblRatio");
            this.lblRatio.Name = "lblRatio";
            // 
            // lbldbubw
            // 
            resources.ApplyResources(this.lbldbubw, "lbldbubw");
            this.lbldbubw.BackColor = System.Drawing.Color.White;
            this.lbldbubw.Name = "lbldbubw";
            // 
            // lbldbuwb
            // 
            resources.ApplyResources(this.lbldbuwb, "lbldbuwb");
            this.lbldbuwb.BackColor = System.Drawing.Color.Black;
            this.lbldbuwb.ForeColor = System.Drawing.Color.White;
            this.lbldbuwb.Name = "lbldbuwb";
            // 
            // lbldbuwp
            // 
            resources.ApplyResources(this.lbldbuwp, "lbldbuwp");
            this.lbldbuwp.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(51)))), ((int)(((byte)(42)))), ((int)(((byte)(135)))));
            this.lbldbuwp.ForeColor = System.Drawing.Color.White;
            this.lbldbuwp.Name = "lbldbuwp";
            // 
            // lbldbuwg
            // 
            resources.ApplyResources(this.lbldbuwg, "lbldbuwg");
            this.lbldbuwg.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(149)))), ((int)(((byte)(156)))), ((int)(((byte)(162)))));
            this.lbldbuwg.ForeColor = System.Drawing.Color.White;
            this.lbldbuwg.Name = "lbldbuwg";
            // 
            // groupBox1
            // 
            resources.ApplyResources(this.groupBox1, "groupBox1");
            this.groupBox1.Controls.Add(this.rbLandscape);
            this.groupBox1.Controls.Add(this.rbPortrait);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.TabStop = false;
            // 
            // rbLandscape
            // 
            resources.ApplyResources(this.rbLandscape, "rbLandscape");
            this.rbLandscape.Checked = true;
            this.rbLandscape.Name = "rbLandscape";
            this.rbLandscape.TabStop = true;
            this.rbLandscape.UseVisualStyleBackColor = true;
            this.rbLandscape.CheckedChanged += new System.EventHandler(this.rbPortrait_CheckedChanged);
            // 
            // rbPortrait
            // 
            resources.ApplyResources(this.rbPortrait, "rbPortrait");
            this.rbPortrait.Name = "rbPortrait";
            this.rbPortrait.TabStop = true;
            this.rbPortrait.UseVisualStyleBackColor = true;
            this.rbPortrait.CheckedChanged += new System.EventHandler(this.rbPortrait_CheckedChanged);
            // 
            // cbPipeWrap
            // 
            resources.ApplyResources(this.cbPipeWrap, "cbPipeWrap");
            this.cbPipeWrap.Name = "cbPipeWrap";
            this.cbPipeWrap.UseVisualStyleBackColor = true;
            this.cbPipeWrap.CheckedChanged += new System.EventHandler(this.cbPipeWrap_CheckedChanged);
            // 
            // cbTopPipe
            // 
            resources.ApplyResources(this.cbTopPipe, "cbTopPipe");
            this.cbTopPipe.Checked = true;
            this.cbTopPipe.CheckState = System.Windows.Forms.CheckState.Checked;
            this.cbTopPipe.Name = "cbTopPipe";
            this.cbTopPipe.UseVisualStyleBackColor = true;
            this.cbTopPipe.CheckedChanged += new System.EventHandler(this.cbTopPipe_CheckedChanged);
            // 
            // btnReset
            // 
            resources.ApplyResources(this.btnReset, "btnReset");
            this.btnReset.Name = "btnReset";
            this.btnReset.UseVisualStyleBackColor = true;
            this.btnReset.Click += new System.EventHandler(this.btnReset_Click);
            // 
            // cbFlammable
            // 
            resources.ApplyResources(this.cbFlammable, "cbFlammable");
            this.cbFlammable.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(207)))), ((int)(((byte)(9)))));
            this.cbFlammable.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
            this.cbFlammable.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbFlammable.ForeColor = System.Drawing.Color.Black;
            this.cbFlammable.FormattingEnabled = true;
            this.cbFlammable.Name = "cbFlammable";
            this.cbFlammable.DrawItem += new System.Windows.Forms.DrawItemEventHandler(this.cbColor_DrawItem);
            this.cbFlammable.SelectedIndexChanged += new System.EventHandler(this.cbColor_SelectedIndexChanged);
            // 
            // cbFireQuenching
            // 
            resources.ApplyResources(this.cbFireQuenching, "cbFireQuenching");
            this.cbFireQuenching.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(213)))), ((int)(((byte)(32)))), ((int)(((byte)(39)))));
            this.cbFireQuenching.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
            this.cbFireQuenching.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbFireQuenching.ForeColor = System.Drawing.Color.White;
            this.cbFireQuenching.FormattingEnabled = true;
            this.cbFireQuenching.Name = "cbFireQuenching";
            this.cbFireQuenching.DrawItem += new System.Windows.Forms.DrawItemEventHandler(this.cbColor_DrawItem);
            this.cbFireQuenching.SelectedIndexChanged += new System.EventHandler(this.cbColor_SelectedIndexChanged);
            // 
            // cbOtherWater
            // 
            resources.ApplyResources(this.cbOtherWater, "cbOtherWater");
            this.cbOtherWater.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(7)))), ((int)(((byte)(120)))), ((int)(((byte)(76)))));
            this.cbOtherWater.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
            this.cbOtherWater.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbOtherWater.ForeColor = System.Drawing.Color.White;
            this.cbOtherWater.FormattingEnabled = true;
            this.cbOtherWater.Name = "cbOtherWater";
            this.cbOtherWater.DrawItem += new System.Windows.Forms.DrawItemEventHandler(this.cbColor_DrawItem);
            this.cbOtherWater.SelectedIndexChanged += new System.EventHandler(this.cbColor_SelectedIndexChanged);
            // 
            // cbCompressedAir
            // 
            resources.ApplyResources(this.cbCompressedAir, "cbCompressedAir");
            this.cbCompressedAir.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(1)))), ((int)(((byte)(70)))), ((int)(((byte)(129)))));
            this.cbCompressedAir.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
            this.cbCompressedAir.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbCompressedAir.ForeColor = System.Drawing.Color.White;
            this.cbCompressedAir.FormattingEnabled = true;
            this.cbCompressedAir.Name = "cbCompressedAir";
            this.cbCompressedAir.DrawItem += new System.Windows.Forms.DrawItemEventHandler(this.cbColor_DrawItem);
            this.cbCompressedAir.SelectedIndexChanged += new System.EventHandler(this.cbColor_SelectedIndexChanged);
            // 
            // gbResize
            // 
            resources.ApplyResources(this.gbResize, "gbResize");
            this.gbResize.Controls.Add(this.rbNone);
            this.gbResize.Controls.Add(this.rbLabelToText);
            this.gbResize.Controls.Add(this.rbTextToLabel);
            this.gbResize.Name = "gbResize";
            this.gbResize.TabStop = false;
            // 
            // rbNone
            // 
            resources.ApplyResources(this.rbNone, "rbNone");
            this.rbNone.Name = "rbNone";
            this.rbNone.TabStop = true;
            this.rbNone.UseVisualStyleBackColor = true;
            this.rbNone.CheckedChanged += new System.EventHandler(this.rbNone_CheckedChanged);
            // 
            // rbLabelToText
            // 
            resources.ApplyResources(this.rbLabelToText, "rbLabelToText");
            this.rbLabelToText.Checked = true;
            this.rbLabelToText.Name = "rbLabelToText";
            this.rbLabelToText.TabStop = true;
            this.rbLabelToText.UseVisualStyleBackColor = true;
            this.rbLabelToText.CheckedChanged += new System.EventHandler(this.rbLabelToText_CheckedChanged);
            // 
            // rbTextToLabel
            // 
            resources.ApplyResources(this.rbTextToLabel, "rbTextToLabel");
            this.rbTextToLabel.Name = "rbTextToLabel";
            this.rbTextToLabel.TabStop = true;
            this.rbTextToLabel.UseVisualStyleBackColor = true;
            this.rbTextToLabel.CheckedChanged += new System.EventHandler(this.rbTextToLabel_CheckedChanged);
            // 
            // gbArrows
            // 
            resources.ApplyResources(this.gbArrows, "gbArrows");
            this.gbArrows.Controls.Add(this.rbRight);
            this.gbArrows.Controls.Add(this.rbLeft);
            this.gbArrows.Controls.Add(this.rbBoth);
            this.gbArrows.Name = "gbArrows";
            this.gbArrows.TabStop = false;
            // 
            // rbRight
            // 
            resources.ApplyResources(this.rbRight, "rbRight");
            this.rbRight.Name = "rbRight";
            this.rbRight.UseVisualStyleBackColor = true;
            this.rbRight.CheckedChanged += new System.EventHandler(this.rbRight_CheckedChanged);
            // 
            // rbLeft
            // 
            resources.ApplyResources(this.rbLeft, "rbLeft");
            this.rbLeft.Name = "rbLeft";
            this.rbLeft.UseVisualStyleBackColor = true;
            this.rbLeft.CheckedChanged += new System.EventHandler(this.rbLeft_CheckedChanged);
            // 
            // rbBoth
            // 
            resources.ApplyResources(this.rbBoth, "rbBoth");
            this.rbBoth.Checked = true;
            this.rbBoth.Name = "rbBoth";
            this.rbBoth.TabStop = true;
            this.rbBoth.UseVisualStyleBackColor = true;
            this.rbBoth.CheckedChanged += new System.EventHandler(this.rbBoth_CheckedChanged);
            // 
            // tcPipeMarking
            // 
            resources.ApplyResources(this.tcPipeMarking, "tcPipeMarking");
            this.tcPipeMarking.Controls.Add(this.tpPipeMarker);
            this.tcPipeMarking.Controls.Add(this.tpArrowWrap);
            this.tcPipeMarking.Name = "tcPipeMarking";
            this.tcPipeMarking.SelectedIndex = 0;
            // 
            // tpPipeMarker
            // 
            this.tpPipeMarker.BackColor = System.Drawing.SystemColors.GrayText;
            this.tpPipeMarker.Controls.Add(this.pnlPreview);
            this.tpPipeMarker.Controls.Add(this.gbArrows);
            this.tpPipeMarker.Controls.Add(this.btnReset);
            this.tpPipeMarker.Controls.Add(this.gbResize);
            this.tpPipeMarker.Controls.Add(this.cbToxicCorrosive);
            this.tpPipeMarker.Controls.Add(this.cbFlammable);
            this.tpPipeMarker.Controls.Add(this.cbTopPipe);
            this.tpPipeMarker.Controls.Add(this.cbCombustable);
            this.tpPipeMarker.Controls.Add(this.cbPipeWrap);
            this.tpPipeMarker.Controls.Add(this.cbFireQuenching);
            this.tpPipeMarker.Controls.Add(this.groupBox1);
            this.tpPipeMarker.Controls.Add(this.cbOtherWater);
            this.tpPipeMarker.Controls.Add(this.lbldbuwg);
            this.tpPipeMarker.Controls.Add(this.cbCompressedAir);
            this.tpPipeMarker.Controls.Add(this.lbldbuwp);
            this.tpPipeMarker.Controls.Add(this.lbldbuwb);
            this.tpPipeMarker.Controls.Add(this.lblDiameter);
            this.tpPipeMarker.Controls.Add(this.lbldbubw);
            this.tpPipeMarker.Controls.Add(this.lblFontHeight);
            this.tpPipeMarker.Controls.Add(this.lblRatio);
            this.tpPipeMarker.Controls.Add(this.lblLength);
            this.tpPipeMarker.Controls.Add(this.lblScaledRatio);
            this.tpPipeMarker.Controls.Add(this.txtHeight);
            this.tpPipeMarker.Controls.Add(this.cbDiameter);
            this.tpPipeMarker.Controls.Add(this.lblHeight);
            this.tpPipeMarker.Controls.Add(this.txtFontHeight);
            this.tpPipeMarker.Controls.Add(this.lblConversion);
            this.tpPipeMarker.Controls.Add(this.txtLength);
            this.tpPipeMarker.Controls.Add(this.lblUnits);
            this.tpPipeMarker.Controls.Add(this.txtText);
            this.tpPipeMarker.Controls.Add(this.cbUnits);
            this.tpPipeMarker.Controls.Add(this.label1);
            this.tpPipeMarker.Controls.Add(this.lvSymbols);
            resources.ApplyResources(this.tpPipeMarker, "tpPipeMarker");
            this.tpPipeMarker.Name = "tpPipeMarker";
            // 
            // pnlPreview
            // 
            this.pnlPreview.BackColor = System.Drawing.Color.Black;
            this.pnlPreview.Name = "pnlPreview";
            this.pnlPreview.Paint += new System.Windows.Forms.PaintEventHandler(this.pnlPreview_Paint);
            resources.ApplyResources(this.pnlPreview, "pnlPreview");
            // 
            // tpArrowWrap
            // 
            this.tpArrowWrap.BackColor = System.Drawing.SystemColors.GrayText;
            this.tpArrowWrap.Controls.Add(this.arrowWrap);
            resources.ApplyResources(this.tpArrowWrap, "tpArrowWrap");
            this.tpArrowWrap.Name = "tpArrowWrap";
            // 
            // arrowWrap
            // 
            this.arrowWrap.BackColor = System.Drawing.SystemColors.GrayText;
            resources.ApplyResources(this.arrowWrap, "arrowWrap");
            this.arrowWrap.Name = "arrowWrap";
            this.arrowWrap.WrapBackColor = System.Drawing.Color.White;
            this.arrowWrap.WrapForeColor = System.Drawing.Color.Black;
            // 
            // bgwLoadArrows
            // 
            this.bgwLoadArrows.WorkerReportsProgress = true;
            this.bgwLoadArrows.DoWork += new System.ComponentModel.DoWorkEventHandler(this.bgwLoadArrows_DoWork);
            this.bgwLoadArrows.ProgressChanged += new System.ComponentModel.ProgressChangedEventHandler(this.bgwLoadArrows_ProgressChanged);
            // 
            // frmMain
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
            this.BackColor = System.Drawing.SystemColors.GrayText;
            this.ControlBox = false;
            this.Controls.Add(this.tcPipeMarking);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmMain";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
            this.Load += new System.EventHandler(this.frmMain_Load);
            this.Shown += new System.EventHandler(this.frmMain_Shown);
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            this.gbResize.ResumeLayout(false);
            this.gbResize.PerformLayout();
            this.gbArrows.ResumeLayout(false);
            this.gbArrows.PerformLayout();
            this.tcPipeMarking.ResumeLayout(false);
            this.tpPipeMarker.ResumeLayout(false);
            this.tpPipeMarker.PerformLayout();
            this.tpArrowWrap.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion

        private ComboBox cbToxicCorrosive;
        private ComboBox cbCombustable;
        private Label lblDiameter;
        private Label lblFontHeight;
        private Label lblLength;
        private ComboBox cbDiameter;
        private TextBox txtFontHeight;
        private TextBox txtLength;
        private TextBox txtText;
        private Label label1;
        private ListView lvSymbols;
        private Label lblConversion;
        private Label lblUnits;
        private ComboBox cbUnits;
        private TextBox txtHeight;
        private Label lblHeight;
        private Label lblScaledRatio;
        private Label lblRatio;
        private Label lbldbubw;
        private Label lbldbuwb;
        private Label lbldbuwp;
        private Label lbldbuwg;
        private GroupBox groupBox1;
        private RadioButton rbLandscape;
        private RadioButton rbPortrait;
        private CheckBox cbPipeWrap;
        private CheckBox cbTopPipe;
        private Button btnReset;
        private ComboBox cbFlammable;
        private ComboBox cbFireQuenching;
        private ComboBox cbOtherWater;
        private ComboBox cbCompressedAir;
        private GroupBox gbResize;
        private RadioButton rbNone;
        private RadioButton rbLabelToText;
        private RadioButton rbTextToLabel;
        private GroupBox gbArrows;
        private RadioButton rbRight;
        private RadioButton rbLeft;
        private RadioButton rbBoth;
        private TabControl tcPipeMarking;
        private TabPage tpPipeMarker;
        private TabPage tpArrowWrap;
        private ArrowWrap arrowWrap;
        private BackgroundWorker bgwLoadArrows;
        private Panel pnlPreview;
    }
}
