/*
 * Shows, edits and prints one chemical hazard label held in an nfpa record. setRecord loads a
 * record into currentLabel, and setLabelData copies its fields into both the display labels and
 * the edit controls. setMode then shows either the editControls set or the dispControls set, both
 * filled by arrangeControls, and getLabel builds a new record back from the edit controls. Every
 * print path picks printLabel, then SetupPrintDocument rebuilds pDoc with fresh handlers.
 * PrintPage sets up the page transform and calls DrawLabel, which redraws the record using the
 * on-screen controls' bounds as its layout. Several virtual members have empty bodies here.
 */
namespace oblavia
{
	using System.Collections.Generic;
	using System;
	using System.IO;
	using System.Data;
	using System.Data.SqlClient;
	using System.Drawing;
	using System.Drawing.Drawing2D;
	using System.Drawing.Printing;
	using System.Collections;
	using System.ComponentModel;
	using System.Windows.Forms;
	using System.Threading;
	using System.Globalization;
	using System.Reflection;
	
	public class frmNfpa : System.Windows.Forms.Form
	{
		
		/// <summary>
		/// Set only by setMode. It decides whether closing prompts to save, whether CurrentLabel
		/// validates, and whether printing uses currentLabel as it stands or a record rebuilt by
		/// getLabel.
		/// </summary>
		protected internal DisplayMode currentMode;
		/// <summary>
		/// currentLabel is the record bound to the controls. printLabel is the record DrawLabel
		/// renders during PrintPage, and it is chosen just before each print or preview starts.
		/// </summary>
		protected internal nfpa currentLabel, printLabel;
		/// <summary>
		/// When true, the comments text box takes the place of the symbol panel, both on screen and
		/// in DrawLabel. hideSymbols and showSymbols keep this flag in step with what is visible.
		/// </summary>
		protected internal bool showComments;
		/// <summary>
		/// arrangeControls fills both lists. setMode hides one list and shows the other, so
		/// controls missing from both lists keep whatever visibility they already had.
		/// </summary>
		protected internal System.Collections.ArrayList editControls = new System.Collections.ArrayList();
		protected internal System.Collections.ArrayList dispControls = new System.Collections.ArrayList();
		protected internal ImcNfpa mc;
		/// <summary>
		/// Replaced by a new PrintDocument on every SetupPrintDocument call. The instance created
		/// in InitializeComponent only supplies the printer name for the first call.
		/// </summary>
		protected internal System.Drawing.Printing.PrintDocument pDoc;
		/// <summary>
		/// When false, DrawLabel leaves out the health and organ hazard headings and their text.
		/// </summary>
		protected internal bool showHazardInfo = true;
		/// <summary>
		/// DrawLabel scales by 1 / Magnification. A value of 2 draws every control bound at half
		/// size, so a 500-wide panel prints 250 wide.
		/// </summary>
		protected internal float magnification = 1f; //Set the default value to 1.
		/// <summary>
		/// Set to true in pDoc_BeginPrint and back to false in pDoc_EndPrint.
		/// </summary>
		protected bool m_IsPrinting;
		/// <summary>
		/// Counts down the remaining single-copy jobs in the repeat loop used for the special
		/// printers. It starts from the copy count the print settings request.
		/// </summary>
		private int m_SpecialCopies = -1;
		/// <summary>
		/// Read from the print controller on each page and cleared after the page is drawn.
		/// DrawLabel uses it to pick its Mono drawing branches.
		/// </summary>
		protected bool m_IsPreview;
		protected int m_CurrentPrintPage = -1;
		/// <summary>
		/// DrawLabel shifts only the three ratings and the specific hazards by this amount. The
		/// empty point means no shift.
		/// </summary>
		protected PointF m_RatingsOffset = PointF.Empty;
		
		/// <summary>
		/// Created on first use by the MessageBox property.
		/// </summary>
		private MessageBoxProxy m_MessageBoxProxy;
		
		public frmNfpa()
		{
			InitializeComponent();
		}
		
		/// <summary>
		/// Inside this class the name MessageBox resolves to the MessageBox property, so this
		/// warning goes through the proxy rather than straight to the WinForms dialog.
		/// </summary>
		private void  frmNfpa_Load(System.Object sender, System.EventArgs e)
		{
			if (Thread.CurrentThread.CurrentUICulture.TwoLetterISOLanguageName != "en")
			{
				MessageBox.Show(Localizable.NfpaRtkLanguageWarning);
			}
		}
		
		/// <summary>
		/// In Edit or New mode, asks whether to save. Cancel keeps the form open. Yes saves only
		/// when testData passes and otherwise also keeps the form open. No closes without saving.
		/// </summary>
		private void  frmMain_FormClosing(object sender, System.Windows.Forms.FormClosingEventArgs e)
		{
			if (currentMode != DisplayMode.Display)
			{
				DialogResult res = MessageBox.Show(Localizable.SaveChangesPrompt, mc.ModuleName, MessageBoxButtons.YesNoCancel);
				if (res == DialogResult.Cancel)
					e.Cancel = true;
				else if (res == DialogResult.Yes)
				{
					// The base testData always returns false, so answering Yes blocks the close
					// unless a derived form overrides it.
					if (testData())
					{
						// currentLabel is rebuilt from the controls before the save call, so the
						// saved data matches what is on screen.
						currentLabel = getLabel();
						mc.SaveRecord();
					}
					else
					{
						e.Cancel = true;
					}
				}
			}
			((mcNfpa) mc).StopChemicalsIndex();
			((mcNfpa)mc).StopSymbolsIndex();
		}
		
		protected internal System.Windows.Forms.ToolTip toolTip1;
		protected internal System.Windows.Forms.PageSetupDialog psDlg;
		protected internal System.Windows.Forms.PrintDialog pDlg;
		protected internal System.Windows.Forms.PrintPreviewDialog ppDlg;
		protected internal System.Windows.Forms.Panel panel1;
		protected internal System.Windows.Forms.Button btnEditOrganHazards;
		protected internal System.Windows.Forms.Button btnEditHealthHazards;
		protected internal PictureBoxEx imgSpecificRating;
		protected internal System.Windows.Forms.Label lblSpecific;
		protected internal System.Windows.Forms.Label lblReactivity;
		protected internal System.Windows.Forms.Label lblFire;
		protected internal System.Windows.Forms.Panel pnlSymbols;
		protected internal System.Windows.Forms.Button btnEditImages;
		protected internal PictureBoxEx sym8;
		protected internal PictureBoxEx sym7;
		protected internal PictureBoxEx sym6;
		protected internal PictureBoxEx sym5;
		protected internal PictureBoxEx sym4;
		protected internal PictureBoxEx sym3;
		protected internal PictureBoxEx sym2;
		protected internal PictureBoxEx sym1;
		protected internal System.Windows.Forms.Label lblMSDS;
		protected internal System.Windows.Forms.Label lblOrganHazards;
		protected internal System.Windows.Forms.Label lblHealthHazards;
		protected internal System.Windows.Forms.Label lblOH;
		protected internal System.Windows.Forms.Label lblHH;
		protected internal System.Windows.Forms.Label lblSignalWord;
		protected internal System.Windows.Forms.Label lblCAS;
		protected internal System.Windows.Forms.TextBox txtCAS;
		protected internal System.Windows.Forms.ComboBox cboSignalWord;
		protected internal System.Windows.Forms.NumericUpDown nudHealth;
		protected internal System.Windows.Forms.NumericUpDown nudReactivity;
		protected internal System.Windows.Forms.NumericUpDown nudFire;
		protected internal System.Windows.Forms.Label lblName;
		protected internal System.Windows.Forms.TextBox txtName;
		protected internal System.Windows.Forms.TextBox txtComments;
		protected internal System.Windows.Forms.TextBox txtPPE;
		protected internal System.Windows.Forms.Label lblPPE;
		protected internal System.Windows.Forms.TextBox txtStorage;
		protected internal System.Windows.Forms.Label lblStorage;
		protected internal System.Windows.Forms.Label lblComments;
		protected internal System.Windows.Forms.Label lblHealth;
		protected internal System.Windows.Forms.CheckedListBox clbSpecific;
		
		/// <summary>
		/// Swaps the symbol area for the comments box and records that choice in showComments,
		/// which setMode and DrawLabel both read.
		/// </summary>
		protected internal virtual void  hideSymbols()
		{
			showComments = true;
			pnlSymbols.Visible = false;
			btnEditImages.Visible = false;
			txtComments.Visible = true;
			lblComments.Visible = true;
		}
		
		/// <summary>
		/// The image edit button appears only in Edit or New mode. Every picture box in the panel
		/// is made visible, including those that setSymbols left without an image.
		/// </summary>
		protected internal virtual void  showSymbols()
		{
			showComments = false;
			if (CurrentMode == DisplayMode.Edit || CurrentMode == DisplayMode.New)
			{
				btnEditImages.Visible = true;
			}
			pnlSymbols.Visible = true;
			
			foreach (Control cntrl in pnlSymbols.Controls)
			{
				cntrl.Visible = true;
			}
			txtComments.Visible = false;
			lblComments.Visible = false;
		}
		
		/// <summary>
		/// Does nothing in this class.
		/// </summary>
		protected internal virtual void  togglePicsLocal()
		{
		}
		
		/// <summary>
		/// Always false here. A derived form must override it before CurrentLabel can return a
		/// record outside Display mode, and before a save on close can go through.
		/// </summary>
		protected internal virtual bool  testData()
		{
			return false;
		}
		
		/// <summary>
		/// Starts from nfpa.getBlank(currentLabel) and copies in the values from the edit controls.
		/// Display labels are not read, apart from the two hazard-text labels, which the picker
		/// dialogs keep up to date.
		/// </summary>
		protected internal virtual nfpa getLabel()
		{
			nfpa nl = nfpa.getBlank(currentLabel);
			
			nl.ChemicalName = txtName.Text;
			nl.CASNumber = txtCAS.Text;
			nl.SignalWord = cboSignalWord.Text;
			nl.HealthHazards = lblHealthHazards.Text;
			nl.OrganHazards = lblOrganHazards.Text;
			// The designer caps each spin box at 6, so the ratings here fall between 0 and 6.
			// Values above 4 later show and print as "-".
			nl.FireRating = (int) nudFire.Value;
			nl.HealthRating = (int) nudHealth.Value;
			nl.ReactivityRating = (int) nudReactivity.Value;
			nl.Comments = txtComments.Text;
			
			// The list is emptied and then refilled, so it matches the checked items exactly and
			// keeps their order in the list box.
			nl.SpecificHazards.Clear();
			
			// CheckedItems gives back the item objects themselves, which setSpecificItems added as
			// nfpa.SpecificHazard instances.
			foreach (nfpa.SpecificHazard hazard in clbSpecific.CheckedItems)
			{
				nl.SpecificHazards.Add(hazard);
			}
			
			// No edit control holds symbols. btnEditImages_Click writes them straight into
			// currentLabel, so they are taken from there.
			nl.SymbolNames = currentLabel.SymbolNames;
			nl.Symbols = currentLabel.Symbols;
			
			return nl;
		}
		
		protected internal virtual void  setModeLocal(DisplayMode dm)
		{
		}
		
		/// <summary>
		/// Only the first hazard appears in the rating slot. It shows as an image when it has one,
		/// otherwise as its name, and as "-" when the list is null or empty.
		/// </summary>
		protected internal virtual void  setSpecificRating(nfpa rcrd)
		{
			if (rcrd.SpecificHazards != null && rcrd.SpecificHazards.Count > 0)
			{
				// Set first hazard as "main" hazard
				if (rcrd.SpecificHazards[0].Image != null)
				{
					imgSpecificRating.Image = rcrd.SpecificHazards[0].Image;
					lblSpecific.Text = string.Empty; // no text set!
					imgSpecificRating.Visible = true;
					lblSpecific.Visible = false;
				}
				else
				{
					lblSpecific.Text = rcrd.SpecificHazards[0].Name;
					lblSpecific.Visible = true;
					imgSpecificRating.Visible = false;
				}
			}
			else
			{
				lblSpecific.Text = "-";
				lblSpecific.Visible = true;
				imgSpecificRating.Visible = false;
			}
		}
		
