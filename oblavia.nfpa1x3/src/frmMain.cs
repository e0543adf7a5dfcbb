/*
 * Form for the 300 by 113 label. It checks the entry before a label is accepted, and it prints the
 * ratings and specific hazards, shifting them on Mono for real prints only. The constructor needs
 * the finished MainControl, because it reads DisplaySymbols from it to show or hide the pictograms
 * before the printer and the blank label are set up. On Load the title comes from the module name,
 * and then the layout and the current mode are applied. The printing methods share m_IsPreview, so
 * the preview and the printed page can differ by the Mono offsets.
 */
using System;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;
using System.IO.Ports;
using System.ComponentModel;
using oblavia.nfpa1x3.Properties;

namespace oblavia.nfpa1x3
{
	/// <summary>
	/// Summary description for frmMain.
	/// </summary>
	public class frmMain : oblavia.frmNfpa
	{
		private SvgImage m_BackgroundSvg;
		private System.ComponentModel.IContainer components;

		public override SvgImage BackgroundSvg
		{
			get
			{
				// The SVG is built on the first read and cached, so every later read returns the
				// same object.
				if (m_BackgroundSvg == null)
				{
					m_BackgroundSvg = new SvgImage(Resources.NFPA_DieCut_1x3);
				}
				return m_BackgroundSvg;
			}
		}

		public frmMain(MainControl mc)
		{
			// At 1.5 times, the 300 by 113 die shows as 450 by 169.5, which fits panel1's 450 by
			// 170.
			this.Magnification = 1.5f;
			InitializeComponent();
			this.mc = mc;
			// This reads the instance passed in, so mc is assigned just before it.
			if (mc.DisplaySymbols)
			{
				showSymbols();
			}
			else
			{
				hideSymbols();
			}
			// Assign preferred printer, or the first printer if 
			// the preferred printer is empty.
            MonoSupport.AssignPreferredPrinter(pDoc.PrinterSettings, Settings.Default.preferredprinter); 
			// These dimensions match the 300x113 DieSize in MainControl.
			currentLabel = new nfpa(300, 113, true);
		}

		private void frmMain_Load(object sender, System.EventArgs e)
		{
			this.Text = ((IMainControl)mc).ModuleName;
			arrangeControls();
			// disablePics runs after setMode, so the pictures end up disabled whatever the mode
			// setup did.
			setMode(currentMode);
			disablePics();
		}

		protected override bool testData()
		{
            // Names shorter than 3 characters are rejected. The signal word must match a list item
            // exactly, so free-typed text fails.
            if (txtName.Text.Length < 3)
            {
                this.MessageBox.Show(Localizable.ChemicalNameError, ((IMainControl)mc).ModuleName, MessageBoxButtons.OK);
                return false;
            }

            if (!cboSignalWord.Items.Contains(cboSignalWord.Text))
            {
                this.MessageBox.Show(Localizable.SignalWordError, ((IMainControl)mc).ModuleName, MessageBoxButtons.OK);
				return false;
			}
			return true;
		}

		/// <summary>
		/// The bounds arrive as a struct copy, so the Mono shift changes only this call's box.
		/// </summary>
		protected override void PrintRating(Graphics g, int rating, Font font, Brush brush, RectangleF bounds, StringFormat format)
		{				
			// When printing on Mono, the rating box moves 4 units up and left. The preview keeps
			// the unshifted position.
			if (MonoSupport.IsRunningOnMono && !m_IsPreview)
			{
				bounds.X -= 4.0f;
				bounds.Y -= 4.0f;
			}
			// Only 0 to 4 print as digits. Any higher value, such as 5, prints as "-".
			if (rating <= 4)
			{
				// The invariant culture keeps the digit form independent of the user's locale.
				g.DrawText(rating.ToString(CultureInfo.InvariantCulture), font, brush, bounds, format);
			}
			else
			{
				g.DrawText("-", font, brush, bounds, format);
			}
		}

