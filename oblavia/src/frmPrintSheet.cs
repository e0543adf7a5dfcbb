/*
 * Runs the die-cut sheet print dialog: the user picks a sheet model whose dies match the module's
 * die size, chooses which records to print (one record repeated, every record, or a custom list
 * with per-record copy counts), and sees them laid out in a preview before printing. Setting
 * Module fills the field and record pickers and refreshes the preview. Each refresh rebuilds
 * m_PrintRecords, the flat list in which one entry fills one die. Both the preview's PaintDie
 * callback and the print document's PrintPage event go through DrawDie, which hands one record at
 * a time to the module to draw. BeginPrint rebuilds the list again, so printing uses the
 * selections current at that moment.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Printing;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;

namespace oblavia
{
	public partial class frmPrintSheet : Form
	{
		public DieSheetPrintDocument Document
		{
			get { return ppcPreview.Document; }
			set
			{
				// On Mono, printing uses a clone of the document while the preview keeps the
				// instance passed in. Elsewhere, both use the same object.
				if(MonoSupport.IsRunningOnMono)
					m_PrintDocument = (DieSheetPrintDocument)ClonePrintDocument(value);
				else
					m_PrintDocument = value;
				ppcPreview.Document = value;
			}
		}

		public DieSheetPrintPreviewControl PrintPreviewControl
		{
			get { return ppcPreview; }
		}

		public int PageCount
		{
			get
			{
				// -1 means no record list has been built yet. The Shown handler turns that into a
				// page maximum of 1.
				if(m_PrintRecords != null)
					return ppcPreview.CalculatePageCount(m_PrintRecords.Count);
				return -1;
			}
		}

		/// <summary>
		/// m_PrintRecords holds one entry per die to fill, in print order. m_RecordsCache is the
		/// module's full record set and is null when the module has none.
		/// </summary>
		private DieSheetPrintDocument m_PrintDocument;		private DieSheetCollection m_DieSheets;		private DieSheet m_SelectedSheet;
		private IPrintDieCutSheets m_Module;				private RecordCollection m_RecordsCache;			private RecordCollection m_PrintRecords;
		private MessageBoxProxy m_MessageBoxProxy;

		public frmPrintSheet()
		{
			InitializeComponent();
		}
		/// <summary>
		/// Copies the settings that affect layout into a new instance of the same runtime type. The
		/// type therefore needs a public parameterless constructor.
		/// </summary>
		protected object ClonePrintDocument(PrintDocument printDocument)
		{
			PrintDocument result = (PrintDocument)Activator.CreateInstance(printDocument.GetType());
			result.PrinterSettings = (PrinterSettings)printDocument.PrinterSettings.Clone();
			result.DefaultPageSettings = (PageSettings)printDocument.DefaultPageSettings.Clone();
			result.DocumentName = printDocument.DocumentName;
			result.OriginAtMargins = printDocument.OriginAtMargins;
			// Also carries over the handlers attached to the three print events, so the clone
			// still calls SetupDieCutSheetPrint and PrintDie.
			if(MonoSupport.IsRunningOnMono)
			{
				CloneEvent("BeginPrint", result, printDocument);
				CloneEvent("PrintPage", result, printDocument);
				CloneEvent("EndPrint", result, printDocument);
			}
			return result;
		}

		/// <summary>
		/// Reads the non-public instance field with the same name as the event and stores its
		/// delegate in the clone. This relies on PrintDocument keeping each event's handler list in
		/// such a field.
		/// </summary>
		protected void CloneEvent(string eventName, object clone, object source)
		{
			var eventField = typeof(PrintDocument).GetField(eventName, BindingFlags.Instance | BindingFlags.NonPublic);
			var eventHandlers = eventField.GetValue(source);
			eventField.SetValue(clone, eventHandlers);
		}

		/// <summary>
		/// Auto zoom is shown by checking only the Auto item. Every zoom handler below keeps
		/// exactly one menu item checked.
		/// </summary>
		private void tssbtnZoom_ButtonClick(object sender, EventArgs e)
		{
			ppcPreview.AutoZoom = true;
			tsmiZoomAuto.Checked = true;
			tsmiZoom500.Checked = false;
			tsmiZoom200.Checked = false;
			tsmiZoom150.Checked = false;
			tsmiZoom100.Checked = false;
			tsmiZoom75.Checked = false;
			tsmiZoom50.Checked = false;
			tsmiZoom25.Checked = false;
			tsmiZoom10.Checked = false;
		}

		private void tsmiZoom500_Click(object sender, EventArgs e)
		{
			// 5.0 is 500%. The other handlers use the same scale, so 0.10 is 10%.
			ppcPreview.Zoom = 5.0;
			tsmiZoomAuto.Checked = false;
			tsmiZoom500.Checked = true;
			tsmiZoom200.Checked = false;
			tsmiZoom150.Checked = false;
			tsmiZoom100.Checked = false;
			tsmiZoom75.Checked = false;
			tsmiZoom50.Checked = false;
			tsmiZoom25.Checked = false;
			tsmiZoom10.Checked = false;
		}

		private void tsmiZoom200_Click(object sender, EventArgs e)
		{
			ppcPreview.Zoom = 2.0;
			tsmiZoomAuto.Checked = false;
			tsmiZoom500.Checked = false;
			tsmiZoom200.Checked = true;
			tsmiZoom150.Checked = false;
			tsmiZoom100.Checked = false;
			tsmiZoom75.Checked = false;
			tsmiZoom50.Checked = false;
			tsmiZoom25.Checked = false;
			tsmiZoom10.Checked = false;
		}

		private void tsmiZoom150_Click(object sender, EventArgs e)
		{
			ppcPreview.Zoom = 1.5;
			tsmiZoomAuto.Checked = false;
			tsmiZoom500.Checked = false;
			tsmiZoom200.Checked = false;
			tsmiZoom150.Checked = true;
			tsmiZoom100.Checked = false;
			tsmiZoom75.Checked = false;
			tsmiZoom50.Checked = false;
			tsmiZoom25.Checked = false;
			tsmiZoom10.Checked = false;
		}

		private void tsmiZoom100_Click(object sender, EventArgs e)
		{
			ppcPreview.Zoom = 1.0;
			tsmiZoomAuto.Checked = false;
			tsmiZoom500.Checked = false;
			tsmiZoom200.Checked = false;
			tsmiZoom150.Checked = false;
			tsmiZoom100.Checked = true;
			tsmiZoom75.Checked = false;
			tsmiZoom50.Checked = false;
			tsmiZoom25.Checked = false;
			tsmiZoom10.Checked = false;
		}

		private void tsmiZoom75_Click(object sender, EventArgs e)
		{
			ppcPreview.Zoom = 0.75;
			tsmiZoomAuto.Checked = false;
			tsmiZoom500.Checked = false;
			tsmiZoom200.Checked = false;
			tsmiZoom150.Checked = false;
			tsmiZoom100.Checked = false;
			tsmiZoom75.Checked = true;
			tsmiZoom50.Checked = false;
			tsmiZoom25.Checked = false;
			tsmiZoom10.Checked = false;
		}

		private void tsmiZoom50_Click(object sender, EventArgs e)
		{
			ppcPreview.Zoom = 0.5;
			tsmiZoomAuto.Checked = false;
			tsmiZoom500.Checked = false;
			tsmiZoom200.Checked = false;
			tsmiZoom150.Checked = false;
			tsmiZoom100.Checked = false;
			tsmiZoom75.Checked = false;
			tsmiZoom50.Checked = true;
			tsmiZoom25.Checked = false;
			tsmiZoom10.Checked = false;
		}

		private void tsmiZoom25_Click(object sender, EventArgs e)
		{
			ppcPreview.Zoom = 0.25;
			tsmiZoomAuto.Checked = false;
			tsmiZoom500.Checked = false;
			tsmiZoom200.Checked = false;
			tsmiZoom150.Checked = false;
			tsmiZoom100.Checked = false;
			tsmiZoom75.Checked = false;
			tsmiZoom50.Checked = false;
			tsmiZoom25.Checked = true;
			tsmiZoom10.Checked = false;
		}

		private void tsmiZoom10_Click(object sender, EventArgs e)
		{
			ppcPreview.Zoom = 0.10;
			tsmiZoomAuto.Checked = false;
			tsmiZoom500.Checked = false;
			tsmiZoom200.Checked = false;
			tsmiZoom150.Checked = false;
			tsmiZoom100.Checked = false;
			tsmiZoom75.Checked = false;
			tsmiZoom50.Checked = false;
			tsmiZoom25.Checked = false;
			tsmiZoom10.Checked = true;
		}

		private void nudFirstPage_ValueChanged(object sender, EventArgs e)
		{
			// The box counts pages from 1, while StartPage counts from 0. For example, page 3 in
			// the box becomes StartPage 2.
			if(nudFirstPage.Value > 0)
				ppcPreview.StartPage = (int)nudFirstPage.Value - 1;
		}

		private void tsbtnPagesOne_Click(object sender, EventArgs e)
		{
			ppcPreview.Columns = 1;
			ppcPreview.Rows = 1;
		}

		private void tsbtnPagesTwo_Click(object sender, EventArgs e)
		{
			ppcPreview.Columns = 2;
			ppcPreview.Rows = 1;
		}

		private void tsbtnPagesThree_Click(object sender, EventArgs e)
		{
			ppcPreview.Columns = 3;
			ppcPreview.Rows = 1;
		}

		private void tsbtnPagesFour_Click(object sender, EventArgs e)
		{
			// Four pages are shown as a 2 by 2 grid, and six pages as 3 columns by 2 rows.
			ppcPreview.Columns = 2;
			ppcPreview.Rows = 2;
		}

		private void tsbtnPagesSix_Click(object sender, EventArgs e)
		{
			ppcPreview.Columns = 3;
			ppcPreview.Rows = 2;
		}

		private void frmPrintPreview_Shown(object sender, EventArgs e)
		{
			// At least 1, because the box's minimum is 1 and PageCount may be -1 or 0.
			nudFirstPage.Maximum = PageCount > 0 ? PageCount : 1;
		}

		public IPrintDieCutSheets Module
		{
			get { return  m_Module; }
			set
			{
				m_Module = value;
				// Assigning a module immediately rebuilds the pickers and the preview, so
				// m_DieSheets must already be set through the other constructor.
				ConfigureForModule();
			}
		}

		public frmPrintSheet(DieSheetCollection dieSheets)
		{
			InitializeComponent();
			m_DieSheets = dieSheets;
			// Module is still null here, so this only clears the model list. The selection
			// handler, which uses m_PrintDocument, cannot run before the document is created
			// below.
			RefreshDieSheetComboBoxes();
			m_PrintDocument = new DieSheetPrintDocument();
			// BeginPrint rebuilds the record list just before printing, and PrintPage draws one
			// page's dies per call.
			m_PrintDocument.BeginPrint += SetupDieCutSheetPrint;
			m_PrintDocument.PrintPage += PrintDie;
			ppcPreview.PaintDie += PaintDie;
			ppcPreview.PageCountChanged += ppcPreview_PageCountChanged;
			nudSingle.ValueChanged += RefreshPreviewEventHandler;
			rbSingle.CheckedChanged += RefreshPreviewEventHandler;
			rbCustom.CheckedChanged += RefreshPreviewEventHandler;
			rbAll.CheckedChanged += RefreshPreviewEventHandler;
			cmbSingleName.SelectedIndexChanged += RefreshPreviewEventHandler;
		}

		private void ppcPreview_PageCountChanged(object sender, EventArgs e)
		{
			if(m_PrintRecords == null)
				return;
			// Zero pages is treated as 1 so that the box's minimum of 1 stays valid.
			int pageCount = ppcPreview.CalculatePageCount(m_PrintRecords.Count);
			if(pageCount == 0)
				pageCount = 1;
			// The value is clamped before the maximum is changed. For example, if page 5 of 5 is
			// showing and the count drops to 3, the value becomes 3 and then the maximum becomes
			// 3.
			nudFirstPage.Value = Math.Min(nudFirstPage.Value, pageCount == 0 ? 1 : pageCount);
			nudFirstPage.Maximum = pageCount;
		}

		public void ConfigureForModule()
		{
			m_RecordsCache = m_Module.Records;
			if(m_RecordsCache != null)
			{
				// With an empty record set, the method returns here, so the sheet list and preview
				// are not refreshed.
				if(m_RecordsCache.Count == 0) return;
				cmbCustomField.Items.Clear();
				int maxWidth = 0;
				// maps each property's DisplayName (or its name when it has none) to the property name
				foreach(PropertyInfo pi in m_RecordsCache[0].GetType().GetProperties())
				{
					if(pi.Name == "Copies" || pi.Name == "Id") // Copies is tracked elsewhere and Id is not offered for selection
						continue;
					var attribute = (System.ComponentModel.DisplayNameAttribute)Attribute.GetCustomAttribute(pi, typeof(System.ComponentModel.DisplayNameAttribute));
					var displayName = attribute == null ? pi.Name : attribute.DisplayName;
					var size = TextRenderer.MeasureText(displayName, cmbCustomField.Font);
					maxWidth = Math.Max(size.Width, maxWidth);
					// Each item pairs the visible label (Key) with the property name (Value). The
					// Value is later used as the name combo's DisplayMember.
					cmbCustomField.Items.Add(new KeyValuePair<string, string>(displayName, pi.Name));
					cmbSingleField.Items.Add(new KeyValuePair<string, string>(displayName, pi.Name));
				}
				cmbCustomField.DisplayMember = "Key";
				cmbCustomField.ValueMember = "Value";
				// Selecting the first field raises its SelectedIndexChanged handler, which binds
				// the record-name combo to m_RecordsCache. That is why the cache is assigned
				// first.
				cmbCustomField.SelectedIndex = 0;
				cmbCustomField.Width = maxWidth;
				cmbSingleField.DisplayMember = "Key";
				cmbSingleField.ValueMember = "Value";
				cmbSingleField.SelectedIndex = 0;
				cmbSingleField.Width = maxWidth;
			}
			else
			{
				// Without records, only the single mode stays usable, with one placeholder entry.
				// CalculatePrintRecords then fills the list with null entries.
				cmbSingleField.Enabled = cmbSingleName.Enabled = rbAll.Enabled = rbCustom.Enabled = false;
				cmbSingleName.Items.Add("Current Label");
				cmbSingleName.SelectedIndex = 0;
			}
			RefreshDieSheetComboBoxes();
			RefreshPrintPreview();
		}

		public void RefreshDieSheetComboBoxes()
		{
			cmbModel.Items.Clear();
			if(Module != null)
			{
				foreach(DieSheet item in m_DieSheets)
				{
					// A sheet is offered only if its first die has the module's die size.
					// Selecting index 0 fires cmbModel_SelectedIndexChanged, which sets
					// m_SelectedSheet.
					if(item.Dies[0].Size == Module.DieSize)
						cmbModel.Items.Add(item);
				}
				if(cmbModel.Items.Count > 0)
					cmbModel.SelectedIndex = 0;
				cmbModel.DisplayMember = "Model";
			}
		}

		public void SetupDieCutSheetPrint(object sender, PrintEventArgs e)
		{
			CalculatePrintRecords();
			// Cancelling on an empty list stops the print job before any page is requested.
			if(m_PrintRecords.Count == 0)
				e.Cancel = true;
		}

		/// <summary>
		/// The branches are tested in order. Single mode without records adds nudSingle.Value null
		/// entries. Single mode with a selection repeats that record nudSingle.Value times. All
		/// adds each record once and ignores Copies. Custom adds each record Copies times; for
		/// example, A with 2, B with 0 and C with 1 gives A, A, C. Single mode with no selected
		/// name produces an empty list.
		/// </summary>
		private void CalculatePrintRecords()
		{
			m_PrintRecords = new RecordCollection();
			if(rbSingle.Checked && m_RecordsCache == null)
			{
				for(int i = 0; i < nudSingle.Value; i++)
					m_PrintRecords.Add(null);
			}
			else if(rbSingle.Checked && cmbSingleName.SelectedItem != null)
			{
				DataRecord dtr = cmbSingleName.SelectedItem as DataRecord;
				for(int i = 0; i < nudSingle.Value; i++)
					m_PrintRecords.Add(dtr);
			}
			else if(rbAll.Checked)
			{
				foreach(DataRecord dtr in m_RecordsCache)
					m_PrintRecords.Add(dtr);
			}
			else if(rbCustom.Checked)
			{
				foreach(DataRecord dtr in m_RecordsCache)
				{
					for(int i = 0; i < dtr.Copies; i++)
						m_PrintRecords.Add(dtr);
				}
			}
		}

		/// <summary>
		/// Returns whether a record remains after this one. For example, with 3 records, index 2
		/// draws and returns false. An index at or past the end draws nothing and also returns
		/// false.
		/// </summary>
		private bool DrawDie(int recordIndex, Graphics g)
		{
			if (m_PrintRecords != null && recordIndex < m_PrintRecords.Count)
			{
				Module.PrintDie(m_PrintRecords[recordIndex] as DataRecord, g);
				return (recordIndex + 1) < m_PrintRecords.Count;
			}
			else
			{
				return false;
			}
		}

		private void PrintDie(object sender, PrintPageEventArgs e)
		{
			DieSheetPrintDocument dieSheetPrintDocument = sender as DieSheetPrintDocument;
			// The record index comes from the document that raised the event, so this works
			// whether that document is the original or the Mono clone.
			e.HasMorePages = DrawDie(dieSheetPrintDocument.RecordIndex, e.Graphics);
		}

		public bool PaintDie(object sender, DieSheetPrintPreviewControl.DieSheetPaintDieEventArgs e)
		{
			return DrawDie(e.RecordIndex, e.Graphics);
		}

		private void DrawDieBounds(Graphics g)
		{
			var pen = Pens.Black;
			if(m_SelectedSheet != null)
			{
				foreach(Die die in m_SelectedSheet.Dies)
				{
					// Each die is drawn in its own coordinates: the origin moves to the die's
					// corner and the axes rotate by the negative of its rotation. Restoring the
					// saved state keeps one die's transform from affecting the next.
					System.Drawing.Drawing2D.GraphicsState state = g.Save();
					g.TranslateTransform(die.X, die.Y);
					g.RotateTransform(-die.Rotation);
					g.DrawRectangle(pen, 0, 0, die.Width, die.Height);
					g.Restore(state);
				}
			}
		}

		private void cmbModel_SelectedIndexChanged(object sender, EventArgs e)
		{
			if(cmbModel.SelectedItem != null)
			{
				m_SelectedSheet = cmbModel.SelectedItem as DieSheet;
				// Sizes are in hundredths of an inch, which is the unit PaperSize uses. For
				// example, a Width of 850 is shown as 8.5".
				m_PrintDocument.DefaultPageSettings.PaperSize = new PaperSize("CUSTOM", m_SelectedSheet.Width, m_SelectedSheet.Height);
				m_PrintDocument.DefaultPageSettings.Margins = new Margins(0, 0, 0, 0);
				ppcPreview.DieSheet = m_SelectedSheet;
				lblSheetSize.Text = string.Format("{0}\" x {1}\"", m_SelectedSheet.Width / 100.0f, m_SelectedSheet.Height / 100.0f);
				lblDieSize.Text = string.Format("{0}\" x {1}\"", m_SelectedSheet.Dies[0].Width / 100.0f, m_SelectedSheet.Dies[0].Height / 100.0f);
			}
		}

		private void btnPrint_Click(object sender, EventArgs e)
		{
			PrintDialog pd = new PrintDialog();
			// The dialog shares the document's PrinterSettings object, so any page range the user
			// picks is read back through m_PrintDocument below.
			pd.PrinterSettings = m_PrintDocument.PrinterSettings;
			pd.AllowSomePages = true;
			if(m_SelectedSheet == null || m_PrintRecords == null)
			{
				MessageBox.Show(Localizable.NoPagesInRangeError, Localizable.PrintError, MessageBoxButtons.OK, MessageBoxIcon.Error);
				return;
			}
			ConfigureDieSheetPrintDocument();
			// ToPage is set to the page count, so 0 here means there are no records to print.
			if(m_PrintDocument.PrinterSettings.ToPage == 0)
			{
				MessageBox.Show(Localizable.NoPagesInRangeError, Localizable.PrintError, MessageBoxButtons.OK, MessageBoxIcon.Error);
			}
			else if(pd.ShowDialog() == DialogResult.OK)
			{
				int pageCount = ppcPreview.CalculatePageCount(m_PrintRecords.Count);
				// The user's range must lie within the page count and not be reversed. For
				// example, with 4 pages, a range of 3 to 5 is rejected.
				if(m_PrintDocument.PrinterSettings.ToPage > pageCount || m_PrintDocument.PrinterSettings.FromPage > pageCount || m_PrintDocument.PrinterSettings.FromPage > m_PrintDocument.PrinterSettings.ToPage)
				{
					MessageBox.Show(Localizable.SelectedPagesOutsideRangeError, Localizable.PrintError, MessageBoxButtons.OK, MessageBoxIcon.Error);
				}
				else
				{
					m_PrintDocument.Print();
				}
			}
		}

		private void ConfigureDieSheetPrintDocument()
		{
			m_PrintDocument.DieSheet = m_SelectedSheet;
			m_PrintDocument.DefaultPageSettings.PaperSize = new PaperSize("CUSTOM", m_SelectedSheet.Width, m_SelectedSheet.Height);
			m_PrintDocument.DefaultPageSettings.Margins = new Margins(0, 0, 0, 0);
			m_PrintDocument.DisabledCells = ppcPreview.DisabledCells;
			m_PrintDocument.PrinterSettings.FromPage = 1;
			// The default range covers every page the current record list needs.
			m_PrintDocument.PrinterSettings.ToPage = ppcPreview.CalculatePageCount(m_PrintRecords.Count);
			m_PrintDocument.DocumentName = "DuraSuite - Die-Cut Sheet Printing";
		}

		private void RefreshPrintPreview()
		{
			// Without a selected sheet, nothing is recalculated and the preview keeps its previous
			// content.
			if(m_SelectedSheet != null)
			{
				ppcPreview.Document = m_PrintDocument;
				CalculatePrintRecords();
				ppcPreview.CalculatePageCount(m_PrintRecords.Count);
				ppcPreview.Invalidate();
			}
		}

		private void RefreshPreviewEventHandler(object sender, EventArgs e)
		{
			RefreshPrintPreview();
		}

		private void rbCustom_CheckedChanged(object sender, EventArgs e)
		{
			tlpCustom.Enabled = rbCustom.Checked;
		}

		private void rbSingle_CheckedChanged(object sender, EventArgs e)
		{
			tlpSingleRecord.Enabled = rbSingle.Checked;
		}

		private void cmbSingleField_SelectedIndexChanged(object sender, EventArgs e)
		{
			cmbSingleName.DataSource = m_RecordsCache;
			// Each record in the list is shown by the value of the property chosen in the field
			// combo.
			cmbSingleName.DisplayMember = ((KeyValuePair<string, string>)cmbSingleField.SelectedItem).Value;
		}

		private void cmbField_SelectedIndexChanged(object sender, EventArgs e)
		{
			cmbCustomName.DataSource = m_RecordsCache;
			cmbCustomName.DisplayMember = ((KeyValuePair<string, string>)cmbCustomField.SelectedItem).Value;
		}

		private void btnAddRecord_Click(object sender, EventArgs e)
		{
			Control c = null;
			// Walks the list's controls in tab order, looking for a counter already bound to the
			// selected record. If one is found, it is focused and its text selected, so a record
			// never gets two rows.
			while((c = tlpCustomList.GetNextControl(c, true)) != null)
			{
				NumericUpDown nud = c as NumericUpDown;
				if(nud != null && nud.DataBindings[0].DataSource == cmbCustomName.SelectedItem)
				{
					nud.Select();
					nud.Select(0, nud.Text.Length);
					return;
				}
			}
			Label lbl = new Label();
			NumericUpDown nudCount = new NumericUpDown();
			Button btnDelete = new Button();
			// The table starts with one empty row, so a row is added only once the first cell is
			// in use.
			if(tlpCustomList.GetControlFromPosition(0, 0) != null)
			{
				tlpCustomList.RowStyles.Add(new RowStyle());
				tlpCustomList.RowCount += 1;
			}
			lbl.Anchor = AnchorStyles.Left | AnchorStyles.Right;
			lbl.TextAlign = ContentAlignment.MiddleLeft;
			lbl.AutoEllipsis = true;
			lbl.Text = cmbCustomName.Text;
			nudCount.Anchor = AnchorStyles.Left;
			// A set width, as Mono sizes an auto-sized counter down to nothing in the table.
			nudCount.Width = 60;
			btnDelete.AutoSizeMode = AutoSizeMode.GrowAndShrink;
			// Because of Never, Copies changes only when nudCustomEntry_ValueChanged calls
			// WriteValue.
			nudCount.DataBindings.Add("Value", cmbCustomName.SelectedItem, "Copies", false, DataSourceUpdateMode.Never);
			nudCount.ValueChanged += nudCustomEntry_ValueChanged;
			btnDelete.Anchor = AnchorStyles.Left;
			btnDelete.AutoSize = true;
			btnDelete.AutoSizeMode = AutoSizeMode.GrowAndShrink;
			btnDelete.Text = Localizable.PrintSheetDeleteCustomEntry;
			btnDelete.Click += btnCustomEntry_Click;
			// The controls are added as label, counter, button. btnCustomEntry_Click relies on
			// this order when it steps back from the button to find the other two.
			tlpCustomList.Controls.Add(lbl);
			tlpCustomList.Controls.Add(nudCount);
			tlpCustomList.Controls.Add(btnDelete);
			// If this changes the value, the ValueChanged handler writes 1 into the record's
			// Copies.
			nudCount.Value = 1;
			lbl.Select();
			RefreshPrintPreview();
		}

		private void nudCustomEntry_ValueChanged(object sender, EventArgs e)
		{
			((sender as NumericUpDown).DataBindings[0]).WriteValue();
			RefreshPrintPreview();
		}

		private void btnCustomEntry_Click(object sender, EventArgs e)
		{
			Button btn = sender as Button;
			NumericUpDown nud = tlpCustomList.GetNextControl(btn, false) as NumericUpDown;
			Label lbl = tlpCustomList.GetNextControl(nud, false) as Label;
			// Setting the count to 0 writes Copies = 0 through the handler, so the record leaves
			// the custom print list before its row is removed.
			nud.Value = 0;
			tlpCustomList.Controls.Remove(lbl);
			tlpCustomList.Controls.Remove(nud);
			tlpCustomList.Controls.Remove(btn);
			lbl.Dispose();
			nud.Dispose();
			btn.Dispose();
			// The row count never goes below 1, matching the single starting row that
			// btnAddRecord_Click fills first.
			if(tlpCustomList.RowCount != 1)
			{
				tlpCustomList.RowCount -= 1;
			}
			RefreshPrintPreview();
		}

		/// <summary>
		/// This property hides the Forms MessageBox class within this form, so the MessageBox.Show
		/// calls above go through the proxy. The proxy is created lazily, with this form passed to
		/// its constructor.
		/// </summary>
		protected MessageBoxProxy MessageBox
		{
			get
			{
				if(m_MessageBoxProxy == null)
					m_MessageBoxProxy = new MessageBoxProxy(this);
				return m_MessageBoxProxy;
			}
		}

		protected override void Dispose(bool disposing)
		{
			if(disposing)
			{
				if(components != null)
					components.Dispose();
				// This disposes the document the form holds, which on non-Mono runtimes is the
				// same object that was passed to Document.
				if(m_PrintDocument != null)
					m_PrintDocument.Dispose();
			}
			base.Dispose(disposing);
		}
	}
}