		/// <summary>
		/// Does nothing in this class.
		/// </summary>
		protected internal virtual void  setSpecificRating(int code)
		{
		}
		
		/// <summary>
		/// Hook that setLabelData calls after it has filled the base controls; empty here.
		/// </summary>
		protected internal virtual void  setOptionalLabelData()
		{
		}
		
		/// <summary>
		/// Must run before setMode for that method to toggle anything. Each call appends, so
		/// calling it twice puts every control in its list twice.
		/// </summary>
		protected internal virtual void  arrangeControls()
		{
			editControls.Add(txtName);
			editControls.Add(txtCAS);
			editControls.Add(cboSignalWord);
			editControls.Add(btnEditHealthHazards);
			editControls.Add(btnEditOrganHazards);
			editControls.Add(nudFire);
			editControls.Add(nudHealth);
			editControls.Add(nudReactivity);
			editControls.Add(clbSpecific);
			editControls.Add(btnEditImages);
			
			dispControls.Add(lblName);
			dispControls.Add(lblFire);
			dispControls.Add(lblHealth);
			dispControls.Add(lblReactivity);
			dispControls.Add(lblSpecific);
			dispControls.Add(imgSpecificRating);
			dispControls.Add(pnlSymbols);
		}
		
		/// <summary>
		/// Always false in this class.
		/// </summary>
		protected internal virtual bool  isChemNameTooLong(string str)
		{
			return false;
		}
		
		/// <summary>
		/// Refreshes the edit-side controls from currentLabel. It resets the captions and re-checks
		/// the specific hazard list by matching Id rather than by object identity.
		/// </summary>
		protected internal void setValues()
		{
			txtName.Text = currentLabel.ChemicalName;
			lblName.Text = "Chemical Name:";
			lblCAS.Text = "CAS #:";
			lblSignalWord.Text = "Signal Word:";
			
			#region Set specific hazards
			if (currentLabel.SpecificHazards != null)
			{
				for (int i = 0; i < clbSpecific.Items.Count; i++)
				{
					nfpa.SpecificHazard haz = clbSpecific.Items[i] as nfpa.SpecificHazard;
					// An item is checked only when it is an nfpa.SpecificHazard whose Id appears
					// in the record. For example, the item with Id 3 is checked only if the record
					// holds a hazard whose Id is 3.
					clbSpecific.SetItemChecked(i, haz != null && currentLabel.SpecificHazards.Exists(delegate(nfpa.SpecificHazard e) { return e.Id == haz.Id; }));
				}
			}
			else
			{
				// CheckedIndices shrinks after each uncheck, so the loop runs once per item that
				// was checked at the start and always clears the first index still checked.
				for (int i = clbSpecific.CheckedIndices.Count; i > 0; i--)
				{
					clbSpecific.SetItemChecked(clbSpecific.CheckedIndices[0], false);
				}
			}
			#endregion
			// Set symbols
			setSymbols(currentLabel.Symbols);
		}
		
		/// <summary>
		/// Fills the picture boxes in pnlSymbols from the array. Every child of the panel must be a
		/// PictureBoxEx, or the cast throws.
		/// </summary>
		protected internal void setSymbols(Symbol[] sbls)
		{
			// A null or empty array, or mc.DisplaySymbols being false, clears every box instead.
			if (sbls != null && mc.DisplaySymbols && sbls.Length > 0)
			{
				// The designer adds sym8 first, so Controls[0] is sym8 and the last index is sym1.
				// Walking from the end means sbls[0] goes to sym1 and sbls[1] to sym2. With 3
				// symbols, sym4 to sym8 are cleared, and any symbols past the eighth are ignored.
				int i = pnlSymbols.Controls.Count - 1;
				int j = 0;
				
				while (i >= 0)
				{
					{
						if (j < sbls.Length)
						{
							((PictureBoxEx) pnlSymbols.Controls[i]).Image = sbls[j].SymbolImage;
						}
						else
						{
							((PictureBoxEx) pnlSymbols.Controls[i]).Image = null;
						}
					}
					pnlSymbols.Controls[i].Visible = true;
					i--;
					j++;
				}
			}
			else
			{
				foreach (Control cntrl in pnlSymbols.Controls)
				{
					((PictureBoxEx) cntrl).Image = null;
				}
			}
		}
		
		/// <summary>
		/// Stores the mode, shows the matching control set, refreshes the text and borders for that
		/// mode, and then runs the setModeLocal hook last.
		/// </summary>
		protected internal void setMode(DisplayMode dm)
		{
			currentMode = dm;
			
			switch (dm)
			{
				case DisplayMode.Display:
					foreach (Control cntrl in editControls)
					{
						cntrl.Visible = false;
					}
					foreach (Control cntrl in dispControls)
					{
						cntrl.Visible = true;
					}
					
					// Re-applies the current choice between symbols and comments, because the loop
					// over dispControls just made pnlSymbols visible either way.
					if (!showComments)
					{
						showSymbols();
					}
					else
					{
						hideSymbols();
					}
					
					pnlSymbols.BorderStyle = BorderStyle.None;
					lblHealthHazards.BorderStyle = BorderStyle.None;
					lblOrganHazards.BorderStyle = BorderStyle.None;
					txtComments.ReadOnly = true;
					
					// Display mode writes the record's values into the caption labels. This reads
					// currentLabel, so currentLabel must not be null here.
					lblName.Text = currentLabel.ChemicalName;
					lblCAS.Text = currentLabel.CASNumber;
					lblSignalWord.Text = currentLabel.SignalWord;
					
					// Picks image or text for the first specific hazard by the same rule
					// setSpecificRating uses.
					if (currentLabel.SpecificHazards != null && currentLabel.SpecificHazards.Count > 0 &&
					    currentLabel.SpecificHazards[0].Image != null)
					{
						imgSpecificRating.Visible = true;
						lblSpecific.Visible = false;
					}
					else
					{
						lblSpecific.Visible = true;
						imgSpecificRating.Visible = false;
					}
					
					break;
				case DisplayMode.Edit:
					// setLabelData first loads every field, and setValues then resets the captions
					// and hazard checks. The lines that follow change the captions once more, so
					// the CAS caption ends up as "CAS #" without a colon.
					setLabelData();
					setValues();
					
					lblName.Text = "Chemical Name:";
					lblCAS.Text = "CAS #";
					lblSignalWord.Text = "Signal Word:";
					lblHealthHazards.BorderStyle = BorderStyle.FixedSingle;
					lblOrganHazards.BorderStyle = BorderStyle.FixedSingle;
					pnlSymbols.BorderStyle = BorderStyle.FixedSingle;
					txtComments.ReadOnly = false;
					
					foreach (Control cntrl in editControls)
					{
						cntrl.Visible = true;
					}
					// The loop above made btnEditImages visible. In comments mode it and the
					// symbol panel are hidden again.
					if (showComments)
					{
						btnEditImages.Visible = false;
						pnlSymbols.Visible = false;
					}
					
					foreach (Control cntrl in dispControls)
					{
						cntrl.Visible = false;
					}
					break;
				case DisplayMode.New:
					txtComments.ReadOnly = false;
					foreach (Control cntrl in editControls)
					{
						cntrl.Visible = true;
					}
					if (showComments)
					{
						btnEditImages.Visible = false;
						pnlSymbols.Visible = false;
					}
					
					foreach (Control cntrl in dispControls)
					{
						cntrl.Visible = false;
					}
					
					// Clears the controls before currentLabel is replaced. Called with New,
					// clearLabel puts the edit captions back.
					clearLabel(dm);
					
					lblHealthHazards.BorderStyle = BorderStyle.FixedSingle;
					lblOrganHazards.BorderStyle = BorderStyle.FixedSingle;
					lblOrganHazards.Text = "";
					lblHealthHazards.Text = "";
					pnlSymbols.BorderStyle = BorderStyle.FixedSingle;
					
					// Replaces the record with the result of nfpa.getBlank applied to the previous
					// one. getLabel later builds on this blank.
					currentLabel = nfpa.getBlank(currentLabel);
					
					break;
			}
			
			// Moves the footer label to the back of the z-order so that overlapping controls are
			// drawn over it.
			lblMSDS.SendToBack();
			
			// Runs after all base changes, so a derived form's hook sees the final state.
			setModeLocal(dm);
		}
		
		/// <summary>
		/// Drawn on screen from panel1_Paint, with the same layout as PrintSpecificHazards. An
		/// image for the first hazard always uses imgSpecificRating.Bounds, whatever initRect is.
		/// Each further hazard is stacked below it.
		/// </summary>
		protected void DrawSpecificHazards(Graphics g, 
		                                   RectangleF initRect, nfpa nfpaLabel)
		{
			StringFormat format = new StringFormat();
			format.Alignment = StringAlignment.Center;
			format.LineAlignment = StringAlignment.Center;
			
			if (nfpaLabel.SpecificHazards != null && nfpaLabel.SpecificHazards.Count > 0)
			{
				if (nfpaLabel.SpecificHazards[0].Image != null)
				{
					g.DrawImage(nfpaLabel.SpecificHazards[0].Image, imgSpecificRating.Bounds);
				}
				else
				{
					g.DrawText(nfpaLabel.SpecificHazards[0].Name, lblSpecific.Font, Brushes.Black, initRect, format);
				}
				// Example with initRect at (311,134) sized 32×47: the next hazard starts at Y =
				// 181.
				initRect.Y += initRect.Height;
				
				for (int i = 1; i < nfpaLabel.SpecificHazards.Count; i++)
				{
					if (nfpaLabel.SpecificHazards[i].Image != null)
					{
						// The image square is half the rectangle's width, sits a quarter-width in
						// from the left and a quarter-height down. With the example values it
						// lands at (319, 192.75) and is 16×16, and Y then moves on by 16 + 5 to
						// 202.
						RectangleF subRect = new RectangleF(
							(initRect.X + initRect.Width / 4),
							(initRect.Y + initRect.Height / 4), (initRect.Width / 2), (initRect.Width / 2));
						g.DrawImage(nfpaLabel.SpecificHazards[i].Image, subRect);
						initRect.Y += initRect.Width / 2 + 5;
					}
					else
					{
						g.DrawText(nfpaLabel.SpecificHazards[i].Name, lblSpecific.Font,
						              Brushes.Black, initRect, format);
						// A text hazard moves Y down by one line of the font, so text hazards
						// stack without gaps.
						initRect.Y += lblSpecific.Font.Height;
					}
				}
			}
			else
			{
				g.DrawText("-", lblSpecific.Font, Brushes.Black, initRect, format);
			}
		}
		
		/// <summary>
		/// Wraps by characters, not words. The first line may be up to w1 wide, and up to maxlines
		/// further lines up to w wide, all spaced by the height of the whole unwrapped name. Any
		/// text left over is not drawn. An empty name throws on the first Substring call.
		/// </summary>
		protected internal void  printName(string name, System.Drawing.Font fnt, int x, int y, int w1, int w, int maxlines, Graphics g)
		{
			
			int k = 0;
			int n = 1, i = 1;
			string temp = name.Substring(k, n); //First Character Of String.
			
			int tempHeight = (int) (g.MeasureString(name, fnt).Height);
			if (g.MeasureString(name, fnt).Width > w1)
			{ //If the name is too long
			
				// Stops at the first prefix whose width reaches w1, so the first line can run one
				// character past w1.
				while (g.MeasureString(temp, fnt).Width < w1)
				{
					temp = name.Substring(k, n); //First Character Of String
					n++;
				}
				g.DrawString(temp, fnt, Brushes.Black, new Point(x, y));
				y = y + tempHeight;
				// After the loop, n is one more than the length of temp, so k now points just
				// after the characters already drawn.
				k = k + n - 1;
				while (k < name.Length && i <= maxlines)
				{
					temp = "";
					n = 1;
					while (g.MeasureString(temp, fnt).Width < w)
					{
						// When Substring runs past the end of the name, the rest of the name
						// becomes the last line. n is then left so that k moves to the end of the
						// name.
						try
						{
							temp = name.Substring(k, n);
						}
						catch
						{
							temp = name.Substring(k);
							break;
						}
						n++;
					}
					g.DrawString(temp, fnt, Brushes.Black, new Point(x, y));
					y = y + tempHeight;
					k = k + n - 1;
					i = i + 1;
				}
			}
			else
			{
				g.DrawString(name, fnt, Brushes.Black, x, y);
			}
		}
		