		/// <summary>
		/// initRect is a struct copy, so moving it down for each hazard leaves the caller's
		/// rectangle unchanged.
		/// </summary>
		protected override void PrintSpecificHazards(Graphics g, RectangleF initRect, nfpa nfpaLabel)
		{
			StringFormat sf = new StringFormat();
			sf.Alignment = StringAlignment.Center;
			sf.LineAlignment = StringAlignment.Center;
			if (MonoSupport.IsRunningOnMono && !m_IsPreview)
			{
				initRect.X -= 3.0f;
				initRect.Y -= 2.0f;
			}
			// A null or empty hazard list prints a single "-" in the first slot.
			if ((nfpaLabel.SpecificHazards != null) && (nfpaLabel.SpecificHazards.Count > 0))
			{
				// The first hazard fills the fixed rating slot. It is drawn as its image if it has
				// one, otherwise as its name.
				if (nfpaLabel.SpecificHazards[0].Image != null)
				{
					// An image in the first slot is drawn in imgSpecificRating's bounds rather
					// than initRect, so the Mono shift of 3 and 2 has to be applied to that
					// rectangle separately.
					if (MonoSupport.IsRunningOnMono && !m_IsPreview)
					{
						RectangleF r = imgSpecificRating.Bounds;
						r.X -= 3.0f;
						r.Y -= 2.0f;
						g.DrawImage(nfpaLabel.SpecificHazards[0].Image, r);
					}
					else
					{
						g.DrawImage(nfpaLabel.SpecificHazards[0].Image, imgSpecificRating.Bounds);
					}
				}
				else
				{
					g.DrawText(nfpaLabel.SpecificHazards[0].Name, lblSpecific.Font, Brushes.Black, initRect, sf);
				}
				// The first slot always moves Y down by one full rectangle height, whether an
				// image or a name was drawn.
				initRect.Y += initRect.Height;
				// Each later hazard stacks below the one before it, and Y moves down by that
				// hazard's drawn height.
				for (int i = 1; i < nfpaLabel.SpecificHazards.Count; i++)
				{
					if (nfpaLabel.SpecificHazards[i].Image != null)
					{
						// Icon images are square and half the rectangle's width. For a rectangle
						// 40 wide and 20 high, the icon is 20x20 at X+10, Y+5, and Y then moves
						// down 25.
						RectangleF r = new RectangleF((initRect.X) + (initRect.Width / 4.0f), 
							(initRect.Y) + (initRect.Height / 4.0f), 
							initRect.Width / 2.0f, initRect.Width / 2.0f);
						g.DrawImage(nfpaLabel.SpecificHazards[i].Image, r);
						initRect.Y += (initRect.Width / 2.0f) + 5;
					}
					else
					{
						g.DrawText(nfpaLabel.SpecificHazards[i].Name, lblSpecific.Font, Brushes.Black, initRect, sf);
						// A hazard drawn as text moves Y by one line of lblSpecific's font, less
						// than an icon's half width plus 5.
						initRect.Y += lblSpecific.Font.Height;
					}
				}
			}
			else
			{
				g.DrawText("-", lblSpecific.Font, Brushes.Black, initRect, sf);
			}
		}

