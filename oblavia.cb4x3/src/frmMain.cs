/*
 * Provides the module's label form on top of frmNfpa, switching between a symbol-panel view and a
 * hazard-text view. The constructor picks the view from the controller and sizes the print page
 * from a 350x400 label. showSymbols, hideSymbols, togglePicsLocal and setModeLocal set the same
 * buttons and labels, and each hides all edit buttons when currentMode is NONE. They share
 * showComments, which hideSymbols sets to true and showSymbols to false, and setModeLocal reads
 * it. testData blocks a save until the name and signal word are valid.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing.Printing;
using System.Windows.Forms;
using oblavia.cb4x3.Properties;
namespace oblavia.cb4x3
{
	public partial class frmMain : frmNfpa
	{	
		public frmMain(MainControl mc)
		{
			
			InitializeComponent();
			this.mc = mc;
			base.enablePics();
		
			// This also sets showComments, which setModeLocal reads later to pick the view.
			if(mc.DisplaySymbols) showSymbols();
			else hideSymbols();
			MonoSupport.AssignPreferredPrinter(pDoc.PrinterSettings, Settings.Default.preferredprinter);
			currentLabel = new nfpa(350,400,true);
			// Landscape is only set when not running on Mono.
			if(!MonoSupport.IsRunningOnMono) pDoc.DefaultPageSettings.Landscape = currentLabel.Landscape;
			// The label's Height is passed as the paper width and its Width as the paper height.
			pDoc.DefaultPageSettings.PaperSize = new PaperSize(mc.ModuleName,currentLabel.Height,currentLabel.Width);
		}
		
		protected override void SetupPrintDocument(string printerName, nfpa lbl)
		{
			base.SetupPrintDocument(printerName, lbl);
		}
		
		void FrmMainLoad(object sender, EventArgs e)
		{
			Text = mc.ModuleName;
			// Load fills the edit and display lists before setMode runs, so the form opens in the
			// NONE mode.
			arrangeControls();
			setMode(DisplayMode.NONE);
		}
		
		protected override void togglePicsLocal()
		{
			if(mc.DisplaySymbols)
			{
				pnlSymbols.Visible = true;
				lblHealthHazards.Visible = false;
				lblOrganHazards.Visible = false;
				lblHH.Visible = false;
				lblOH.Visible = false;
				
				// NONE is the viewing mode, so no edit button is shown there.
				if(currentMode != DisplayMode.NONE)
				{
					
					btnEditHealthHazards.Visible = false;
					btnEditOrganHazards.Visible = false;
					btnEditImages.Visible = true;
				}
				else
				{
					btnEditOrganHazards.Visible = false;
					btnEditHealthHazards.Visible = false;	
					btnEditImages.Visible = false;
				}
			}
			else
			{
				lblHealthHazards.Visible = true;
				lblOrganHazards.Visible = true;
				lblHH.Visible = true;
				lblOH.Visible = true;
				if(currentMode != DisplayMode.NONE)
				{
					btnEditImages.Visible = false;
					btnEditOrganHazards.Visible = true;
					btnEditHealthHazards.Visible = true;
				}
				else
				{
					btnEditImages.Visible = false;
					btnEditHealthHazards.Visible = false;	
					btnEditOrganHazards.Visible = false;
				}
			}
		}
		
		protected override void setModeLocal(DisplayMode dm)
		{
			// The symbol panel is shown exactly when hazard text is not.
			pnlSymbols.Visible = !showComments;
			if(currentMode != DisplayMode.NONE)
			{
				if(!showComments)
				{
					btnEditHealthHazards.Visible = false;
					lblHealthHazards.Visible = false;
					btnEditOrganHazards.Visible = false;
					lblOrganHazards.Visible = false;
					btnEditImages.Visible = true;
					
				}
				else
				{
					btnEditHealthHazards.Visible = true;
					lblHealthHazards.Visible = true;
					btnEditOrganHazards.Visible = true;
					lblOrganHazards.Visible = true;
					btnEditImages.Visible = false;
					
				}
			}
			else
			{
				btnEditOrganHazards.Visible = false;
				btnEditHealthHazards.Visible = false;
				btnEditImages.Visible = false;
				
			}
		}
		
		protected override bool testData()
		{
			// A name shorter than three characters is rejected, so "Br" fails and "HCl" passes.
			if(txtName.Text.Length < 3)
			{
				MessageBox.Show(Localizable.ChemicalNameError,mc.ModuleName,MessageBoxButtons.OK);
				return false;
			}
			
			// The text must match a list entry exactly, so typed words not in the list fail.
			if(!cboSignalWord.Items.Contains(cboSignalWord.Text))
			{
				MessageBox.Show(Localizable.SignalWordError,mc.ModuleName,MessageBoxButtons.OK);
				return false;
			}
			return true;
		}
		
		protected override void arrangeControls()
		{
			// Add Controls to List for editing
			editControls.Add(txtName);
			editControls.Add(txtCAS);
			editControls.Add(cboSignalWord);
			editControls.Add(btnEditHealthHazards);
			editControls.Add(btnEditOrganHazards);
			editControls.Add(nudFire);
			editControls.Add(nudHealth);
			editControls.Add(nudReactivity);
			// btnEditImages sits at the same spot as btnEditHealthHazards, so the view methods
			// keep at most one of the two visible.
			editControls.Add(btnEditImages);
			
			// Add Controls to List when viewing label
			dispControls.Add(lblName);
			dispControls.Add(lblFire);
			dispControls.Add(lblHealth);
			dispControls.Add(lblReactivity);
			dispControls.Add(pnlSymbols);
		}
		
		protected override void hideSymbols()
		{
			showComments = true;
			pnlSymbols.Visible = false;
			
			lblHH.Visible = true;
			lblOH.Visible = true;
			lblHealthHazards.Visible = true;
			lblOrganHazards.Visible = true;
			showHazardInfo = true;
			if(currentMode != DisplayMode.NONE)
			{
				btnEditHealthHazards.Visible = true;
				btnEditOrganHazards.Visible = true;
				btnEditImages.Visible = false;
			}
		}
		
		protected override void showSymbols()
		{
			showComments = false;
			pnlSymbols.Visible = true;
			// Each child of the panel is made visible one by one, since showing the panel alone
			// does not show them.
			foreach(Control c in pnlSymbols.Controls)
			{
				c.Visible = true;
			}
			lblHH.Visible = false;
			lblOH.Visible = false;
			lblHealthHazards.Visible = false;
			lblOrganHazards.Visible = false;
			showHazardInfo = false;
			if(currentMode != DisplayMode.NONE)
			{
				btnEditImages.Visible = true;
				btnEditHealthHazards.Visible = false;
				btnEditOrganHazards.Visible = false;
			}
		}
		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			if (disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}
	}
}