		/// <summary>
		/// Draws text at the control's own position. When the text is wider than the control plus
		/// 25 pixels, it is split greedily at spaces into lines that fit within that limit. A
		/// single word longer than the limit still takes a line of its own.
		/// </summary>
		protected internal void  printControl(Graphics g, Control c, string text)
		{
			SizeF size = g.MeasureString(text, c.Font);

			// For example, a 100-wide control allows lines up to 125 wide, and words are added to
			// a line while the joined string still measures 125 or less.
			if (size.Width > c.Width + 25)
			{
				int lineCount = 0;
				
				string[] arrText = text.Split(' ');
				if (arrText != null && arrText.GetLength(0) > 0)
				{
					string strText = arrText[0];
					for (int i = 1; i < arrText.GetLength(0); i++)
					{
						SizeF testTextSize = g.MeasureString(strText + " " + arrText[i], c.Font);
						if (testTextSize.Width <= c.Width + 25)
						{
							strText = strText + " " + arrText[i];
						}
						else
						{
							// The type check is exact. A class derived from Label or TextBox falls
							// to the default branch, which uses no centering and a smaller top
							// offset.
							if (c.GetType() == typeof (Label) && ((Label)c).TextAlign == ContentAlignment.TopCenter)
							{
								// Line spacing uses the height of the whole text measured
								// unwrapped, which is the height of one line when the text has no
								// line breaks.
								g.DrawString(strText, 
								                c.Font, Brushes.Black, 
								                c.Location.X + c.Margin.Left + (c.Width - g.MeasureString(strText, c.Font).Width) / 2,
								                c.Location.Y + (lineCount * size.Height) + 2); // updated to fetch the actual client sizes
							}
							else if (c.GetType() == typeof (TextBox))
							{
								g.DrawString(strText,
								                c.Font, Brushes.Black,
								                c.Location.X + c.Margin.Left,
								                c.Location.Y + (lineCount * size.Height) + c.Margin.Top + 2); // updated to fetch the actual client sizes
							}
							else
							{
								g.DrawString(strText,
								                c.Font, Brushes.Black,
								                c.Location.X + c.Margin.Left,
								                c.Location.Y + (lineCount * size.Height) + c.Margin.Top + 1);
							}
							lineCount++;
							strText = arrText[i];
						}
					}
					// Draws the last line built up by the loop, which the loop itself never draws.
					if (strText != string.Empty)
					{
						if (c.GetType() == typeof (Label) && ((Label)c).TextAlign == ContentAlignment.TopCenter)
						{
							g.DrawString(strText,
							                c.Font, Brushes.Black,
							                c.Location.X + c.Margin.Left + (c.Width - g.MeasureString(strText, c.Font).Width) / 2,
							                c.Location.Y + (lineCount * size.Height) + 2);
						}
						else if (c.GetType() == typeof (TextBox))
						{
							g.DrawString(strText,
							                c.Font, Brushes.Black,
							                c.Location.X + c.Margin.Left,
							                c.Location.Y + (lineCount * size.Height) + c.Margin.Top + 2);
						}
						else
						{
							g.DrawString(strText,
							                c.Font, Brushes.Black,
							                c.Location.X + c.Margin.Left,
							                c.Location.Y + (lineCount * size.Height));
						}
					}
				}
			}
			else
			{
				if (c.GetType() == typeof (TextBox))
				{
					g.DrawString(text, c.Font, Brushes.Black, c.Location.X + c.Margin.Left,
					                c.Location.Y + c.Margin.Top + 2);
				}
				else
				{
					g.DrawString(text, c.Font, Brushes.Black, c.Location.X + c.Margin.Left,
					                c.Location.Y + c.Margin.Top);
				}
			}
		}
		
		/// <summary>
		/// Rebuilds every font with the new family, keeping its size and style. If that style is
		/// not available, the Font constructor throws and the font falls back to Italic.
		/// </summary>
		public void  setFonts(string fontName)
		{
			foreach (Control c in this.Controls)
			{
				try
				{
					c.Font = new Font(fontName, c.Font.Size, c.Font.Style);
				}
				catch
				{
					c.Font = new Font(fontName, c.Font.Size, FontStyle.Italic);
				}
			}
			
			// Inside panel1, the fire, health and reactivity digits instead use the "NFPA" family,
			// falling back to Bold. lblSpecific keeps its font unchanged.
			foreach (Control c in panel1.Controls)
			{
				if (c != lblFire && c != lblHealth && c != lblReactivity && c != lblSpecific)
				{
					try
					{
						c.Font = new Font(fontName, c.Font.Size, c.Font.Style);
					}
					catch
					{
						c.Font = new Font(fontName, c.Font.Size, FontStyle.Italic);
					}
				}
				else if (c != lblSpecific)
				{
					try
					{
						c.Font = new Font("NFPA", c.Font.Size, c.Font.Style);
					}
					catch
					{
						c.Font = new Font("NFPA", c.Font.Size, FontStyle.Bold);
					}
				}
			}
		}
		
		protected virtual void  PrintPage(object sender, System.Drawing.Printing.PrintPageEventArgs e)
		{
			// The counter starts at -1, so the first page of a job is page 0; pDoc_BeginPrint
			// resets it, as Mono raises no EndPrint after a page that throws. Only pages after
			// the first get the 6-unit shift on the special label printers below.
			m_CurrentPrintPage++;
			
			// Preview and real printing share this handler. The flag makes the preview avoid the
			// Mono point-unit scaling and label stretching.
			m_IsPreview = ((PrintDocument) sender).PrintController.IsPreview;
			if (MonoSupport.IsRunningOnMono)
			{
				Graphics g = e.Graphics;
				if (MonoSupport.IsRunningOnMono && !m_IsPreview)
				{
					MonoSupport.PrintInPoints(g);
				}
                // Both transforms are prepended, so a label point is first rotated by -90°, then
                // shifted down by the page height: (x, y) becomes (y, H - x). With H = 300, the
                // label point (10, 0) lands at (0, 290). SetupPrintDocument sets Landscape only
                // off Mono, so Mono turns the page here instead.
                g.TranslateTransform(0, e.PageBounds.Height, MatrixOrder.Prepend);
				g.RotateTransform(- 90, MatrixOrder.Prepend);
			}
			
			if (m_CurrentPrintPage > 0)
			{
				if (ToroSupport.IsToroPrinter(e.PageSettings.PrinterSettings.PrinterName) ||
				    DL4000Support.Is4000Printer(e.PageSettings.PrinterSettings.PrinterName))
				{
					e.Graphics.TranslateTransform(- 6, 0);
				}
			}
			
			// Prepending is the default, so this shift is in label coordinates and is applied
			// after the platform rotation and the printer-specific shift.
			e.Graphics.TranslateTransform(mc.XOffset, mc.YOffset);
			
			DrawLabel(printLabel, e.Graphics);
			
			// Cleared so that a later DrawLabel call made outside PrintPage does not take the
			// preview branches.
			m_IsPreview = false;
		}

        /// <summary>
        /// Renders a record onto any Graphics, using the controls' positions and sizes, which are
        /// relative to panel1, as the layout. Moving a control in the designer therefore moves it
        /// on the printout too. All text is drawn in black.
        /// </summary>
        public void DrawLabel(nfpa label, Graphics g)
        {
			// Scaling is multiplied onto the transform set up by PrintPage, so every bound below
			// shrinks by the magnification.
			g.ScaleTransform(1F / Magnification,
			                 1F / Magnification);

			// Print full color might not be supported by all label printers, only print BackgroundImage if enabled
			if (oblavia.Properties.Settings.Default.PrintFullColor)
			{
				// Starts at the origin because every control bound used below is relative to
				// panel1, not to the form.
				Rectangle bounds = new Rectangle (Point.Empty, panel1.Size);
				// BackgroundSvg is null in this class, so the panel's BackgroundImage is drawn
				// unless a derived form supplies an SVG.
				if (BackgroundSvg != null) {
					g.DrawImage (BackgroundSvg, bounds);
				} else {
					g.DrawImage (panel1.BackgroundImage, bounds);
				}
			}

			// Create and set adjusted fonts for Name
			Font fnt = FontSupport.GetResizedFont(g, label.ChemicalName, lblName.Font, lblName.Bounds);
			g.DrawText(label.ChemicalName, fnt, Brushes.Black, lblName.Bounds, StringFormat.GenericDefault);

            g.DrawString(label.CASNumber, lblCAS.Font, Brushes.Black, lblCAS.Location, StringFormat.GenericTypographic);
            // The signal word uses the alignment copied from its label, while the CAS number is
            // drawn from its label's top-left point with no bounding box.
            g.DrawString(label.SignalWord, lblSignalWord.Font, Brushes.Black, lblSignalWord.Bounds, StringFormatSupport.FromLabel(lblSignalWord));

			// Saving and restoring the graphics state limits m_RatingsOffset to the three ratings
			// and the specific hazards.
			var state = g.Save ();
			g.TranslateTransform (m_RatingsOffset.X, m_RatingsOffset.Y);
			{
				PrintRating (g, label.FireRating, lblFire);
				PrintRating (g, label.HealthRating, lblHealth);
				PrintRating (g, label.ReactivityRating, lblReactivity);
				PrintSpecificHazards (g, lblSpecific.Bounds, label);
			}
			g.Restore (state);

            if (showHazardInfo)
            {
                if (MonoSupport.IsRunningOnMono && !m_IsPreview)
                {
                    // On Mono, when really printing, the boxes are enlarged by a fixed factor. For
                    // example, a 109-wide heading box becomes about 118.5 wide.
                    RectangleF bounds1 = new RectangleF(lblHH.Left, lblHH.Top, lblHH.Width * 1.0869565F, lblHH.Height * 1.0869565F);
                    RectangleF bounds2 = new RectangleF(lblOH.Left, lblOH.Top, lblOH.Width * 1.0869565F, lblOH.Height * 1.0869565F);
                    g.DrawString(lblHH.Text, lblHH.Font, Brushes.Black, bounds1, StringFormat.GenericTypographic);
                    g.DrawString(lblOH.Text, lblOH.Font, Brushes.Black, bounds2, StringFormat.GenericTypographic);
                }
                else
                {
                    g.DrawString(lblHH.Text, lblHH.Font, Brushes.Black, lblHH.Bounds, StringFormat.GenericTypographic);
                    g.DrawString(lblOH.Text, lblOH.Font, Brushes.Black, lblOH.Bounds, StringFormat.GenericTypographic);
                }
				g.DrawText (label.HealthHazards, lblHealthHazards.Font, Brushes.Black, lblHealthHazards.Bounds, StringFormat.GenericTypographic);
				g.DrawText (label.OrganHazards, lblOrganHazards.Font, Brushes.Black, lblOrganHazards.Bounds, StringFormat.GenericTypographic);
			}

			if (MonoSupport.IsRunningOnMono && !m_IsPreview)
			{
				// The same stretching is applied to the footer line, with a different factor.
				RectangleF bounds = new RectangleF(lblMSDS.Left, lblMSDS.Top, lblMSDS.Width * 1.0416666F, lblMSDS.Height * 1.0416666F);
				g.DrawString(lblMSDS.Text, lblMSDS.Font, Brushes.Black, bounds, StringFormatSupport.FromLabel(lblMSDS));
			}
			else
			{
				g.DrawText(lblMSDS.Text, lblMSDS.Font, Brushes.Black, lblMSDS.Bounds, StringFormatSupport.FromLabel(lblMSDS));
			}

			// Draws either the comments or the symbols, in line with the on-screen choice. Each
			// Symbol draws itself.
			if (showComments)
			{
				g.DrawText(label.Comments, txtComments.Font, Brushes.Black, txtComments.Bounds, StringFormat.GenericTypographic);
			}
            else
            {
                if (label.Symbols != null)
                {
                    foreach (Symbol symbol in label.Symbols)
                    {
                        symbol.Print(g);
                    }
                }
            }
        }

