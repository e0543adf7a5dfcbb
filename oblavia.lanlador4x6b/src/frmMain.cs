/*
 * Form for a 600 by 400 label that both edits the label on screen and prints it. The constructor
 * builds two label objects, sets up the print document and restores the grid and border toggles
 * from settings. On print, pDoc_PrintPage remembers the printer, rotates portrait pages and
 * applies the calibration offsets. It then calls DrawLabel, which paints the label from the
 * positions of the form's controls. MeasureCheckBoxes estimates how tall the PPE list needs to be,
 * and testData checks the equipment ID before the label is accepted.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Text.RegularExpressions;
using System.Windows.Forms;

using printlib;

using oblavia.lanlador4x6b.Properties;

namespace oblavia.lanlador4x6b
{
    public class frmMain: frmLanlador
    {
        private System.ComponentModel.IContainer components;

        public frmMain(MainControl mc)
            : base()
        {
            InitializeComponent();
            // The handler is hooked before dtpDate is made visible, so a change of visibility
            // there also resizes listViewPPE.
            dtpDate.VisibleChanged += dtpDate_VisibleChanged;
            pbSymbol.Image = new SvgImage(oblavia.Properties.Resources.Danger_white_svg);

            this.mc = mc;

            dtpDate.Visible = true;

            addPPECheckBoxes();

            setProjectNames(mc.Projects);
            setLanguages(mc.Languages);
            MonoSupport.AssignPreferredPrinter(pDoc.PrinterSettings, Settings.Default.preferredprinter);
            currentLabel = new lanlador(600, 400, true);
            newLabel = new lanlador(600, 400, true);

            if (!MonoSupport.IsRunningOnMono)
                pDoc.DefaultPageSettings.Landscape = currentLabel.Landscape;
            // PaperSize takes width and then height, so the paper is declared 400 wide and 600
            // tall, in hundredths of an inch. pDoc_PrintPage rotates the drawing onto it when the
            // page is not landscape.
            pDoc.DefaultPageSettings.PaperSize = new System.Drawing.Printing.PaperSize(mc.ModuleName, currentLabel.Height, currentLabel.Width);
            pDoc.PrintPage += pDoc_PrintPage;

            // Each handler is hooked before Checked is loaded from settings, so a loaded change
            // runs the handler. setGridLineVisibility and setBordersVisibility are also called
            // directly, because no event fires when the loaded value equals the current one.
            gridToolStripMenuItem.CheckedChanged += gridToolStripMenuItem_Click;
            gridToolStripMenuItem.Checked = Settings.Default.blackbarson;
            borderToolStripMenuItem.CheckedChanged += borderToolStripMenuItem_Click;
            borderToolStripMenuItem.Checked = Settings.Default.BordersVisible;
            setGridLineVisibility();
            setBordersVisibility();

            lblFlashProtection.Width = 290;
            lblFlashProtection.Height = 28;

        }

        void dtpDate_VisibleChanged(object sender, EventArgs e)
        {
            // When the date row is visible, the list stretches down to txtLimited; otherwise it
            // stretches to txtRestricted.
            if (dtpDate.Visible)
                listViewPPE.Height = txtLimited.Bottom - listViewPPE.Top;
            else
                listViewPPE.Height = txtRestricted.Bottom - listViewPPE.Top;
        }

        protected override void SetupPrintDocument(string printerName, lanlador lbl)
        {
            base.SetupPrintDocument(printerName, lbl);

            pDoc.PrintPage += pDoc_PrintPage;
        }

        protected override void addPPECheckBoxes()
        {
            if (DesignMode)
                return;
            base.addPPECheckBoxes();
        }

        private void pDoc_PrintPage(object sender, System.Drawing.Printing.PrintPageEventArgs e)
        {
            // m_IsPreview holds only while this page is drawn and is reset to false at the end of
            // the method.
            m_IsPreview = ((System.Drawing.Printing.PrintDocument)sender).PrintController.IsPreview;
            // A valid printer that differs from the stored one becomes the new preferred printer,
            // which the constructor hands to MonoSupport.AssignPreferredPrinter next time.
            if (pDoc.PrinterSettings.PrinterName != Settings.Default.preferredprinter && pDoc.PrinterSettings.IsValid)
            {
                Settings.Default.preferredprinter = pDoc.PrinterSettings.PrinterName;
                if (MonoSupport.IsRunningOnMono)
                    Settings.Default.SaveMono();
                else
                    Settings.Default.Save();
            }

            if (!e.PageSettings.Landscape)
            {
                // Only Mono, when not previewing, draws in points, as its print surface needs.
                if (MonoSupport.IsRunningOnMono && !m_IsPreview)
                {
                    MonoSupport.PrintInPoints(e.Graphics);
                }
                // Both transforms are prepended, so each point is rotated first and then moved:
                // (x, y) becomes (y, H − x), where H is the page height. Label point (0, 0) lands
                // at the page's bottom-left, and label x runs up the page.
                e.Graphics.TranslateTransform(0, e.PageBounds.Height, System.Drawing.Drawing2D.MatrixOrder.Prepend);
                e.Graphics.RotateTransform(-90, System.Drawing.Drawing2D.MatrixOrder.Prepend);
            }
            // Prepended by default, so the offsets are added in label coordinates before the
            // rotation above.
            e.Graphics.TranslateTransform(mc.XOffset, mc.YOffset);
            DrawLabel(printLabel, e.Graphics);
            m_IsPreview = false;
        }

        public override void DrawLabel(lanlador label, Graphics g)
        {
            Font tempfont;

            tempfont = FontSupport.GetResizedFont(g, lblDanger.Text, lblDanger.Font, lblDanger.Bounds);
            StringFormat centeralign = new StringFormat();
            centeralign.Alignment = StringAlignment.Center;
            centeralign.LineAlignment = StringAlignment.Center;
            RectangleF lblheadingrect = new RectangleF(lblHeading.Left, lblHeading.Top, lblHeading.Width, lblHeading.Height);
            // The heading is drawn before the optional header fill, which can paint over any part
            // of it that lies inside pHeader.Bounds.
            g.DrawText(lblHeading.Text, lblHeading.Font, Brushes.Black, lblheadingrect, centeralign);

            /// ---- For full color printing

            if (oblavia.Properties.Settings.Default.PrintFullColor)
            {
                // Only danger levels 2, 1 and 0 get a fill colour. Any other level leaves the
                // header unfilled.
                if (label.DangerLevel == 2)
                    g.FillRectangle(new SolidBrush(System.Drawing.Color.FromArgb(255, 237, 56)), pHeader.Bounds);
                else if (label.DangerLevel == 1)
                    g.FillRectangle(new SolidBrush(System.Drawing.Color.FromArgb(255, 153, 0)), pHeader.Bounds);
                else if (label.DangerLevel == 0)
                    g.FillRectangle(new SolidBrush(System.Drawing.Color.FromArgb(206, 17, 38)), pHeader.Bounds);
            }

            // ShiftLabel gets the label being drawn here and currentLabel again at the end, so
            // everything drawn in between runs after the shift for the drawn label.
            ShiftLabel(label);
            printControl(g, lblFlashProtection, lblFlashProtection.Text);
            PrintFlashProtectionGroup(label, g);

            //Single row CATEGORY RATING (on the right)
            if (label.ShowCategory != 0)
            {
                SizeF checksCaptionSize = g.MeasureString(lblPPEChecks.Text, lblPPEChecks.Font);
                SizeF categorySize = g.MeasureString(label.MinArcRatingPPE, lblPPECategory.Font);
                PointF checksCategoryLocation = new PointF(listViewPPE.Right - categorySize.Width - checksCaptionSize.Width, lblPPEChecks.Top);
                StringFormat textFormat = new StringFormat();
                textFormat.Alignment = StringAlignment.Far;
                textFormat.LineAlignment = StringAlignment.Center;

                StringFormat textFormat2 = new StringFormat();
                textFormat2.Alignment = StringAlignment.Near;
                textFormat2.LineAlignment = StringAlignment.Center;

                // The caption is right-aligned within a box of its own measured size at
                // lblPPEChecks. The rating is left-aligned at lblPPECategory, raised 1 and widened
                // by 4.
                g.DrawText(lblPPEChecks.Text, lblPPEChecks.Font, Brushes.Black, new RectangleF(lblPPEChecks.Left, lblPPEChecks.Top, checksCaptionSize.Width, checksCaptionSize.Height), textFormat);
                g.DrawText(label.MinArcRatingPPE, lblPPECategory.Font, Brushes.Black, new RectangleF(lblPPECategory.Left, lblPPECategory.Top - 1, lblPPECategory.Width + 4, lblPPECategory.Height), textFormat2);
            }
            printCheckboxes(g, label);

            printControl(g, lblShockProtection, lblShockProtection.Text);
            string shockText = string.Empty;
            if (System.Convert.ToBoolean(label.IsAC))
            {
                // If the localized template contains "[value]", the voltage replaces it; otherwise
                // the voltage is put in front. For example, "shock at [value]" with VAC "230"
                // gives "shock at 230", and then " " plus Condition is added.
                shockText = mc.StringTable["vacshockhazardwhen"].ToString();
                if (shockText.Contains("[value]"))
                    shockText = shockText.Replace("[value]", label.VAC);
                else
                    shockText = label.VAC + " " + shockText;
                shockText += " " + label.Condition;
            }
            else
            {
                shockText = mc.StringTable["vdcshockhazardwhen"].ToString();
                if (shockText.Contains("[value]"))
                    shockText = shockText.Replace("[value]", label.VAC);
                else
                    shockText = label.VAC + " " + shockText;
                shockText += " " + label.Condition;
            }

            printControl(g, lblVacShock, shockText);
            PrintLRPGroup(label, g);
            PrintStringsSameRow(g, lblEquipmentID, txtEquipmentid, lblEquipmentID.Text, label.EquipmentID);

            /// For live date
            if (dtpDate.Visible)
            {
                // The anchor is 10 units inside dtpDate's right edge and 5 above its vertical
                // middle. The date part is passed before the caption.
                PointF pt = new PointF(dtpDate.Right - 10, dtpDate.Top + dtpDate.Height / 2 - 5);
                var val1 = new TextPart() { String = lblDateOfAssessment.Text, Font = lblDateOfAssessment.Font };
                var val2 = new TextPart() { String = ConvertDateOfAssessmentToString(label.DateOfAssessment), Font = dtpDate.Font };
                PrintTextPartsSameRowGrowRtl(g, pt, 10, val2, val1);
            }

            Pen pen = new Pen(Brushes.Black, 4);

            if (gridToolStripMenuItem.Checked)
            {
                g.DrawLine(pen, lsTop.Left, lsTop.Top, lsTop.Width, lsTop.Top);
                g.DrawLine(pen, lsBottom.Left, lsBottom.Top, lsBottom.Width, lsBottom.Top);
                // The middle grid line is vertical and runs through the horizontal centre of
                // lsMiddle.
                g.DrawLine(pen, lsMiddle.Left + lsMiddle.Width / 2, lsMiddle.Top, lsMiddle.Left + lsMiddle.Width / 2, lsMiddle.Height + lsMiddle.Top);
            }

            if (borderToolStripMenuItem.Checked)
            {
                // Each border is a 4-wide line drawn through the centre of its thin border label.
                g.DrawLine(pen, lblTop.Left, lblTop.Top + lblTop.Height / 2, lblTop.Right, lblTop.Top + lblTop.Height / 2);
                g.DrawLine(pen, lblRight.Right - lblRight.Width / 2, lblRight.Top, lblRight.Right - lblRight.Width / 2, lblRight.Bottom);
                g.DrawLine(pen, lblBottom.Left, lblBottom.Bottom - lblBottom.Height / 2, lblBottom.Right, lblBottom.Bottom - lblBottom.Height / 2);
                g.DrawLine(pen, lblLeft.Left + lblLeft.Width / 2, lblLeft.Top, lblLeft.Left + lblLeft.Width / 2, lblLeft.Bottom);
            }

            ShiftLabel(currentLabel);
            // The signal word and symbol are drawn for every danger level except 3.
            if (label.DangerLevel != 3)
                DrawSignalWordAndSymbol(g, 480, label);
        }

        /// <summary>
        /// Returns an estimated pixel height for the PPE list: a base of 16, plus for each required
        /// item its wrapped line count times the font height plus 4. The width available per line
        /// is the list width minus the font height plus 2.
        /// </summary>
        protected override float MeasureCheckBoxes(Graphics g, Hashtable labelppe)
        {
            int desiredHeight = 16;
            foreach (var ppeItem in ppeItemList)
            {
                if ((labelppe[ppeItem.Name] as ppe).Required)
                {
                    var thissize = g.MeasureString(ppeItem.Text, listViewPPE.Font).Width * 1.0416667f;
                    // Lines are the scaled width divided by the available width, rounded down,
                    // plus one when more than 2 units are left over. For example, with 264
                    // available, 300 gives 1 line plus a remainder of 36, so 2 lines; 265 leaves a
                    // remainder of 1 and stays at 1 line.
                    var lines = (int)(thissize / (listViewPPE.Width - (listViewPPE.Font.Height + 2)));
                    if (thissize - (listViewPPE.Width - (listViewPPE.Font.Height + 2)) * lines > 2)
                        lines++;
                    desiredHeight += listViewPPE.Font.Height * lines + 4;
                }
            }
            // When the date row is shown, one more line of the date font's height is added to the
            // total.
            if (dtpDate.Visible)
                desiredHeight += dtpDate.Font.Height;
            return desiredHeight;
        }

        private void gridToolStripMenuItem_Click(object sender, EventArgs e)
        {
            setGridLineVisibility();
            // setGridLineVisibility runs before the value is saved, so the screen updates even if
            // saving fails.
            Settings.Default.blackbarson = gridToolStripMenuItem.Checked;

            if (MonoSupport.IsRunningOnMono)
                Settings.Default.SaveMono();
            else
                Settings.Default.Save();
        }

        private void borderToolStripMenuItem_Click(object sender, EventArgs e)
        {
            setBordersVisibility();
            Settings.Default.BordersVisible = borderToolStripMenuItem.Checked;
            Settings.Default.SaveXPlat();
        }

        private void setGridLineVisibility()
        {
            lsBottom.Visible = lsTop.Visible = lsMiddle.Visible = gridToolStripMenuItem.Checked;
        }

        private void setBordersVisibility()
        {
            lblTop.Visible = lblRight.Visible = lblBottom.Visible = lblLeft.Visible = borderToolStripMenuItem.Checked;
        }

        private void frmMain_Load(object sender, EventArgs e)
        {
            if (DesignMode)
                return;
            // Skipped in the designer, where the base form's mode logic should not run.
            setMode(DisplayMode.Creation);
        }

        protected override void setLanguageText()
        {
            base.setLanguageText();

            scaleDanger();

            // Stretches the equipment box so it ends exactly at dtpDate's right edge.
            txtEquipmentid.Width = dtpDate.Right - txtEquipmentid.Left;
        }

        protected override bool testData()
        {
            // IsMatch looks anywhere in the text for a letter followed by two word characters.
            // "x1AB" passes because "AB" plus the next character would match, and "12" fails.
            Regex equipRegex = new Regex(@"[a-zA-Z]\w\w");
            if (equipRegex.IsMatch(txtEquipmentid.Text))
                return true;
            else
            {
                MessageBox.Show(Localizable.EquipmentNameError, mc.ModuleName, MessageBoxButtons.OK);
                return false;
            }
        }

        public override lanlador getLabel()
        {
            lanlador label = base.getLabel();
            // Forces the same 600 by 400 size as MainControl.DieSize, whatever the base returned.
            label.Width = 600;
            label.Height = 400;
            return label;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Sets positions and sizes for controls this form inherits, so they fit a label area of
        /// about 600 by 400 inside an 826 by 448 window.
        /// </summary>
        private void InitializeComponent()
        {
            this.pLanlador.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pbSymbol)).BeginInit();
            this.pHeader.SuspendLayout();
            this.SuspendLayout();
            // 
            // lblDanger
            // 
            this.lblDanger.Location = new System.Drawing.Point(137, 5);
            // 
            // lblFlashProtection
            // 
            this.lblFlashProtection.Location = new System.Drawing.Point(9, 175);
            this.lblFlashProtection.MinimumSize = new System.Drawing.Size(290, 28);
            this.lblFlashProtection.Size = new System.Drawing.Size(290, 28);
            // 
            // lblShockProtection
            // 
            this.lblShockProtection.Location = new System.Drawing.Point(7, 314);
            // 
            // lblHeading
            // 
            this.lblHeading.Font = new System.Drawing.Font("Arial", 14.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblHeading.Location = new System.Drawing.Point(5, 100);
            this.lblHeading.Size = new System.Drawing.Size(590, 72);
            this.lblHeading.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // txtCategory
            // 
            this.txtCategory.Location = new System.Drawing.Point(228, 189);
            // 
            // txtRating
            // 
            this.txtRating.Location = new System.Drawing.Point(188, 208);
            // 
            // txtEquipmentid
            // 
            this.txtEquipmentid.Location = new System.Drawing.Point(154, 370);
            this.txtEquipmentid.Size = new System.Drawing.Size(433, 20);
            // 
            // lblEquipmentID
            // 
            this.lblEquipmentID.Location = new System.Drawing.Point(7, 371);
            // 
            // pbSymbol
            // 
            this.pbSymbol.Location = new System.Drawing.Point(53, 13);
            this.pbSymbol.Size = new System.Drawing.Size(80, 80);
            // 
            // lsBottom
            // 
            this.lsBottom.Location = new System.Drawing.Point(3, 365);
            this.lsBottom.Size = new System.Drawing.Size(593, 4);
            // 
            // lsTop
            // 
            this.lsTop.Location = new System.Drawing.Point(3, 170);
            this.lsTop.Size = new System.Drawing.Size(593, 4);
            // 
            // pHeader
            // 
            this.pHeader.Location = new System.Drawing.Point(6, 6);
            this.pHeader.Size = new System.Drawing.Size(586, 94);
            // 
            // lblIncidentEnergyUnit
            // 
            this.lblIncidentEnergyUnit.Location = new System.Drawing.Point(225, 210);
            this.lblIncidentEnergyUnit.Size = new System.Drawing.Size(61, 14);
            this.lblIncidentEnergyUnit.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            // 
            // lblDateOfAssessment
            // 
            this.lblDateOfAssessment.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblDateOfAssessment.Location = new System.Drawing.Point(305, 344);
            this.lblDateOfAssessment.Size = new System.Drawing.Size(177, 14);
            // 
            // dtpDate
            // 
            this.dtpDate.Location = new System.Drawing.Point(503, 339);
            this.dtpDate.TabIndex = 13;
            this.dtpDate.Value = new System.DateTime(2012, 1, 9, 0, 0, 0, 0);
            // 
            // lblRight
            // 
            this.lblRight.Location = new System.Drawing.Point(592, 4);
            this.lblRight.Size = new System.Drawing.Size(4, 392);
            // 
            // lblBottom
            // 
            this.lblBottom.Location = new System.Drawing.Point(3, 392);
            this.lblBottom.Size = new System.Drawing.Size(593, 4);
            // 
            // lblLeft
            // 
            this.lblLeft.Location = new System.Drawing.Point(2, 4);
            this.lblLeft.Size = new System.Drawing.Size(4, 392);
            // 
            // lblTop
            // 
            this.lblTop.Location = new System.Drawing.Point(2, 2);
            this.lblTop.Size = new System.Drawing.Size(594, 4);
            // 
            // listViewPPE
            // 
            this.listViewPPE.Location = new System.Drawing.Point(305, 206);
            this.listViewPPE.Size = new System.Drawing.Size(280, 123);
            // 
            // frmMain
            // 
            this.ClientSize = new System.Drawing.Size(826, 448);
            this.Name = "frmMain";
            this.StartPosition = System.Windows.Forms.FormStartPosition.Manual;
            this.pLanlador.ResumeLayout(false);
            this.pLanlador.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pbSymbol)).EndInit();
            this.pHeader.ResumeLayout(false);
            this.pHeader.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