		/// <summary>
		/// Only the NFPA and Advanced modes raise the hazard edit buttons above the overlapping
		/// controls, and other modes leave the stacking order as it was.
		/// </summary>
		protected override void setModeLocal(DisplayMode dm)
		{
			switch (dm)
			{
				case DisplayMode.NFPA:
				case DisplayMode.Advanced:
					this.btnEditHealthHazards.BringToFront();
					this.btnEditOrganHazards.BringToFront();
					break;
			}
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			// Only a disposing call releases the designer container, and base.Dispose always runs
			// afterwards.
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new ComponentResourceManager(typeof(frmMain));
			this.panel1.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.imgSpecificRating)).BeginInit();
			this.pnlSymbols.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.sym8)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.sym7)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.sym6)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.sym5)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.sym4)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.sym3)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.sym2)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.sym1)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.nudHealth)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.nudReactivity)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.nudFire)).BeginInit();
			this.SuspendLayout();
			// 
			// panel1
			// 
			this.panel1.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("panel1.BackgroundImage")));
			this.panel1.Font = new System.Drawing.Font("Arial", 15.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.panel1.Location = new System.Drawing.Point(12, 12);
			this.panel1.Size = new System.Drawing.Size(450, 170);
			//
			// btnEditOrganHazards
			//
			this.btnEditOrganHazards.Location = new System.Drawing.Point(144, 120);
			this.btnEditOrganHazards.Visible = false;
			//
			// btnEditHealthHazards
			//
			this.btnEditHealthHazards.Location = new System.Drawing.Point(10, 120);
			this.btnEditHealthHazards.Visible = false;
			// 
			// imgSpecificRating
			// 
			this.imgSpecificRating.Location = new System.Drawing.Point(349, 107);
			this.imgSpecificRating.Size = new System.Drawing.Size(30, 30);
			// 
			// lblSpecific
			// 
			this.lblSpecific.AutoSize = false;
			this.lblSpecific.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.lblSpecific.Location = new System.Drawing.Point(340, 102);
			this.lblSpecific.Size = new System.Drawing.Size(47, 45);
			this.lblSpecific.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// lblReactivity
			// 
			this.lblReactivity.AutoSize = false;
			this.lblReactivity.Font = new System.Drawing.Font("NFPA", 36.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.lblReactivity.Location = new System.Drawing.Point(383, 56);
			this.lblReactivity.Size = new System.Drawing.Size(34, 64);
			this.lblReactivity.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// lblFire
			// 
			this.lblFire.AutoSize = false;
			this.lblFire.Font = new System.Drawing.Font("NFPA", 36.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.lblFire.Location = new System.Drawing.Point(347, 20);
			this.lblFire.Size = new System.Drawing.Size(34, 64);
			this.lblFire.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// lblHealth
			// 
			this.lblHealth.AutoSize = false;
			this.lblHealth.Font = new System.Drawing.Font("NFPA", 36.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.lblHealth.Location = new System.Drawing.Point(311, 56);
			this.lblHealth.Size = new System.Drawing.Size(34, 64);
			this.lblHealth.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// lblMSDS
			// 
			this.lblMSDS.Font = new System.Drawing.Font("Arial", 5.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.lblMSDS.Location = new System.Drawing.Point(115, 157);
			this.lblMSDS.Size = new System.Drawing.Size(218, 12);
			// 
			// lblOrganHazards
			//
			this.lblOrganHazards.Font = new System.Drawing.Font("Arial", 9.00F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.lblOrganHazards.Location = new Point(144, 87);
			this.lblOrganHazards.Size = new Size(152, 61);
			// 
			// lblHealthHazards
			// 
			this.lblHealthHazards.Font = new System.Drawing.Font("Arial", 9.00F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.lblHealthHazards.Location = new Point(10, 87);
			this.lblHealthHazards.Size = new Size(129, 61);
			// 
			// lblOH
			//
			this.lblOH.Font = new System.Drawing.Font("Arial", 9.00F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.lblOH.Location = new System.Drawing.Point(138, 69);
			this.lblOH.Size = new System.Drawing.Size(118, 18);
			// 
			// lblHH
			//
			this.lblHH.Font = new System.Drawing.Font("Arial", 9.00F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.lblHH.Location = new System.Drawing.Point(7, 69);
			this.lblHH.Size = new System.Drawing.Size(123, 18);
			// 
			// lblSignalWord
			// 
			this.lblSignalWord.Font = new System.Drawing.Font("Arial", 12.00F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.lblSignalWord.Location = new System.Drawing.Point(152, 6);
			this.lblSignalWord.Size = new System.Drawing.Size(107, 23);
			this.lblSignalWord.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// lblCAS
			//			
			this.lblCAS.Location = new System.Drawing.Point(7, 45);
			// 
			// txtCAS
			// 
			this.txtCAS.Location = new Point(69, 42);
			// 
			// cboSignalWord
			// 
			this.cboSignalWord.Location = new System.Drawing.Point(265, 5);
			this.cboSignalWord.Size = new System.Drawing.Size(79, 24);
			this.cboSignalWord.TabIndex = 4;
			// 
			// nudHealth
			// 
			this.nudHealth.BackColor = System.Drawing.Color.White;
			this.nudHealth.Font = new System.Drawing.Font("Microsoft Sans Serif", 
				36.75F, 
				System.Drawing.FontStyle.Bold, 
				System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.nudHealth.Location = new System.Drawing.Point(300, 55);
			this.nudHealth.Size = new System.Drawing.Size(45, 59);
			this.nudHealth.TabIndex = 1;
			this.nudHealth.TextAlign = HorizontalAlignment.Center;
			// 
			// nudReactivity
			// 
			this.nudReactivity.BackColor = System.Drawing.Color.White;
			this.nudReactivity.Font = new System.Drawing.Font("Microsoft Sans Serif", 
				36.75F, 
				System.Drawing.FontStyle.Bold, 
				System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.nudReactivity.Location = new System.Drawing.Point(388, 55);
			this.nudReactivity.Size = new System.Drawing.Size(43, 59);
			this.nudReactivity.TabIndex = 3;
			this.nudReactivity.TextAlign = HorizontalAlignment.Center;
			// 
			// nudFire
			// 
			this.nudFire.BackColor = System.Drawing.Color.White;
			this.nudFire.Font = new System.Drawing.Font("Microsoft Sans Serif", 
				36.75F, 
				System.Drawing.FontStyle.Bold, 
				System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.nudFire.Location = new System.Drawing.Point(345, 18);
			this.nudFire.Size = new System.Drawing.Size(43, 59);
			this.nudFire.TabIndex = 2;
			this.nudFire.TextAlign = HorizontalAlignment.Center;
			// 
			// lblName
			// 
			this.lblName.Font = new System.Drawing.Font("Arial", 12.00F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.lblName.Location = new System.Drawing.Point(9, 7);
			this.lblName.MaximumSize = new System.Drawing.Size(177, 36);
			this.lblName.Size = new System.Drawing.Size(129, 36);
			// 
			// txtName
			// 
			this.txtName.Font = new System.Drawing.Font("Arial", 12.00F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.txtName.Location = new System.Drawing.Point(9, 7);
			this.txtName.Multiline = true;
			this.txtName.Size = new System.Drawing.Size(129, 36);
			//
			// txtComments
			//
			this.txtComments.TabIndex = 6;
			this.txtComments.Visible = false;
			//
			// txtPPE
			//
			this.txtPPE.Location = new System.Drawing.Point(374, 201);
			this.txtPPE.Visible = false;

			//
			// lblPPE
			//
			this.lblPPE.Location = new System.Drawing.Point(275, 205);
			this.lblPPE.Visible = false;

			//
			// txtStorage
			//
			this.txtStorage.Location = new System.Drawing.Point(144, 197);
			this.txtStorage.Visible = false;

			//
			// lblComments
			//
			this.lblComments.Size = new System.Drawing.Size(126, 30);
			this.lblComments.Visible = false;

			//
			// clbSpecific
			// 
			this.clbSpecific.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.clbSpecific.Location = new System.Drawing.Point(304, 116);
			this.clbSpecific.Size = new System.Drawing.Size(120, 49);

			// 
			// frmMain
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6, 14);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.ClientSize = new System.Drawing.Size(474, 195);
			this.Name = "frmMain";
			this.ShowIcon = false;
			this.Text = "NFPA 1x3";
			this.Load += new System.EventHandler(this.frmMain_Load);
			this.panel1.ResumeLayout(false);
			this.panel1.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.imgSpecificRating)).EndInit();
			this.pnlSymbols.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.sym8)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.sym7)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.sym6)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.sym5)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.sym4)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.sym3)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.sym2)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.sym1)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.nudHealth)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.nudReactivity)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.nudFire)).EndInit();
			this.ResumeLayout(false);
		}
		#endregion
	}
}