		/// <summary>
		/// The printing counterpart of DrawSpecificHazards, with the same stacking rules. It is
		/// virtual, so a derived form can change the hazard layout on paper only.
		/// </summary>
		protected virtual void PrintSpecificHazards(Graphics g, RectangleF initRect, nfpa nfpaLabel)
		{
			StringFormat format = new StringFormat();
			format.Alignment = StringAlignment.Center;
			format.LineAlignment = StringAlignment.Center;

			if (nfpaLabel.SpecificHazards != null && nfpaLabel.SpecificHazards.Count > 0)
			{
				if (nfpaLabel.SpecificHazards[0].Image != null)
				{
					g.DrawImage(nfpaLabel.SpecificHazards[0].Image, imgSpecificRating.Bounds);
				}
				else
				{
					g.DrawText(nfpaLabel.SpecificHazards[0].Name, lblSpecific.Font, Brushes.Black, initRect, format);
				}
				initRect.Y += initRect.Height;

				for (int i = 1; i < nfpaLabel.SpecificHazards.Count; i++)
				{
					if (nfpaLabel.SpecificHazards[i].Image != null)
					{
						RectangleF subRect = new RectangleF(
							(initRect.X + initRect.Width / 4),
							(initRect.Y + initRect.Height / 4),
							initRect.Width / 2,
							initRect.Width / 2);
						g.DrawImage(nfpaLabel.SpecificHazards[i].Image, subRect);
						initRect.Y += initRect.Width / 2 + 5;
					}
					else
					{
						g.DrawText(nfpaLabel.SpecificHazards[i].Name, lblSpecific.Font,
						           Brushes.Black, initRect, format);
						initRect.Y += lblSpecific.Font.Height;
					}
				}
			}
			else
			{
				g.DrawText("-", lblSpecific.Font, Brushes.Black, initRect, format);
			}
		}

		private void PrintRating(Graphics g, int rating, Label lblRating)
		{
			// Starts from GenericDefault and copies in the label's alignment, so the printed digit
			// sits as it does in the label.
			var format = new StringFormat (StringFormat.GenericDefault);
			StringFormatSupport.CopyLabelAlignment (format, lblRating);
			PrintRating (g, rating, lblRating.Font, Brushes.Black, lblRating.Bounds, format);
		}

		private void PrintRating(Graphics g, int rating, Font font, Brush brush, RectangleF bounds)
		{
			// Hint: Smart Labeling printer does not support rendering using WinForms Font, which renders having whitespace below the characters
			PrintRating (g, rating, font, brush, bounds, StringFormat.GenericTypographic);
		}

		/// <summary>
		/// Ratings above 4 print as "-". For example, 5 or 6 from the spin boxes. Values of 4 or
		/// below, including negative ones, print as their digits.
		/// </summary>
		protected virtual void PrintRating(Graphics g, int rating, Font font, Brush brush, RectangleF bounds, StringFormat format)
		{
			if (rating <= 4)
			{
				g.DrawText (rating.ToString (), font, brush, bounds, format);
			} else
			{
				g.DrawText("-", font, brush, bounds, format);
			}
		}

		/// <summary>
		/// A null record switches to a blank one and clears the controls. Any exception thrown
		/// while filling or clearing is caught and ignored, so the controls may be only partly
		/// updated.
		/// </summary>
		public void setRecord(nfpa rcrd)
		{
			if(rcrd != null)
			{
				currentLabel = rcrd;
				try
				{
					setLabelData();
				}
				catch
				{}
			} 
			else
			{
				currentLabel = nfpa.getBlank (currentLabel);
				try
				{
					clearLabel (currentMode);
				}
				catch
				{}
			}
		}
		
		/// <summary>
		/// Replaces the list items, so all check marks are lost. Call setValues afterwards to check
		/// them again from the record. Items show their Ext property.
		/// </summary>
		public void setSpecificItems(nfpa.SpecificHazard[] hazards)
		{
			clbSpecific.Items.Clear();
			clbSpecific.Items.AddRange(hazards);
			clbSpecific.DisplayMember = "Ext";
		}
		
		/// <summary>
		/// Replaces the suggestion list only. The combo text itself is left as it is.
		/// </summary>
		public void setSignalWords(string[] strs)
		{
			cboSignalWord.Items.Clear();
			cboSignalWord.Items.AddRange(strs);
		}
		
		/// <summary>
		/// Interactive print. It rebuilds pDoc for the current printer and label size, shows the
		/// print dialog, and on OK stores the Storage and PPE text on currentLabel, chooses
		/// printLabel and prints.
		/// </summary>
		public void Print()
		{
			System.Drawing.Printing.PaperSize tempPs = new System.Drawing.Printing.PaperSize("blank", 0, 0);
			// Kept so that, after the dialog, a change of printer can be detected.
			string printerName = pDoc.PrinterSettings.PrinterName;

            SetupPrintDocument(pDoc.PrinterSettings.PrinterName, currentLabel);

			// Copies the custom label size into the printer defaults and, below, into the dialog,
			// so the dialog opens with the label size.
			pDoc.PrinterSettings.DefaultPageSettings.PaperSize = new PaperSize(pDoc.DefaultPageSettings.PaperSize.PaperName, pDoc.DefaultPageSettings.PaperSize.Width, pDoc.DefaultPageSettings.PaperSize.Height);
			
			pDlg.Document = pDoc;
			
			pDlg.PrinterSettings.DefaultPageSettings.PaperSize = new PaperSize(pDoc.DefaultPageSettings.PaperSize.PaperName, pDoc.DefaultPageSettings.PaperSize.Width, pDoc.DefaultPageSettings.PaperSize.Height);
			
			// Records the printer's first listed paper size before the dialog. The zero-sized
			// placeholder remains when the printer lists none.
			if (pDoc.PrinterSettings.PaperSizes.Count > 0)
				tempPs = pDoc.PrinterSettings.PaperSizes[0];
			
			if (pDlg.ShowDialog() == DialogResult.OK)
			{
				// When another printer was chosen, the page takes that printer's default paper
				// size.
				if (pDoc.PrinterSettings.PrinterName != printerName)
					pDoc.DefaultPageSettings.PaperSize = pDoc.PrinterSettings.DefaultPageSettings.PaperSize;
				
				// When the first listed paper size is unchanged after the dialog, the page again
				// takes the default from the printer settings.
				if (tempPs.Width == pDoc.PrinterSettings.PaperSizes[0].Width && tempPs.Height == pDoc.PrinterSettings.PaperSizes[0].Height)
					pDoc.DefaultPageSettings.PaperSize = pDoc.PrinterSettings.DefaultPageSettings.PaperSize;
				
				currentLabel.Storage = txtStorage.Text;
				currentLabel.PPE = txtPPE.Text;
				if (currentMode == DisplayMode.Display)
				{
					printLabel = currentLabel;
				}
				else
				{
					printLabel = getLabel();
				}
				
				// These printers receive a separate one-copy job per copy. With Copies = 3, the
				// loop prints three jobs, with the counter falling 3, 2, 1, 0. Each job raises
				// BeginPrint, which resets the page counter, so PrintPage's shift applies only to
				// later pages within one job.
				if (ToroSupport.IsToroPrinter(pDoc.PrinterSettings.PrinterName) ||
				    DL4000Support.Is4000Printer(pDoc.PrinterSettings.PrinterName))
				{
					m_SpecialCopies = pDoc.PrinterSettings.Copies;
					pDoc.PrinterSettings.Copies = 1; // single print for each loop
					do
					{
						pDoc.Print();
					}
					while (--m_SpecialCopies > 0);
				}
				else
				{
					pDoc.Print();
				}
			}
			
			// workaround for mono: no event fired -> dialog remains open
			if (MonoSupport.IsRunningOnMono)
			{
				// The private field names are looked up by reflection, and nothing is done when
				// either of them is missing.
				FieldInfo fie1 = typeof(System.Windows.Forms.Form).GetField("dialog_result", BindingFlags.NonPublic | BindingFlags.Instance);
				FieldInfo fie2 = typeof(System.Windows.Forms.PrintDialog).GetField("form", BindingFlags.NonPublic | BindingFlags.Instance);
				if (fie1 != null && fie2 != null)
					fie1.SetValue(fie2.GetValue(pDlg), DialogResult.None);
			}
		}
		
		/// <summary>
		/// Prints a record without a dialog, on the printer and with the copy count of the current
		/// pDoc. SetupPrintDocument resets Copies to 1, so the count is read first and put back
		/// afterwards. Storage and PPE are not touched.
		/// </summary>
		public void Print(nfpa lbl)
		{
			short tempCopies = pDoc.PrinterSettings.Copies;
			SetupPrintDocument(pDoc.PrinterSettings.PrinterName, lbl);

            // restore copy count
            pDoc.PrinterSettings.Copies = tempCopies;

            printLabel = lbl;
			
			if (ToroSupport.IsToroPrinter(pDoc.PrinterSettings.PrinterName) ||
			    DL4000Support.Is4000Printer(pDoc.PrinterSettings.PrinterName))
			{
				m_SpecialCopies = pDoc.PrinterSettings.Copies;
				pDoc.PrinterSettings.Copies = 1; // single print for each loop
				do
				{
					pDoc.Print();
				}
				while (--m_SpecialCopies > 0);
			}
			else
			{
				pDoc.Print();
			}
		}

		/// <summary>
		/// Disposes the previous document and builds a new one, so each handler is attached exactly
		/// once. An invalid printer name falls back to the default printer of a fresh
		/// PrintDocument.
		/// </summary>
		protected virtual void SetupPrintDocument(string printerName, nfpa lbl)
		{
			// Cleanup current print document for multiple calls to ensure proper event init
			if (pDoc != null)
			{
				pDoc.Dispose();
				pDoc = null;
			}

			pDoc = new System.Drawing.Printing.PrintDocument ();

			pDoc.PrinterSettings.PrinterName = printerName;
			if (!pDoc.PrinterSettings.IsValid)
			{
				pDoc.PrinterSettings.PrinterName = new System.Drawing.Printing.PrintDocument().PrinterSettings.PrinterName;
			}

			pDoc.BeginPrint += pDoc_BeginPrint;
			pDoc.EndPrint += pDoc_EndPrint;

			pDoc.PrintPage += PrintPage;
			// Ends with the chemical name of the record passed in.
			pDoc.DocumentName = "DuraSuite - " + Assembly.GetAssembly(this.GetType()).GetName().Name + " - " + lbl.ChemicalName;

			if (!MonoSupport.IsRunningOnMono)
			{
				pDoc.DefaultPageSettings.Landscape = true;
			}
			// Height and width are swapped to match the rotated layout. On Mono, Landscape stays
			// off and PrintPage rotates the graphics instead.
			pDoc.DefaultPageSettings.PaperSize = new System.Drawing.Printing.PaperSize("CUSTOM",
			                                                                           lbl.Height,
			                                                                           lbl.Width); // Labels are printed as rotated for better printout sharpness, so we print it as well as rotated
			pDoc.PrinterSettings.DefaultPageSettings.PaperSize = new System.Drawing.Printing.PaperSize("CUSTOM",
			                                                                                           lbl.Height,
			                                                                                           lbl.Width);
			pDoc.PrinterSettings.Copies = 1; // default 1 per print
			// Margins are set to zero so that page coordinates start at the paper edge.
			pDoc.DefaultPageSettings.Margins = new Margins(0, 0, 0, 0);
		}

		/// <summary>
		/// Resets the page counter at the start of every job, so the first page of a job is page 0
		/// even after a job that failed.
		/// </summary>
		public void pDoc_BeginPrint (object sender, System.Drawing.Printing.PrintEventArgs e)
		{
			m_IsPrinting = true;
			m_CurrentPrintPage = -1;
		}

		/// <summary>
		/// Runs after each job. With the repeat loop for the special printers, the Mono delay
		/// happens after every copy.
		/// </summary>
		public void pDoc_EndPrint (Object sender, System.Drawing.Printing.PrintEventArgs e)
		{
			m_IsPrinting = false;
			m_CurrentPrintPage = -1;
            if (MonoSupport.IsRunningOnMono)
            {
                // Quick fix for OSX to prevent Apple QL silent print hang (3 pages; job remains in list with 0% but never gets printed)
                System.Threading.Thread.Sleep(MonoSupport.PrintDelay);
            }
        }
		
		/// <summary>
		/// One dialog covers a batch. Each record then goes through Print(lbl), which carries the
		/// chosen printer and copy count over to each newly built document.
		/// </summary>
		public void PrintSpecial(nfpa[] lbls)
		{
			
			pDlg.Document = pDoc;
			if (pDlg.ShowDialog() == DialogResult.OK)
			{
				foreach (nfpa lbl in lbls)
				{
					pDoc.DocumentName = "DuraSuite - " + Assembly.GetAssembly(this.GetType()).GetName().Name + " - " + lbl.ChemicalName;
					
					Print(lbl);
				}
			}
		}
		
		/// <summary>
		/// Prints without a dialog. SetupPrintDocument sets Copies to 1 first, so the repeat loop
		/// runs once and exactly one copy is printed.
		/// </summary>
		public void QuickPrint()
		{
			currentLabel.Storage = txtStorage.Text;
			currentLabel.PPE = txtPPE.Text;
			if (currentMode == DisplayMode.Display)
			{
				printLabel = currentLabel;
			}
			else
			{
				printLabel = getLabel();
			}
			
			// The document is built from printLabel, so the paper size follows any edits that
			// getLabel picked up.
			SetupPrintDocument(pDoc.PrinterSettings.PrinterName, printLabel);

			if (ToroSupport.IsToroPrinter(pDoc.PrinterSettings.PrinterName) ||
			    DL4000Support.Is4000Printer(pDoc.PrinterSettings.PrinterName))
			{
				m_SpecialCopies = pDoc.PrinterSettings.Copies;
				pDoc.PrinterSettings.Copies = 1; // single print for each loop
				do
				{
					pDoc.Print();
				}
				while (--m_SpecialCopies > 0);
			}
			else
			{
				pDoc.Print();
			}
		}
		
		/// <summary>
		/// Prepares printLabel as the print paths do, then opens a preview window sized to the page
		/// plus 80 pixels and capped to the size of the parent. Parent must not be null.
		/// </summary>
		public virtual void PrintPreview()
		{
			currentLabel.Storage = txtStorage.Text;
			currentLabel.PPE = txtPPE.Text;
			if (currentMode == DisplayMode.Display)
			{
				printLabel = currentLabel;
			}
			else
			{
				printLabel = getLabel();
			}
			
			SetupPrintDocument(pDoc.PrinterSettings.PrinterName, printLabel);
			
			if (!pDoc.PrinterSettings.IsValid)
			{
				pDoc.PrinterSettings.PrinterName = new System.Drawing.Printing.PrintDocument().PrinterSettings.PrinterName;
			}
			
			frmPrintPreview pp = new frmPrintPreview();
			// A landscape page opens at zoom 1 when it fits inside the parent. Otherwise each
			// dimension that is too large is cut down to the parent's size.
			if (pDoc.DefaultPageSettings.Landscape)
			{
				pp.Width = pDoc.DefaultPageSettings.Bounds.Width + 80;
				pp.Height = pDoc.DefaultPageSettings.Bounds.Height + 80;
				if ((pDoc.DefaultPageSettings.Bounds.Height + 80) < this.Parent.Height && (pDoc.DefaultPageSettings.Bounds.Width + 80) < this.Parent.Width)
				{
					pp.PrintPreviewControl.Zoom = 1;
				}
				else
				{
					if ((pDoc.DefaultPageSettings.Bounds.Width + 80) > this.Parent.Width)
					{
						pp.Width = this.Parent.Width;
					}
					if ((pDoc.DefaultPageSettings.Bounds.Height + 80) > this.Parent.Height)
					{
						pp.Height = this.Parent.Height;
					}
				}
			}
			else
			{
				// A portrait page, which occurs on Mono, swaps width and height. When it does not
				// fit, the height is capped and the width follows the page's aspect ratio. For
				// example, with page bounds of 400×200 and a height of 300, the width becomes 600.
				pp.Width = pDoc.DefaultPageSettings.Bounds.Height + 80;
				pp.Height = pDoc.DefaultPageSettings.Bounds.Width + 80;
				if ((pDoc.DefaultPageSettings.Bounds.Height + 80) < this.Parent.Height && (pDoc.DefaultPageSettings.Bounds.Width + 80) < this.Parent.Width)
				{
					pp.PrintPreviewControl.Zoom = 1;
				}
				else
				{
					if ((pDoc.DefaultPageSettings.Bounds.Width + 80) > this.Parent.Width)
					{
						pp.Height = this.Parent.Width;
					}
					pp.Width = Convert.ToInt32((pDoc.DefaultPageSettings.Bounds.Width / (float) pDoc.DefaultPageSettings.Bounds.Height) * pp.Height);
				}
			}
			
			// The preview always renders one copy.
			pDoc.DefaultPageSettings.PrinterSettings.Copies = 1;
			pDoc.PrinterSettings.Copies = 1;

			pp.Document = pDoc;
			pp.ShowDialog();
		}
		
		public void  disablePics()
		{
		}
		
		public void  enablePics()
		{
		}

		/// <summary>
		/// Returns a symbol box's rectangle relative to panel1. For i = 0, sym1 at (7,11) in a
		/// panel placed at (11,249) gives (18,260), sized 35×38.
		/// </summary>
		public RectangleF getSymbolRect(int i)
		{
			RectangleF ret = new RectangleF();
			try
			{
				ret.Width = pnlSymbols.Controls[i].Width;
				ret.Height = pnlSymbols.Controls[i].Height;
				// The position is looked up by the name "sym" followed by i+1. The size comes from
				// Controls[i], which is a different box in designer order, but all the boxes share
				// one size.
				ret.X = pnlSymbols.Location.X + pnlSymbols.Controls["sym" + (i+1).ToString(CultureInfo.InvariantCulture)].Location.X;
				ret.Y = pnlSymbols.Location.Y + pnlSymbols.Controls["sym" + (i+1).ToString(CultureInfo.InvariantCulture)].Location.Y;
			}
			catch
			{
				ret.Width = pnlSymbols.Controls[0].Width;
				ret.Height = pnlSymbols.Controls[0].Height;
				ret.X = pnlSymbols.Location.X + pnlSymbols.Controls["sym1"].Location.X;
				ret.Y = pnlSymbols.Location.Y + pnlSymbols.Controls["sym1"].Location.Y;
			}
			
			return ret;
		}
		
		/// <summary>
		/// Resets every edit and display control to empty or zero. Setting each spin box to 0 also
		/// fires its ValueChanged handler, which rewrites the matching label.
		/// </summary>
		private void  clearLabel(DisplayMode dm)
		{
			txtName.Text = "";
			txtCAS.Text = "";
			lblHealthHazards.Text = "";
			lblOrganHazards.Text = "";
			nudFire.Value = 0;
			nudHealth.Value = 0;
			nudReactivity.Value = 0;
			lblFire.Text = "0";
			lblHealth.Text = "0";
			lblReactivity.Text = "0";
			for (int i = 0; i < clbSpecific.Items.Count; i++)
			{
				clbSpecific.SetItemChecked(i, false);
			}
			txtComments.Text = "";
			setSymbols(null);
			
			// New mode shows the field captions. Any other mode empties the display labels.
			if (dm == DisplayMode.New)
			{
				lblName.Text = "Chemical Name:";
				lblCAS.Text = "CAS #";
				lblSignalWord.Text = "Signal Word:";
			}
			else
			{
				lblName.Text = "";
				lblCAS.Text = "";
				lblSignalWord.Text = "";
			}
			
			lblSpecific.Text = "";
		}
		
		/// <summary>
		/// Copies the record into both control sets. A rating outside 0–6 makes the NumericUpDown
		/// throw ArgumentOutOfRangeException, so the fields after it are left unset; setRecord
		/// swallows that exception.
		/// </summary>
		private void  setLabelData()
		{
			lblName.Text = currentLabel.ChemicalName;
			txtName.Text = currentLabel.ChemicalName;
			lblCAS.Text = currentLabel.CASNumber;
			txtCAS.Text = currentLabel.CASNumber;
			lblSignalWord.Text = currentLabel.SignalWord;
			cboSignalWord.Text = currentLabel.SignalWord;
			lblFire.Text = currentLabel.FireRating.ToString(CultureInfo.InvariantCulture);
			nudFire.Value = currentLabel.FireRating;
			lblHealth.Text = currentLabel.HealthRating.ToString(CultureInfo.InvariantCulture);
			nudHealth.Value = currentLabel.HealthRating;
			lblReactivity.Text = currentLabel.ReactivityRating.ToString(CultureInfo.InvariantCulture);
			nudReactivity.Value = currentLabel.ReactivityRating;
			// Sets the specific hazard slot before the symbols and comments, then calls the
			// derived-form hook.
			setSpecificRating(currentLabel);
			
			setSymbols(currentLabel.Symbols);
			txtComments.Text = currentLabel.Comments;
			lblHealthHazards.Text = currentLabel.HealthHazards;
			lblOrganHazards.Text = currentLabel.OrganHazards;
			
			setOptionalLabelData();

			// Invalidating panel1 makes panel1_Paint draw the stacked specific hazards again for
			// the new record.
			panel1.Invalidate();
		}
		
		/// <summary>
		/// Opens the organ hazard picker. It starts with nothing selected when the list is null or
		/// its first entry is empty. OK writes the choice into the record and refreshes the label
		/// from the record's OrganHazards text.
		/// </summary>
		private void  btnEditOrganHazards_Click(object sender, System.EventArgs e)
		{
			
			frmPickBox frmPick;
			
			if (currentLabel.OrganHazardList == null || currentLabel.OrganHazardList[0] == string.Empty)
			{
				frmPick = new frmPickBox(mc.OrganHazards, new String[0], Localizable.OrganHazardSelection, true);
			}
			else
			{
				frmPick = new frmPickBox(mc.OrganHazards, currentLabel.OrganHazardList, Localizable.OrganHazardSelection, true);
			}
			frmPick.AllowDuplicates = false;
			frmPick.IgnoreNewItemCase = false;
			// New entries are limited to 50 characters, and an entry that is already in the list
			// cannot be added again.
			frmPick.MaximumItemLength = 50;
			
			if (frmPick.ShowDialog() == DialogResult.OK)
			{
				currentLabel.OrganHazardList = frmPick.SelectedStrings;
				lblOrganHazards.Text = currentLabel.OrganHazards;
			}
			
			// New items go to mc.addItems whether the dialog returned OK or not.
			if (frmPick.NewItems != null)
				mc.addItems("Organs", "OrganName", frmPick.NewItems);
			
			frmPick.Dispose();
		}
		
		/// <summary>
		/// The same flow for health hazards, except that new items are passed to mc.addItems only
		/// after OK.
		/// </summary>
		private void  btnEditHealthHazards_Click(object sender, System.EventArgs e)
		{
			frmPickBox frmPick;
			
			if (currentLabel.HealthHazardList == null || currentLabel.HealthHazardList[0] == string.Empty)
			{
				frmPick = new frmPickBox(mc.HealthHazards, new String[0], Localizable.HealthHazardSelection, true);
			}
			else
			{
				frmPick = new frmPickBox(mc.HealthHazards, currentLabel.HealthHazardList, Localizable.HealthHazardSelection, true);
			}
			frmPick.AllowDuplicates = false;
			frmPick.IgnoreNewItemCase = false;
			frmPick.MaximumItemLength = 50;
			
			if (frmPick.ShowDialog() == DialogResult.OK)
			{
				currentLabel.HealthHazardList = frmPick.SelectedStrings;
				lblHealthHazards.Text = currentLabel.HealthHazards;
				if (frmPick.NewItems != null)
					mc.addItems("HealthHazards", "HealthHazardName", frmPick.NewItems);
			}
			
			frmPick.Dispose();
		}
		
		/// <summary>
		/// The picker edits currentLabel.Symbols directly. getLabel later reads them from there,
		/// and newly imported symbols are stored.
		/// </summary>
		protected virtual void  btnEditImages_Click(object sender, System.EventArgs e)
		{
			frmImagePickBox frmPick = new frmImagePickBox(currentLabel.Symbols, mc.Symbols, this);
			
			if (frmPick.ShowDialog() == DialogResult.OK)
			{
				currentLabel.Symbols = frmPick.Selection;
				setSymbols(currentLabel.Symbols);
				addNewSymbols(frmPick.NewSymbols);
			}
			
			frmPick.Dispose();
		}
		
		/// <summary>Stores each symbol imported in the picker as a new symbols row.</summary>
		protected void addNewSymbols(Symbol[] newSymbols)
		{
			if (newSymbols != null && newSymbols.Length>0)
			{
				foreach (Symbol sym in newSymbols)
				{
					// The builder is cleared for each symbol, so each insert carries only that
					// symbol's three fields.
					mc.QueryBuilder.Clear();
					mc.QueryBuilder.AddInsertField(
						mc.NfpaDataSource.RetrieveString("Symbols"),
						mc.NfpaDataSource.RetrieveString("SymbolName"),
						sym.Name);

					mc.QueryBuilder.AddInsertField(
						mc.NfpaDataSource.RetrieveString("Symbols"),
						mc.NfpaDataSource.RetrieveString("FileName"),
						Path.GetFileName(sym.Filename));

					// OldFileName receives the symbol's name, not its file name. Only the FileName
					// field gets the file part of the path.
					mc.QueryBuilder.AddInsertField(
						mc.NfpaDataSource.RetrieveString("Symbols"),
						mc.NfpaDataSource.RetrieveString("OldFileName"),
						sym.Name);

					mc.NfpaDataSource.PerformNonQuery(mc.QueryBuilder.ToString());
					// Read straight after the insert, so the identity belongs to this row. The
					// symbol is then cached under that id.
					int LastId = mc.NfpaDataSource.GetLastIdentity();
					
					mc.AddSymbolToCache(LastId, sym);
				}
			}
		}
		
		public string SymbolDir
		{
			get { return mc.SymbolDir; }
		}
		
		public float Magnification
		{
			get { return magnification; }
            set { magnification = value; }
		}
		
		/// <summary>
		/// Outside Display mode, reading this property has a side effect: a valid rebuild replaces
		/// currentLabel, and an invalid one returns null. Because the base testData fails, the base
		/// form returns null in Edit and New modes.
		/// </summary>
		public nfpa CurrentLabel
		{
			get
			{
				if (currentMode == DisplayMode.Display)
				{
					return currentLabel;
				}
				else
				{
					if (testData())
					{
						currentLabel = getLabel();
						return currentLabel;
					}
					else
					{
						return null;
					}
				}
			}
		}
		
		public DisplayMode CurrentMode
		{
			get { return currentMode; }
		}
		
		/// <summary>
		/// Throws NullReferenceException when no record is loaded.
		/// </summary>
		public string ChemicalName
		{
			get { return currentLabel.ChemicalName; }
		}

        /// <summary>
        /// Null here, so DrawLabel falls back to panel1.BackgroundImage.
        /// </summary>
        public virtual SvgImage BackgroundSvg
        {
            get { return null; }
        }

		/// <summary>
		/// Fits the name's font to the box, measuring with wrapping at the box width. The font
		/// grows in 0.5-point steps while the text fits inside the box less 10 pixels each way,
		/// which for 300×29 means 290×19. It then shrinks in 0.5-point steps until it fits, unless
		/// it is already 6 points or smaller.
		/// </summary>
		protected virtual void  txtName_TextChanged(System.Object sender, System.EventArgs e)
		{
			int fontSizeOffset = 10;
			if (txtName.Text.Length > 0)
			{
				Graphics g = txtName.CreateGraphics();
				//Start The Resizing proess
				StringFormat stringFormat = new StringFormat(StringFormatFlags.MeasureTrailingSpaces);
				SizeF size = g.MeasureString(txtName.Text, txtName.Font, txtName.Width, stringFormat);
				//Enlarge
				
				while (size.Height < txtName.Height - fontSizeOffset && size.Width < txtName.Width - fontSizeOffset)
				{
					txtName.Font = new Font(txtName.Font.FontFamily, (txtName.Font.Size + 0.5F), txtName.Font.Style);
					size = g.MeasureString(txtName.Text, txtName.Font, txtName.Width, stringFormat);
				}
				if (txtName.Font.Size > 6.0F)
				{
					// The size check stops shrinking before the font would reach zero, which the
					// Font constructor does not accept.
					while ((size.Height > txtName.Height - fontSizeOffset || size.Width > txtName.Width - fontSizeOffset) && txtName.Font.Size - 0.5F > 0)
					{
						txtName.Font = new Font(txtName.Font.FontFamily, (txtName.Font.Size - 0.5F), txtName.Font.Style);
						size = g.MeasureString(txtName.Text, txtName.Font, txtName.Width, stringFormat);
					}
				}
			}
		}

		/// <summary>
		/// The same fitting for the display name, inside 384×21 for its 394×31 box. It runs on
		/// every change to lblName.Text, including when setMode sets the captions.
		/// </summary>
		protected virtual void  lblName_TextChanged(System.Object sender, System.EventArgs e)
		{
			int fontSizeOffset = 10;
			if (lblName.Text.Length > 0)
			{
				Graphics g = lblName.CreateGraphics();
				//Start The Resizing proess
				StringFormat stringFormat = new StringFormat(StringFormatFlags.MeasureTrailingSpaces);
				SizeF size = g.MeasureString(lblName.Text, lblName.Font, lblName.Width, stringFormat);
				//Enlarge
				
				while (size.Height < lblName.Height - fontSizeOffset && size.Width < lblName.Width - fontSizeOffset)
				{
					lblName.Font = new Font(lblName.Font.FontFamily, (lblName.Font.Size + 0.5F), lblName.Font.Style);
					size = g.MeasureString(lblName.Text, lblName.Font, lblName.Width, stringFormat);
				}
				if (lblName.Font.Size > 6.0F)
				{
					while ((size.Height > lblName.Height - fontSizeOffset || size.Width > lblName.Width - fontSizeOffset) && lblName.Font.Size - 0.5F > 0)
					{
						lblName.Font = new Font(lblName.Font.FontFamily, (lblName.Font.Size - 0.5F), lblName.Font.Style);
						size = g.MeasureString(lblName.Text, lblName.Font, lblName.Width, stringFormat);
					}
				}
			}
		}
		
		/// <summary>
		/// Shared by the fire, health and reactivity labels. Any number above 4 becomes "-". Text
		/// that does not parse counts as 0 and is kept, so setting "-" fires this handler again and
		/// leaves the text unchanged.
		/// </summary>
		private void  lblFire_TextChanged(System.Object sender, System.EventArgs e)
		{
			int num = 0;
			int.TryParse(((Label) sender).Text, out num);
			if (num > 4)
			{
				((Label) sender).Text = "-";
			}
		}
		
		/// <summary>
		/// Mirrors the spin value into the label in invariant format. For example, a value of 5
		/// writes "5", which the TextChanged handler then turns into "-".
		/// </summary>
		private void  nudHealth_ValueChanged(object sender, System.EventArgs e)
		{
			lblHealth.Text = ((NumericUpDown) sender).Value.ToString(CultureInfo.InvariantCulture);
		}
		
		private void  nudFire_ValueChanged(object sender, System.EventArgs e)
		{
			lblFire.Text = ((NumericUpDown) sender).Value.ToString(CultureInfo.InvariantCulture);
		}
		
		private void  nudReactivity_ValueChanged(object sender, System.EventArgs e)
		{
			lblReactivity.Text = ((NumericUpDown) sender).Value.ToString(CultureInfo.InvariantCulture);
		}
		
		/// <summary>
		/// Draws onto panel1's own surface, beneath its child controls, so the extra stacked
		/// hazards appear below the rating slot.
		/// </summary>
		private void  panel1_Paint(System.Object sender, System.Windows.Forms.PaintEventArgs e)
		{
			if (currentLabel != null)
			{
                DrawSpecificHazards(e.Graphics, lblSpecific.Bounds, currentLabel);
			}
		}
		
		/// <summary>
		/// This property hides the WinForms MessageBox class within this form, so every
		/// MessageBox.Show call here goes through a single proxy that is created on first use.
		/// </summary>
		protected MessageBoxProxy MessageBox
		{
			get
			{
				if (m_MessageBoxProxy == null)
				{
					m_MessageBoxProxy = new MessageBoxProxy(this);
				}
				return m_MessageBoxProxy;
			}
		}
		
		#region Windows Form Designer generated code
		/// <summary>
		/// Disposing the components container also disposes toolTip1, which was created in it.
		/// </summary>
		protected override void  Dispose(bool disposing)
		{
			if (disposing)
			{
				if (components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose(disposing);
		}
		//NOTE: The following procedure is required by the Windows Form Designer
		//It can be modified using the Windows Form Designer.  
		//Do not modify it using the code editor.
		private System.ComponentModel.IContainer components;
		/// <summary>
		/// The designer adds the symbol boxes from sym8 down to sym1, an order setSymbols relies
		/// on. It caps the rating spin boxes at 6 and routes all three rating labels to
		/// lblFire_TextChanged.
		/// </summary>
		private void  InitializeComponent()
		{
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmNfpa));
            this.panel1 = new System.Windows.Forms.Panel();
            this.lblComments = new System.Windows.Forms.Label();
            this.txtPPE = new System.Windows.Forms.TextBox();
            this.lblPPE = new System.Windows.Forms.Label();
            this.txtStorage = new System.Windows.Forms.TextBox();
            this.lblStorage = new System.Windows.Forms.Label();
            this.btnEditImages = new System.Windows.Forms.Button();
            this.btnEditOrganHazards = new System.Windows.Forms.Button();
            this.btnEditHealthHazards = new System.Windows.Forms.Button();
            this.imgSpecificRating = new PictureBoxEx();
            this.lblSpecific = new System.Windows.Forms.Label();
            this.lblReactivity = new System.Windows.Forms.Label();
            this.lblFire = new System.Windows.Forms.Label();
            this.txtComments = new System.Windows.Forms.TextBox();
            this.lblHealth = new System.Windows.Forms.Label();
            this.pnlSymbols = new System.Windows.Forms.Panel();
            this.sym8 = new PictureBoxEx();
            this.sym7 = new PictureBoxEx();
            this.sym6 = new PictureBoxEx();
            this.sym5 = new PictureBoxEx();
            this.sym4 = new PictureBoxEx();
            this.sym3 = new PictureBoxEx();
            this.sym2 = new PictureBoxEx();
            this.sym1 = new PictureBoxEx();
            this.lblMSDS = new System.Windows.Forms.Label();
            this.lblOrganHazards = new System.Windows.Forms.Label();
            this.lblHealthHazards = new System.Windows.Forms.Label();
            this.lblOH = new System.Windows.Forms.Label();
            this.lblHH = new System.Windows.Forms.Label();
            this.lblSignalWord = new System.Windows.Forms.Label();
            this.lblCAS = new System.Windows.Forms.Label();
            this.txtCAS = new System.Windows.Forms.TextBox();
            this.cboSignalWord = new System.Windows.Forms.ComboBox();
            this.nudHealth = new System.Windows.Forms.NumericUpDown();
            this.nudReactivity = new System.Windows.Forms.NumericUpDown();
            this.nudFire = new System.Windows.Forms.NumericUpDown();
            this.lblName = new System.Windows.Forms.Label();
            this.txtName = new System.Windows.Forms.TextBox();
            this.clbSpecific = new System.Windows.Forms.CheckedListBox();
            this.pDoc = new System.Drawing.Printing.PrintDocument();
            this.toolTip1 = new System.Windows.Forms.ToolTip(this.components);
            this.psDlg = new System.Windows.Forms.PageSetupDialog();
            this.pDlg = new System.Windows.Forms.PrintDialog();
            this.ppDlg = new System.Windows.Forms.PrintPreviewDialog();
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
            this.panel1.BackColor = System.Drawing.Color.White;
            this.panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.panel1.Controls.Add(this.lblComments);
            this.panel1.Controls.Add(this.txtPPE);
            this.panel1.Controls.Add(this.lblPPE);
            this.panel1.Controls.Add(this.txtStorage);
            this.panel1.Controls.Add(this.lblStorage);
            this.panel1.Controls.Add(this.btnEditImages);
            this.panel1.Controls.Add(this.btnEditOrganHazards);
            this.panel1.Controls.Add(this.btnEditHealthHazards);
            this.panel1.Controls.Add(this.imgSpecificRating);
            this.panel1.Controls.Add(this.lblSpecific);
            this.panel1.Controls.Add(this.lblReactivity);
            this.panel1.Controls.Add(this.lblFire);
            this.panel1.Controls.Add(this.txtComments);
            this.panel1.Controls.Add(this.lblHealth);
            this.panel1.Controls.Add(this.pnlSymbols);
            this.panel1.Controls.Add(this.lblMSDS);
            this.panel1.Controls.Add(this.lblOrganHazards);
            this.panel1.Controls.Add(this.lblHealthHazards);
            this.panel1.Controls.Add(this.lblOH);
            this.panel1.Controls.Add(this.lblHH);
            this.panel1.Controls.Add(this.lblSignalWord);
            this.panel1.Controls.Add(this.lblCAS);
            this.panel1.Controls.Add(this.txtCAS);
            this.panel1.Controls.Add(this.cboSignalWord);
            this.panel1.Controls.Add(this.nudHealth);
            this.panel1.Controls.Add(this.nudReactivity);
            this.panel1.Controls.Add(this.nudFire);
            this.panel1.Controls.Add(this.lblName);
            this.panel1.Controls.Add(this.txtName);
            this.panel1.Controls.Add(this.clbSpecific);
            this.panel1.Font = new System.Drawing.Font("Arial", 8.25F);
            this.panel1.Location = new System.Drawing.Point(10, 49);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(500, 325);
            this.panel1.TabIndex = 0;
            this.panel1.Paint += new System.Windows.Forms.PaintEventHandler(this.panel1_Paint);
            // 
            // lblComments
            // 
            this.lblComments.AutoSize = true;
            this.lblComments.Location = new System.Drawing.Point(14, 228);
            this.lblComments.Name = "lblComments";
            this.lblComments.Size = new System.Drawing.Size(62, 17);
            this.lblComments.TabIndex = 42;
            this.lblComments.Text = "Comments:";
            this.lblComments.UseCompatibleTextRendering = true;
            this.lblComments.UseMnemonic = false;
            // 
            // txtPPE
            // 
            this.txtPPE.Font = new System.Drawing.Font("Arial", 12.75F);
            this.txtPPE.Location = new System.Drawing.Point(374, 126);
            this.txtPPE.Name = "txtPPE";
            this.txtPPE.Size = new System.Drawing.Size(169, 27);
            this.txtPPE.TabIndex = 4;
            // 
            // lblPPE
            // 
            this.lblPPE.AutoSize = true;
            this.lblPPE.Font = new System.Drawing.Font("Arial", 12.75F);
            this.lblPPE.Location = new System.Drawing.Point(275, 129);
            this.lblPPE.Name = "lblPPE";
            this.lblPPE.Size = new System.Drawing.Size(95, 25);
            this.lblPPE.TabIndex = 39;
            this.lblPPE.Text = "PPE rating:";
            this.lblPPE.UseCompatibleTextRendering = true;
            this.lblPPE.UseMnemonic = false;
            // 
            // txtStorage
            // 
            this.txtStorage.Font = new System.Drawing.Font("Arial", 12.75F);
            this.txtStorage.Location = new System.Drawing.Point(144, 165);
            this.txtStorage.Name = "txtStorage";
            this.txtStorage.Size = new System.Drawing.Size(398, 27);
            this.txtStorage.TabIndex = 7;
            // 
            // lblStorage
            // 
            this.lblStorage.AutoSize = true;
            this.lblStorage.Font = new System.Drawing.Font("Arial", 12.75F);
            this.lblStorage.Location = new System.Drawing.Point(-45, 168);
            this.lblStorage.Name = "lblStorage";
            this.lblStorage.Size = new System.Drawing.Size(186, 25);
            this.lblStorage.TabIndex = 37;
            this.lblStorage.Text = "Storage Requirements:";
            this.lblStorage.UseCompatibleTextRendering = true;
            this.lblStorage.UseMnemonic = false;
            // 
            // btnEditImages
            // 
            this.btnEditImages.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
            this.btnEditImages.Image = ((System.Drawing.Image)(resources.GetObject("btnEditImages.Image")));
            this.btnEditImages.Location = new System.Drawing.Point(457, 249);
            this.btnEditImages.Name = "btnEditImages";
            this.btnEditImages.Size = new System.Drawing.Size(24, 28);
            this.btnEditImages.TabIndex = 10;
            this.btnEditImages.UseVisualStyleBackColor = true;
            this.btnEditImages.Click += new System.EventHandler(this.btnEditImages_Click);
            // 
            // btnEditOrganHazards
            // 
            this.btnEditOrganHazards.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
            this.btnEditOrganHazards.Image = ((System.Drawing.Image)(resources.GetObject("btnEditOrganHazards.Image")));
            this.btnEditOrganHazards.Location = new System.Drawing.Point(233, 215);
            this.btnEditOrganHazards.Name = "btnEditOrganHazards";
            this.btnEditOrganHazards.Size = new System.Drawing.Size(24, 28);
            this.btnEditOrganHazards.TabIndex = 8;
            this.btnEditOrganHazards.UseVisualStyleBackColor = true;
            this.btnEditOrganHazards.Click += new System.EventHandler(this.btnEditOrganHazards_Click);
            // 
            // btnEditHealthHazards
            // 
            this.btnEditHealthHazards.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
            this.btnEditHealthHazards.Image = ((System.Drawing.Image)(resources.GetObject("btnEditHealthHazards.Image")));
            this.btnEditHealthHazards.Location = new System.Drawing.Point(233, 128);
            this.btnEditHealthHazards.Name = "btnEditHealthHazards";
            this.btnEditHealthHazards.Size = new System.Drawing.Size(24, 28);
            this.btnEditHealthHazards.TabIndex = 7;
            this.btnEditHealthHazards.UseCompatibleTextRendering = true;
            this.btnEditHealthHazards.UseVisualStyleBackColor = true;
            this.btnEditHealthHazards.Click += new System.EventHandler(this.btnEditHealthHazards_Click);
            // 
            // imgSpecificRating
            // 
            this.imgSpecificRating.BackColor = System.Drawing.Color.Transparent;
            this.imgSpecificRating.Location = new System.Drawing.Point(314, 134);
            this.imgSpecificRating.Name = "imgSpecificRating";
            this.imgSpecificRating.Size = new System.Drawing.Size(30, 33);
            this.imgSpecificRating.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.imgSpecificRating.TabIndex = 12;
            this.imgSpecificRating.TabStop = false;
            // 
            // lblSpecific
            // 
            this.lblSpecific.AutoSize = true;
            this.lblSpecific.BackColor = System.Drawing.Color.Transparent;
            this.lblSpecific.Font = new System.Drawing.Font("Arial", 26.25F, System.Drawing.FontStyle.Bold);
            this.lblSpecific.Location = new System.Drawing.Point(311, 134);
            this.lblSpecific.Name = "lblSpecific";
            this.lblSpecific.Size = new System.Drawing.Size(32, 47);
            this.lblSpecific.TabIndex = 11;
            this.lblSpecific.Text = "0";
            this.lblSpecific.UseCompatibleTextRendering = true;
            this.lblSpecific.UseMnemonic = false;
            // 
            // lblReactivity
            // 
            this.lblReactivity.AutoSize = true;
            this.lblReactivity.BackColor = System.Drawing.Color.Transparent;
            this.lblReactivity.Font = new System.Drawing.Font("Arial", 26.25F, System.Drawing.FontStyle.Bold);
            this.lblReactivity.Location = new System.Drawing.Point(345, 86);
            this.lblReactivity.Name = "lblReactivity";
            this.lblReactivity.Size = new System.Drawing.Size(32, 47);
            this.lblReactivity.TabIndex = 11;
            this.lblReactivity.Text = "0";
            this.lblReactivity.UseCompatibleTextRendering = true;
            this.lblReactivity.UseMnemonic = false;
            this.lblReactivity.TextChanged += new System.EventHandler(this.lblFire_TextChanged);
            // 
            // lblFire
            // 
            this.lblFire.AutoSize = true;
            this.lblFire.BackColor = System.Drawing.Color.Transparent;
            this.lblFire.Font = new System.Drawing.Font("Arial", 26.25F, System.Drawing.FontStyle.Bold);
            this.lblFire.Location = new System.Drawing.Point(308, 46);
            this.lblFire.Name = "lblFire";
            this.lblFire.Size = new System.Drawing.Size(32, 47);
            this.lblFire.TabIndex = 11;
            this.lblFire.Text = "0";
            this.lblFire.UseCompatibleTextRendering = true;
            this.lblFire.UseMnemonic = false;
            this.lblFire.TextChanged += new System.EventHandler(this.lblFire_TextChanged);
            // 
            // txtComments
            // 
            this.txtComments.Location = new System.Drawing.Point(10, 249);
            this.txtComments.MaxLength = 255;
            this.txtComments.Multiline = true;
            this.txtComments.Name = "txtComments";
            this.txtComments.Size = new System.Drawing.Size(438, 59);
            this.txtComments.TabIndex = 9;
            // 
            // lblHealth
            // 
            this.lblHealth.AutoSize = true;
            this.lblHealth.BackColor = System.Drawing.Color.Transparent;
            this.lblHealth.Font = new System.Drawing.Font("Arial", 26.25F, System.Drawing.FontStyle.Bold);
            this.lblHealth.Location = new System.Drawing.Point(270, 86);
            this.lblHealth.Name = "lblHealth";
            this.lblHealth.Size = new System.Drawing.Size(32, 47);
            this.lblHealth.TabIndex = 10;
            this.lblHealth.Text = "0";
            this.lblHealth.UseCompatibleTextRendering = true;
            this.lblHealth.UseMnemonic = false;
            this.lblHealth.TextChanged += new System.EventHandler(this.lblFire_TextChanged);
            // 
            // pnlSymbols
            // 
            this.pnlSymbols.AllowDrop = true;
            this.pnlSymbols.BackColor = System.Drawing.Color.Transparent;
            this.pnlSymbols.Controls.Add(this.sym8);
            this.pnlSymbols.Controls.Add(this.sym7);
            this.pnlSymbols.Controls.Add(this.sym6);
            this.pnlSymbols.Controls.Add(this.sym5);
            this.pnlSymbols.Controls.Add(this.sym4);
            this.pnlSymbols.Controls.Add(this.sym3);
            this.pnlSymbols.Controls.Add(this.sym2);
            this.pnlSymbols.Controls.Add(this.sym1);
            this.pnlSymbols.Location = new System.Drawing.Point(11, 249);
            this.pnlSymbols.Name = "pnlSymbols";
            this.pnlSymbols.Size = new System.Drawing.Size(440, 60);
            this.pnlSymbols.TabIndex = 9;
            // 
            // sym8
            // 
            this.sym8.Location = new System.Drawing.Point(295, 11);
            this.sym8.Name = "sym8";
            this.sym8.Size = new System.Drawing.Size(35, 38);
            this.sym8.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.sym8.TabIndex = 7;
            this.sym8.TabStop = false;
            // 
            // sym7
            // 
            this.sym7.Location = new System.Drawing.Point(254, 11);
            this.sym7.Name = "sym7";
            this.sym7.Size = new System.Drawing.Size(35, 38);
            this.sym7.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.sym7.TabIndex = 6;
            this.sym7.TabStop = false;
            // 
            // sym6
            // 
            this.sym6.Location = new System.Drawing.Point(213, 11);
            this.sym6.Name = "sym6";
            this.sym6.Size = new System.Drawing.Size(35, 38);
            this.sym6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.sym6.TabIndex = 5;
            this.sym6.TabStop = false;
            // 
            // sym5
            // 
            this.sym5.Location = new System.Drawing.Point(172, 11);
            this.sym5.Name = "sym5";
            this.sym5.Size = new System.Drawing.Size(35, 38);
            this.sym5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.sym5.TabIndex = 4;
            this.sym5.TabStop = false;
            // 
            // sym4
            // 
            this.sym4.Location = new System.Drawing.Point(131, 11);
            this.sym4.Name = "sym4";
            this.sym4.Size = new System.Drawing.Size(35, 38);
            this.sym4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.sym4.TabIndex = 3;
            this.sym4.TabStop = false;
            // 
            // sym3
            // 
            this.sym3.Location = new System.Drawing.Point(90, 11);
            this.sym3.Name = "sym3";
            this.sym3.Size = new System.Drawing.Size(35, 38);
            this.sym3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.sym3.TabIndex = 2;
            this.sym3.TabStop = false;
            // 
            // sym2
            // 
            this.sym2.Location = new System.Drawing.Point(49, 11);
            this.sym2.Name = "sym2";
            this.sym2.Size = new System.Drawing.Size(35, 38);
            this.sym2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.sym2.TabIndex = 1;
            this.sym2.TabStop = false;
            // 
            // sym1
            // 
            this.sym1.Location = new System.Drawing.Point(7, 11);
            this.sym1.Name = "sym1";
            this.sym1.Size = new System.Drawing.Size(35, 38);
            this.sym1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.sym1.TabIndex = 0;
            this.sym1.TabStop = false;
            // 
            // lblMSDS
            // 
            this.lblMSDS.AutoSize = true;
            this.lblMSDS.BackColor = System.Drawing.Color.Transparent;
            this.lblMSDS.Font = new System.Drawing.Font("Arial", 8.25F);
            this.lblMSDS.Location = new System.Drawing.Point(78, 310);
            this.lblMSDS.Name = "lblMSDS";
            this.lblMSDS.Size = new System.Drawing.Size(343, 17);
            this.lblMSDS.TabIndex = 8;
            this.lblMSDS.Text = "CONSULT SDS FOR ADDITIONAL INFORMATION ON HAZARDS";
            this.lblMSDS.UseCompatibleTextRendering = true;
            this.lblMSDS.UseMnemonic = false;
            // 
            // lblOrganHazards
            // 
            this.lblOrganHazards.BackColor = System.Drawing.Color.Transparent;
            this.lblOrganHazards.Font = new System.Drawing.Font("Arial", 8.25F);
            this.lblOrganHazards.Location = new System.Drawing.Point(112, 160);
            this.lblOrganHazards.Name = "lblOrganHazards";
            this.lblOrganHazards.Size = new System.Drawing.Size(120, 80);
            this.lblOrganHazards.TabIndex = 6;
            this.lblOrganHazards.Text = "Organ hazard detail";
            this.lblOrganHazards.UseCompatibleTextRendering = true;
            this.lblOrganHazards.UseMnemonic = false;
            // 
            // lblHealthHazards
            // 
            this.lblHealthHazards.BackColor = System.Drawing.Color.Transparent;
            this.lblHealthHazards.Font = new System.Drawing.Font("Arial", 8.25F);
            this.lblHealthHazards.Location = new System.Drawing.Point(112, 114);
            this.lblHealthHazards.Name = "lblHealthHazards";
            this.lblHealthHazards.Size = new System.Drawing.Size(120, 48);
            this.lblHealthHazards.TabIndex = 5;
            this.lblHealthHazards.Text = "Health hazard detail";
            this.lblHealthHazards.UseCompatibleTextRendering = true;
            this.lblHealthHazards.UseMnemonic = false;
            // 
            // lblOH
            // 
            this.lblOH.AutoSize = true;
            this.lblOH.BackColor = System.Drawing.Color.Transparent;
            this.lblOH.Font = new System.Drawing.Font("Arial", 8.25F);
            this.lblOH.Location = new System.Drawing.Point(8, 160);
            this.lblOH.Name = "lblOH";
            this.lblOH.Size = new System.Drawing.Size(106, 17);
            this.lblOH.TabIndex = 4;
            this.lblOH.Text = "ORGAN HAZARDS:";
            this.lblOH.UseCompatibleTextRendering = true;
            this.lblOH.UseMnemonic = false;
            // 
            // lblHH
            // 
            this.lblHH.AutoSize = true;
            this.lblHH.BackColor = System.Drawing.Color.Transparent;
            this.lblHH.Font = new System.Drawing.Font("Arial", 8.25F);
            this.lblHH.Location = new System.Drawing.Point(8, 114);
            this.lblHH.Name = "lblHH";
            this.lblHH.Size = new System.Drawing.Size(109, 17);
            this.lblHH.TabIndex = 3;
            this.lblHH.Text = "HEALTH HAZARDS:";
            this.lblHH.UseCompatibleTextRendering = true;
            this.lblHH.UseMnemonic = false;
            // 
            // lblSignalWord
            // 
            this.lblSignalWord.AutoSize = true;
            this.lblSignalWord.BackColor = System.Drawing.Color.Transparent;
            this.lblSignalWord.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Bold);
            this.lblSignalWord.Location = new System.Drawing.Point(374, 221);
            this.lblSignalWord.Name = "lblSignalWord";
            this.lblSignalWord.Size = new System.Drawing.Size(87, 20);
            this.lblSignalWord.TabIndex = 2;
            this.lblSignalWord.Text = "Signal Word:";
            this.lblSignalWord.UseCompatibleTextRendering = true;
            this.lblSignalWord.UseMnemonic = false;
            // 
            // lblCAS
            // 
            this.lblCAS.AutoSize = true;
            this.lblCAS.BackColor = System.Drawing.Color.Transparent;
            this.lblCAS.Font = new System.Drawing.Font("Arial", 12F, System.Drawing.FontStyle.Bold);
            this.lblCAS.Location = new System.Drawing.Point(374, 193);
            this.lblCAS.Name = "lblCAS";
            this.lblCAS.Size = new System.Drawing.Size(54, 23);
            this.lblCAS.TabIndex = 1;
            this.lblCAS.Text = "CAS #";
            this.lblCAS.UseCompatibleTextRendering = true;
            this.lblCAS.UseMnemonic = false;
            // 
            // txtCAS
            // 
            this.txtCAS.Font = new System.Drawing.Font("Arial", 12F, System.Drawing.FontStyle.Bold);
            this.txtCAS.Location = new System.Drawing.Point(371, 193);
            this.txtCAS.Name = "txtCAS";
            this.txtCAS.Size = new System.Drawing.Size(124, 26);
            this.txtCAS.TabIndex = 1;
            // 
            // cboSignalWord
            // 
            this.cboSignalWord.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest;
            this.cboSignalWord.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems;
            this.cboSignalWord.Cursor = System.Windows.Forms.Cursors.Default;
            this.cboSignalWord.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Bold);
            this.cboSignalWord.FormattingEnabled = true;
            this.cboSignalWord.Location = new System.Drawing.Point(371, 221);
            this.cboSignalWord.Name = "cboSignalWord";
            this.cboSignalWord.Size = new System.Drawing.Size(121, 24);
            this.cboSignalWord.TabIndex = 2;
            // 
            // nudHealth
            // 
            this.nudHealth.BackColor = System.Drawing.Color.Blue;
            this.nudHealth.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.nudHealth.Font = new System.Drawing.Font("Arial", 21.75F, System.Drawing.FontStyle.Bold);
            this.nudHealth.Location = new System.Drawing.Point(268, 89);
            this.nudHealth.Maximum = new decimal(new int[] {
            6,
            0,
            0,
            0});
            this.nudHealth.Name = "nudHealth";
            this.nudHealth.Size = new System.Drawing.Size(44, 37);
            this.nudHealth.TabIndex = 3;
            this.nudHealth.ValueChanged += new System.EventHandler(this.nudHealth_ValueChanged);
            // 
            // nudReactivity
            // 
            this.nudReactivity.BackColor = System.Drawing.Color.Yellow;
            this.nudReactivity.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.nudReactivity.Font = new System.Drawing.Font("Arial", 21.75F, System.Drawing.FontStyle.Bold);
            this.nudReactivity.Location = new System.Drawing.Point(351, 93);
            this.nudReactivity.Maximum = new decimal(new int[] {
            6,
            0,
            0,
            0});
            this.nudReactivity.Name = "nudReactivity";
            this.nudReactivity.Size = new System.Drawing.Size(44, 37);
            this.nudReactivity.TabIndex = 5;
            this.nudReactivity.ValueChanged += new System.EventHandler(this.nudReactivity_ValueChanged);
            // 
            // nudFire
            // 
            this.nudFire.BackColor = System.Drawing.Color.Red;
            this.nudFire.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.nudFire.Font = new System.Drawing.Font("Arial", 21.75F, System.Drawing.FontStyle.Bold);
            this.nudFire.Location = new System.Drawing.Point(313, 46);
            this.nudFire.Maximum = new decimal(new int[] {
            6,
            0,
            0,
            0});
            this.nudFire.Name = "nudFire";
            this.nudFire.Size = new System.Drawing.Size(44, 37);
            this.nudFire.TabIndex = 4;
            this.nudFire.ValueChanged += new System.EventHandler(this.nudFire_ValueChanged);
            // 
            // lblName
            // 
            this.lblName.BackColor = System.Drawing.Color.Transparent;
            this.lblName.Font = new System.Drawing.Font("Arial", 14.25F, System.Drawing.FontStyle.Bold);
            this.lblName.Location = new System.Drawing.Point(5, 5);
            this.lblName.Name = "lblName";
            this.lblName.Size = new System.Drawing.Size(394, 31);
            this.lblName.TabIndex = 0;
            this.lblName.Text = "Chemical Name";
            this.lblName.UseCompatibleTextRendering = true;
            this.lblName.UseMnemonic = false;
            this.lblName.TextChanged += new System.EventHandler(this.lblName_TextChanged);
            // 
            // txtName
            // 
            this.txtName.Font = new System.Drawing.Font("Arial", 14.25F, System.Drawing.FontStyle.Bold);
            this.txtName.Location = new System.Drawing.Point(9, 34);
            this.txtName.Name = "txtName";
            this.txtName.Size = new System.Drawing.Size(300, 29);
            this.txtName.TabIndex = 0;
            this.txtName.TextChanged += new System.EventHandler(this.txtName_TextChanged);
            // 
            // clbSpecific
            // 
            this.clbSpecific.CheckOnClick = true;
            this.clbSpecific.FormattingEnabled = true;
            this.clbSpecific.Location = new System.Drawing.Point(306, 136);
            this.clbSpecific.Name = "clbSpecific";
            this.clbSpecific.Size = new System.Drawing.Size(120, 79);
            this.clbSpecific.TabIndex = 43;
            // 
            // psDlg
            // 
            this.psDlg.Document = this.pDoc;
            this.psDlg.EnableMetric = true;
            // 
            // pDlg
            // 
            this.pDlg.Document = this.pDoc;
            this.pDlg.UseEXDialog = true;
            // 
            // ppDlg
            // 
            this.ppDlg.AutoScrollMargin = new System.Drawing.Size(0, 0);
            this.ppDlg.AutoScrollMinSize = new System.Drawing.Size(0, 0);
            this.ppDlg.ClientSize = new System.Drawing.Size(400, 300);
            this.ppDlg.Document = this.pDoc;
            this.ppDlg.Enabled = true;
            this.ppDlg.Icon = ((System.Drawing.Icon)(resources.GetObject("ppDlg.Icon")));
            this.ppDlg.Name = "ppDlg";
            this.ppDlg.Visible = false;
            // 
            // frmNfpa
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
            this.BackColor = System.Drawing.SystemColors.AppWorkspace;
            this.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None;
            this.ClientSize = new System.Drawing.Size(535, 402);
            this.Controls.Add(this.panel1);
            this.Font = new System.Drawing.Font("Arial", 8.25F);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "frmNfpa";
            this.StartPosition = System.Windows.Forms.FormStartPosition.Manual;
            this.Text = "frmNfpa";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.frmMain_FormClosing);
            this.Load += new System.EventHandler(this.frmNfpa_Load);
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
