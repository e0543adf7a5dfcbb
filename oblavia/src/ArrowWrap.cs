/*
 * Provides a WinForms control for laying out a pipe arrow wrap: a strip whose length comes from a
 * pipe's circumference and which carries a column of equally spaced copies of one chosen arrow
 * image. Text boxes and combo boxes feed integer fields kept in hundredths of an inch, which is
 * also the unit PaperSize uses. The preview panel and every print path draw from those same fields
 * through DrawArrowWrap or PrintArrow. Arrow images load on a BackgroundWorker into m_Arrows and a
 * parallel ImageList, and the list view selection picks m_CurrentArrow. Printing rebuilds
 * m_PrintDocument for each job as one wrap-sized page, as overlapping sheets, or as one page per
 * arrow, and the page handlers advance shared row and column counters that the print loops read
 * through m_PrintSignHasMoreRows and m_SpecialCopies.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Drawing.Printing;
using System.Globalization;
using System.IO;
using System.Windows.Forms;

namespace oblavia
{
    /// <summary>
    /// Wraps a control around an arrow.
    /// </summary>
    public class ArrowWrap : UserControl
    {
        /// <summary>
        /// Edge length in pixels of each arrow thumbnail and of the image list that shows them; the
        /// Windows branch of the constructor pads the list view tile 6 pixels beyond it.
        /// </summary>
        private const int TILE_SIZE = 30;

        #region Private Members

        /// <summary>
        /// Multiplier applied to the pipe circumference when a diameter is chosen, making the wrap
        /// slightly longer than π times the diameter: for a 2 inch pipe, 200 × π × 1.007 rounds to
        /// 633 hundredths instead of 628.
        /// </summary>
        private float ERROR_AMOUNT = 1.007f;

        /// <summary>
        /// Replaced by SetUpPrintDocument, SetupPrintMaxLength or SetupPrintPagePerArrow before a
        /// job; Print, QuickPrint and PrintPreview read its printer name first, so
        /// InitializePrintDocument must have run before any of them.
        /// </summary>
        private PrintDocument m_PrintDocument;
        private Color m_WrapBackColor = Color.White;
        private Color m_WrapForeColor = Color.Black;
        /// <summary>
        /// Wrap length, wrap width, arrow spacing and arrow width are held in hundredths of an
        /// inch, converted from the text boxes in the selected unit; m_ArrowCount is a plain count
        /// parsed from its own text box.
        /// </summary>
        private int m_WrapLength;
        private int m_WrapWidth;
        private int m_ArrowCount;
        private int m_ArrowSpacing;
        private int m_ArrowWidth;

        private ImageList m_IconImageList;
        /// <summary>
        /// Loaded arrow images in file order; index i matches image index i in m_IconImageList,
        /// which lvArrows_SelectedIndexChanged relies on to map a list item back to its image.
        /// </summary>
        private List<SvgImage> m_Arrows;

        /// <summary>
        /// Size of one sign sheet as set by SetupPrintMaxLength: the height is the adjusted sheet
        /// length, and the width is the sheet width that PrintMaxLengthPart uses to step between
        /// rows in landscape.
        /// </summary>
        private int m_SupplyHeight;
        private int m_SupplyWidth;

        /// <summary>
        /// Overlap between neighbouring sheets, in hundredths of an inch; each later sheet is
        /// shifted back by this amount times its index.
        /// </summary>
        private int m_PrintSignOverlap;
        /// <summary>
        /// Size of the page grid for sign printing, filled in by the two setup methods and read by
        /// the page handlers to decide when a row or column is finished.
        /// </summary>
        private int m_NumRows;
        private int m_NumColumns;

        /// <summary>
        /// Cursor into the page grid; the page handlers advance it and reset it to row 0, column 0
        /// after the last page, so a repeated job starts over.
        /// </summary>
        private int m_CurrentPrintRow;
        private int m_CurrentPrintCol;

        /// <summary>
        /// Set by the page handlers when a real, non-preview job stopped at a row or column
        /// boundary with more sheets left; the do-while loops in Print and PrintSign count a copy
        /// as done only once this is false.
        /// </summary>
        private bool m_PrintSignHasMoreRows;
        /// <summary>
        /// Copies still to send when copies are issued as separate jobs; the setup methods move the
        /// requested copy count here and set the document's own count to 1.
        /// </summary>
        private int m_SpecialCopies = 1;

        private SvgImage m_CurrentArrow;
        /// <summary>
        /// True until the first paint that actually draws the wrap, which then positions the
        /// dimension arrows once through AdjustDimensionsUI.
        /// </summary>
        private bool m_Initial = true;
        /// <summary>
        /// Raised by BeginPrint and cleared by EndPrint; while it is true, DrawArrowWrap skips
        /// recolouring and the background fill unless the PrintFullColor setting is on.
        /// </summary>
        private bool m_IsPrinting;
        private bool m_IsPreview;

        /// <summary>
        /// Set while cbUnits_SelectedIndexChanged resets the pipe diameter display member, so
        /// cbPipeDiameter_SelectedIndexChanged ignores selection events raised by that refresh and
        /// does not overwrite the current sizes.
        /// </summary>
        private bool m_UnitConversion;

        private IContainer components;
        private TextBox txtWrapWidth;
        private Panel pnlPreview;
        private Label lblWrapWidth;
        private Label lblWrapLength;
        private TextBox txtWrapLength;
        private Label lblArrowWidth;
        private TextBox txtArrowWidth;
        private Label lblArrowCount;
        private TextBox txtArrowCount;
        private Label lblArrowSpacing;
        private TextBox txtArrowSpacing;
        private ComboBox cbUnits;
        private Label lblUnits;
        private Label lblConversion;
        private PictureBox pbPreviewWidth;
        private Label lblWrapError;
        private Label lblPreviewWidth;
        private cLabel lblPreviewLength;
        private cImageBox pbPreviewLength;
        private ComboBox cbPipeDiameter;
        private Label lblPipeDiameter;
        private Label lblInstructions;
        private ListView lvArrows;
        private BackgroundWorker bgwLoadArrows;

        #endregion // Private Members

        /// <summary>
        /// Default constructor.
        /// Initializes the preview panel.
        /// </summary>
        public ArrowWrap()
        {
            // InitializeComponent must run first, because InitializeInterface assigns images and a
            // data source to controls it creates.
            InitializeComponent();
            InitializeInterface();

            // At design time the tile sizing, image list setup and arrow loading are all skipped,
            // so the designer never reads the WrapArrows folder.
            if (System.ComponentModel.LicenseManager.UsageMode != System.ComponentModel.LicenseUsageMode.Designtime)
            {
                // Mono's handling for large font sizes is buggy. The large icons do not look good, so make
                // the icons a standard size that works across platforms.
                if (MonoSupport.IsRunningOnMono)
                {
                    lvArrows.TileSize = new Size(TILE_SIZE, TILE_SIZE);
                }
                else
                {
                    // Although the icons are 30x30 in Mono, the icons creep to be big on Windows. Adding 6 to compensate.
                    lvArrows.TileSize = new Size(TILE_SIZE + 6, TILE_SIZE + 6);
                }

                // Thumbnails use 32-bit colour at 30×30; bgwLoadArrows_ProgressChanged fills this
                // list and attaches it to lvArrows.
                m_IconImageList = new ImageList();
                m_IconImageList.ImageSize = new Size(TILE_SIZE, TILE_SIZE);
                m_IconImageList.ColorDepth = ColorDepth.Depth32Bit;

                // The list must exist before RunWorkerAsync, because DoWork appends to it from the
                // worker thread.
                m_Arrows = new List<SvgImage>();
                bgwLoadArrows.RunWorkerAsync();
            }
        }

        /// <summary>
        /// Gives callers the diameter combo box; assigning replaces only this field, and the
        /// handlers here keep reading whatever cbPipeDiameter refers to.
        /// </summary>
        public ComboBox PipeDiameters
        {
            get { return cbPipeDiameter; }
            set { cbPipeDiameter = value; }
        }

        /// <summary>
        /// Colours that replace white and black in the arrow image and fill the background in
        /// DrawArrowWrap; changes show on the next repaint or print.
        /// </summary>
        public Color WrapBackColor
        {
            get { return m_WrapBackColor; }
            set { m_WrapBackColor = value; }
        }

        public Color WrapForeColor
        {
            get { return m_WrapForeColor; }
            set { m_WrapForeColor = value; }
        }

        public PipeMarkerSize.PipeMarkerSizeCollection PipeMarkerSizes
        {
            // Refills the diameter combo from marker sizes, adding an entry for each nonzero
            // minimum and maximum diameter, each paired with that marker's label height; a zero
            // diameter adds nothing.
            set
            {
                // Clear the pipe diameter collection out first
                cbPipeDiameter.Items.Clear();

                // Iterate over the pipe marker sizes and add them to the pipe diameter collection
                foreach (PipeMarkerSize pMarker in value)
                {
                    if (pMarker.PipeDiameterInchesMin != 0)
                    {
                        if (!cbPipeDiameter.Items.Contains(pMarker.PipeDiameterInchesMin))
                        {
                            cbPipeDiameter.Items.Add(new cPipeDiameter(pMarker.PipeDiameterInchesMin, pMarker.LabelHeightInches));
                        }
                    }
                    if (pMarker.PipeDiameterInchesMax != 0)
                    {
                        if (!cbPipeDiameter.Items.Contains(pMarker.PipeDiameterInchesMax))
                        {
                            cbPipeDiameter.Items.Add(new cPipeDiameter(pMarker.PipeDiameterInchesMax, pMarker.LabelHeightInches));
                        }
                    }
                }

                // Selecting index 0 raises cbPipeDiameter_SelectedIndexChanged when the index
                // changes, which derives the initial wrap length, width, arrow count, spacing and
                // arrow width from the first diameter.
                cbPipeDiameter.DisplayMember = "ConvertedPipeDiameterText";
                cbPipeDiameter.SelectedIndex = 0;
            }
        }

        /// <summary>
        /// Assign the preferred printer to print arrow wraps.
        /// </summary>
        public void InitializePrintDocument(string preferredPrinter)
        {
            // Creates the initial document mainly to carry the chosen printer; Print, QuickPrint
            // and PrintPreview rebuild it from that printer name with their own handlers and paper
            // size.
            m_PrintDocument = new PrintDocument();
            m_PrintDocument.PrintPage += new PrintPageEventHandler(PrintArrowWrap);
            m_PrintDocument.DefaultPageSettings.Landscape = false;
            m_PrintDocument.PrinterSettings.DefaultPageSettings.Landscape = false;
            MonoSupport.AssignPreferredPrinter(m_PrintDocument.PrinterSettings, preferredPrinter);
        }

        private void InitializeInterface()
        {
            // The double-headed arrow image is drawn twice, once for each dimension indicator; if
            // the file is absent, both picture boxes are left without an image.
            string filePath = Path.Combine(Path.Combine(Path.Combine(Application.StartupPath, "modules"), "Arrows"), "double-arrow.svg");
            if (File.Exists(filePath))
            {
                Svg.SvgDocument doc = SvgFactory.OpenSvg(filePath);
                pbPreviewWidth.Image = doc.Draw();
                pbPreviewLength.Image = doc.Draw();
            }

            // Binding the units list can raise cbUnits_SelectedIndexChanged before ArrowWrap_Load
            // chooses the saved unit.
            cbUnits.DataSource = MeasurementUnit.GetStandardUnits();
        }

        /// <summary>
        /// Print an arrow wrap.
        /// Displays the print dialog to specify which printer to print to.
        /// </summary>
        public void Print()
        {
            // Shows a print dialog for the current wrap, then picks one of three strategies for
            // the chosen printer: tiled sign sheets, one job per copy, or a single job.
            PrintDialog pDiag = new PrintDialog();
            pDiag.UseEXDialog = true;

            // The document is rebuilt for the whole wrap before the dialog opens, so the dialog
            // starts from a wrap-sized page with zero margins.
            SetUpPrintDocument(m_PrintDocument.PrinterSettings.PrinterName);
            // Assigning Document makes the dialog use the document's PrinterSettings, so the
            // following lines and the user's choices edit the same settings the document prints
            // with.
            pDiag.Document = m_PrintDocument;
            pDiag.PrinterSettings.DefaultPageSettings.PaperSize = new PaperSize(m_PrintDocument.DefaultPageSettings.PaperSize.PaperName, m_PrintDocument.DefaultPageSettings.PaperSize.Width, m_PrintDocument.DefaultPageSettings.PaperSize.Height);
            pDiag.PrinterSettings.DefaultPageSettings.Landscape = m_PrintDocument.DefaultPageSettings.Landscape;
            pDiag.PrinterSettings.DefaultPageSettings.Margins.Left = m_PrintDocument.DefaultPageSettings.Margins.Left;
            pDiag.PrinterSettings.DefaultPageSettings.Margins.Top = m_PrintDocument.DefaultPageSettings.Margins.Top;
            pDiag.PrinterSettings.DefaultPageSettings.Margins.Right = m_PrintDocument.DefaultPageSettings.Margins.Right;
            pDiag.PrinterSettings.DefaultPageSettings.Margins.Bottom = m_PrintDocument.DefaultPageSettings.Margins.Bottom;

            // The printer's first listed paper size is recorded before the dialog; if it is
            // unchanged afterwards, the document's paper size is reset to the printer's default
            // page paper size.
            PaperSize psDefault = m_PrintDocument.PrinterSettings.PaperSizes[0];
            string oldPrintName = m_PrintDocument.PrinterSettings.PrinterName;

            DialogResult result = pDiag.ShowDialog(this);
            if (result == DialogResult.OK)
            {
                // Selected printer has been changed from the original
                if (m_PrintDocument.PrinterSettings.PrinterName != oldPrintName)
                {
                    m_PrintDocument.DefaultPageSettings.PaperSize = m_PrintDocument.PrinterSettings.DefaultPageSettings.PaperSize;
                }

                // Paper size has not been changed from the predefined
                if (psDefault.Width == m_PrintDocument.PrinterSettings.PaperSizes[0].Width &&
                    psDefault.Height == m_PrintDocument.PrinterSettings.PaperSizes[0].Height)
                {
                    m_PrintDocument.DefaultPageSettings.PaperSize = m_PrintDocument.PrinterSettings.DefaultPageSettings.PaperSize;
                }

                // When ExtendedPrint accepts this printer and wrap length, the wrap prints as
                // overlapping sheets; SetupPrintMaxLength replaces the document and keeps only the
                // printer name, print range and copy count from the dialog's settings.
                if (ExtendedPrint.IsSupported(m_PrintDocument.PrinterSettings.PrinterName, m_WrapLength))
                {
                    this.SetupPrintMaxLength(m_WrapWidth, ExtendedPrint.DefaultMaxLength, ExtendedPrint.DefaultOverlap, pDiag.PrinterSettings);
                    ExtendedPrint.ConfigureForExtendedPrint(m_PrintDocument.PrinterSettings);

                    // Each Print call sends one job. When a job stops at a column boundary,
                    // m_PrintSignHasMoreRows stays true and the next call resumes from the saved
                    // cursor, so a copy counts only after its final sheet: 2 copies of a 3-column
                    // portrait layout take 6 jobs.
                    do
                    {
                        m_PrintDocument.Print();
                        if (!m_PrintSignHasMoreRows)
                        {
                            m_SpecialCopies--;
                        }
                    } while (m_SpecialCopies > 0);
                }
                else if (ExtendedPrint.IsPrinterSupported(m_PrintDocument.PrinterSettings.PrinterName))
                {
                    // Off Unix, the dialog's copy count is taken over and each copy goes out as
                    // its own one-copy job; on Unix a single job uses the printer's own copy
                    // count.
                    if (Environment.OSVersion.Platform != PlatformID.Unix)
                    {
                        m_SpecialCopies = m_PrintDocument.PrinterSettings.Copies;
                        m_PrintDocument.PrinterSettings.Copies = 1;

                        do
                        {
                            m_PrintDocument.Print();
                            m_SpecialCopies--;
                        } while (m_SpecialCopies > 0);
                    }
                    else
                    {
                        m_PrintDocument.Print();
                    }
                }
                else
                {
                    // Other printers print the wrap-sized document once, with whatever copy count
                    // the dialog set.
                    m_PrintDocument.Print();
                }
            }
            else // Did not accept the print dialog
            {
                // Cancelling still applies the same paper size reset when the printer's first
                // paper size is unchanged.
                if (psDefault.Width == m_PrintDocument.PrinterSettings.PaperSizes[0].Width &&
                    psDefault.Height == m_PrintDocument.PrinterSettings.PaperSizes[0].Height)
                {
                    m_PrintDocument.DefaultPageSettings.PaperSize = m_PrintDocument.PrinterSettings.DefaultPageSettings.PaperSize;
                }
            }
        }

        /// <summary>
        /// Print an arrow wrap to the default printer.
        /// </summary>
        public void QuickPrint()
        {
            // Prints to the current printer without a dialog, using the same layout choice as
            // Print: overlapping sheets when ExtendedPrint accepts the printer and wrap length,
            // otherwise one wrap-sized page.
            if (ExtendedPrint.IsSupported(m_PrintDocument.PrinterSettings.PrinterName, m_WrapLength))
            {
                SetupPrintMaxLength(m_WrapWidth, ExtendedPrint.DefaultMaxLength, ExtendedPrint.DefaultOverlap, m_PrintDocument.PrinterSettings);
                ExtendedPrint.ConfigureForExtendedPrint(m_PrintDocument.PrinterSettings);
            }
            else
            {
                SetUpPrintDocument(m_PrintDocument.PrinterSettings.PrinterName);
            }

            // On supported printers off Unix, copies go out as separate one-copy jobs, and
            // m_SpecialCopies takes the document's copy count as it stands at this point.
            if (ExtendedPrint.IsPrinterSupported(m_PrintDocument.PrinterSettings.PrinterName) &&
                    Environment.OSVersion.Platform != PlatformID.Unix)
            {
                m_SpecialCopies = m_PrintDocument.PrinterSettings.Copies;
                m_PrintDocument.PrinterSettings.Copies = 1;

                do
                {
                    m_PrintDocument.Print();
                    m_SpecialCopies--;
                } while (m_SpecialCopies > 0);
            }
            else
            {
                m_PrintDocument.Print();
            }
        }

        /// <summary>
        /// Print dialog through Print Preview.
        /// </summary>
        public void PrintPreview()
        {
            // The using block disposes the preview form once the dialog closes; the document is
            // set up the same way as in QuickPrint.
            using (frmPrintPreview ppFrm = new frmPrintPreview())
            {
                if (ExtendedPrint.IsSupported(m_PrintDocument.PrinterSettings.PrinterName, m_WrapLength))
                {
                    SetupPrintMaxLength(m_WrapWidth, ExtendedPrint.DefaultMaxLength, ExtendedPrint.DefaultOverlap, m_PrintDocument.PrinterSettings);
                    ExtendedPrint.ConfigureForExtendedPrint(m_PrintDocument.PrinterSettings);
                }
                else
                {
                    SetUpPrintDocument(m_PrintDocument.PrinterSettings.PrinterName);
                }

                // make sure the print preview window is big enough
                // for the page that is trying to be rendered
                ppFrm.Width = m_PrintDocument.DefaultPageSettings.Bounds.Width + 80;
                ppFrm.Height = m_PrintDocument.DefaultPageSettings.Bounds.Height + 80;

                // If the page plus the 80-unit margin fits inside the parent, the preview opens at
                // 100% zoom; otherwise each dimension that does not fit is clamped to the parent's
                // size and the zoom keeps the form's setting.
                if ((m_PrintDocument.DefaultPageSettings.Bounds.Height + 80 < this.Parent.Height) && (m_PrintDocument.DefaultPageSettings.Bounds.Width + 80 < this.Parent.Width))
                {
                    ppFrm.PrintPreviewControl.Zoom = 1;
                }
                else
                {
                    // resize to match the parent control
                    if (m_PrintDocument.DefaultPageSettings.Bounds.Width + 80 > this.Parent.Width)
                    {
                        ppFrm.Width = this.Parent.Width;
                    }

                    if (m_PrintDocument.DefaultPageSettings.Bounds.Height + 80 > this.Parent.Height)
                    {
                        ppFrm.Height = this.Parent.Height;
                    }
                }

                ppFrm.Document = m_PrintDocument;

                // The preview controller makes the page handlers carry on across row and column
                // boundaries within one job instead of ending it.
                ppFrm.ShowDialog();
            }

        }

        /// <summary>
        /// Print to sign.
        /// </summary>
        public void PrintSign()
        {
            // Opens the sign dialog with the wrap turned sideways: landscape, document width set
            // to the wrap length and height to the wrap width. The dialog is also given both setup
            // methods as delegates so it can lay out pages itself.
            frmArrowWrapSign dlg = new frmArrowWrapSign();
            dlg.PrinterSettings.DefaultPageSettings.Landscape = true;
            dlg.NewWidth = m_WrapWidth;
            dlg.DocHeight = m_WrapWidth;
            dlg.DocWidth = m_WrapLength;
            dlg.SetupPrintMaxLength = this.SetupPrintMaxLength;
            dlg.SetupPrintLetter = SetupPrintPagePerArrow;
            // For printers that ExtendedPrint supports, the dialog starts with that class's
            // default sheet length and overlap.
            if (ExtendedPrint.IsPrinterSupported(dlg.PrinterSettings.PrinterName))
            {
                dlg.NewLength = ExtendedPrint.DefaultMaxLength;
                dlg.NewOverlap = ExtendedPrint.DefaultOverlap;
            }

            if (dlg.ShowDialog() == System.Windows.Forms.DialogResult.OK)
            {
                // Letter mode puts one arrow on each page, across as many columns as the sheet
                // width needs, and repeats jobs until every column of every copy has printed.
                if (dlg.Method == frmArrowWrapSign.SignPrintMethod.Letter)
                {
                    if (SetupPrintPagePerArrow(dlg.NewWidth, dlg.NewLength, dlg.NewOverlap, dlg.PrinterSettings) != null)
                    {
                        do
                        {
                            m_PrintDocument.Print();
                            if (!m_PrintSignHasMoreRows)
                            {
                                m_SpecialCopies--;
                            }
                        } while (m_SpecialCopies > 0);
                    }
                }
                else
                {
                    // Any other method tiles the wrap into overlapping sheets of the size chosen
                    // in the dialog, repeating jobs the same way.
                    this.SetupPrintMaxLength(dlg.NewWidth, dlg.NewLength, dlg.NewOverlap, dlg.PrinterSettings);

                    do
                    {
                        m_PrintDocument.Print();
                        if (!m_PrintSignHasMoreRows)
                        {
                            m_SpecialCopies--;
                        }
                    } while (m_SpecialCopies > 0);
                }
            }
        }

        /// <summary>
        /// Sets up the print document with the default print settings.
        /// </summary>
        private void SetUpPrintDocument(string printerName)
        {
            if (m_PrintDocument != null)
            {
                m_PrintDocument.Dispose();
                m_PrintDocument = null;
            }

            m_PrintDocument = new PrintDocument();
            m_PrintDocument.PrinterSettings.PrinterName = printerName;
            // An invalid printer name falls back to the system default printer, read from a
            // freshly created PrintDocument.
            if (!m_PrintDocument.PrinterSettings.IsValid)
            {
                m_PrintDocument.PrinterSettings.PrinterName = new PrintDocument().PrinterSettings.PrinterName;
            }

            // BeginPrint and EndPrint toggle m_IsPrinting, which decides colour handling in
            // DrawArrowWrap.
            m_PrintDocument.PrintPage += new PrintPageEventHandler(PrintArrowWrap);
            m_PrintDocument.BeginPrint += new PrintEventHandler(m_PrintDocument_BeginPrint);
            m_PrintDocument.EndPrint += new PrintEventHandler(m_PrintDocument_EndPrint);
            m_PrintDocument.DocumentName = "DuraSuite - Arrow Wrap";
            m_PrintDocument.DefaultPageSettings.Landscape = false;
            // The paper is exactly the wrap, in hundredths of an inch and named from its two
            // numbers (a 3 by 10 inch wrap gives 300x1000). Zero margins let PrintArrowWrap draw
            // over the full page bounds.
            m_PrintDocument.DefaultPageSettings.PaperSize = new PaperSize(m_WrapWidth.ToString() + "x" + m_WrapLength.ToString(), m_WrapWidth, m_WrapLength);
            m_PrintDocument.DefaultPageSettings.PrinterSettings.Copies = 1;
            m_PrintDocument.DefaultPageSettings.Margins = new Margins(0, 0, 0, 0);
        }

        private void m_PrintDocument_EndPrint(object sender, PrintEventArgs e)
        {
            // On Mono the thread pauses for MonoSupport.PrintDelay at the end of each job, before
            // control returns to any loop that issues the next Print call.
            m_IsPrinting = false;
            if (MonoSupport.IsRunningOnMono)
            {
                System.Threading.Thread.Sleep(MonoSupport.PrintDelay);
            }
        }

        private void m_PrintDocument_BeginPrint(object sender, PrintEventArgs e)
        {
            m_IsPrinting = true;
        }

        /// <summary>
        /// Creates the arrow wrap and passes the data to the print document.
        /// </summary>
        private void PrintArrowWrap(object sender, System.Drawing.Printing.PrintPageEventArgs e)
        {
            // Nothing is drawn unless length, width and count are all nonzero, which also keeps
            // DrawArrowWrap from dividing by any of them.
            if (m_WrapLength != 0 && m_WrapWidth != 0 && m_ArrowCount != 0)
            {
                m_IsPreview = ((PrintDocument)sender).PrintController.IsPreview;
                // A real print on Mono applies a 0.72 translate factor to this Graphics;
                // DrawArrowWrap multiplies its origin offset by g.GetTranslateFactor().
                if (MonoSupport.IsRunningOnMono && !m_IsPreview)
                {
                    e.Graphics.SetTranslateFactor(0.72f);
                }

                // The whole wrap is scaled into the page bounds; because the paper is wrap-sized,
                // this is a one-to-one mapping.
                DrawArrowWrap(e.Graphics, e.PageBounds);
                m_IsPreview = false;
            }
        }

        public PrintDocument SetupPrintPagePerArrow(int width, int length, int overlap, PrinterSettings settings)
        {
            int rows;
            int cols;

            // Overload for callers that do not need the grid size.
            return SetupPrintPagePerArrow(width, length, overlap, settings, out rows, out cols);
        }

        public PrintDocument SetupPrintPagePerArrow(int width, int length, int overlap, PrinterSettings settings, out int rows, out int cols)
        {
            if (m_PrintDocument != null)
            {
                m_PrintDocument.Dispose();
                m_PrintDocument = null;
            }

            m_PrintDocument = new PrintDocument();
            m_PrintDocument.PrinterSettings.PrinterName = settings.PrinterName;
            m_PrintDocument.PrinterSettings.PrintRange = settings.PrintRange;
            // The requested copies move into m_SpecialCopies and the document prints one copy per
            // job, so the caller's loop can repeat whole multi-column sets.
            m_SpecialCopies = settings.Copies;
            m_PrintDocument.PrinterSettings.Copies = 1;
            if (!m_PrintDocument.PrinterSettings.IsValid)
            {
                m_PrintDocument.PrinterSettings.PrinterName = new PrintDocument().PrinterSettings.PrinterName;
            }
            m_PrintDocument.PrintPage += new PrintPageEventHandler(PrintSignPagePerArrow);
            m_PrintDocument.QueryPageSettings += new QueryPageSettingsEventHandler(PrintSignPagePerArrowPageSettings);
            m_PrintDocument.DocumentName = "DuraSuite - Arrow Wrap";

            // One row per arrow, and enough columns to cover the wrap width with sheets of the
            // given width: a 300-wide wrap on 200-wide sheets needs ceil(1.5) = 2 columns.
            m_NumRows = m_ArrowCount;
            m_NumColumns = (int)Math.Ceiling((double)m_WrapWidth / (double)width);

            // Each page is one arrow's share of the length, so 1000 split across 4 arrows gives
            // 250; integer division drops any remainder.
            int arrowHeight = m_WrapLength / m_ArrowCount;

            m_PrintDocument.DefaultPageSettings.PaperSize = new PaperSize("DS_SignPrint", width, arrowHeight);
            m_PrintDocument.PrinterSettings.DefaultPageSettings.PaperSize = new PaperSize("DS_SignPrint", width, arrowHeight);

            m_PrintDocument.DefaultPageSettings.Margins = new Margins(0, 0, 0, 0);
            m_PrintDocument.PrinterSettings.DefaultPageSettings.Margins = new Margins(0, 0, 0, 0);

            // The cursor is reset so the first PrintPage call starts at row 0, column 0.
            m_CurrentPrintRow = 0;
            m_CurrentPrintCol = 0;

            rows = m_NumRows;
            cols = m_NumColumns;
            return m_PrintDocument;
        }

        private void PrintSignPagePerArrowPageSettings(object sender, QueryPageSettingsEventArgs e)
        {
        }

        private void PrintSignPagePerArrow(object sender, PrintPageEventArgs e)
        {
            // Draws the current page, then works down the rows of one column before moving on to
            // the next column.
            PrintPagePerArrowPart(sender, e);
            m_CurrentPrintRow++;
            if (m_CurrentPrintRow < m_NumRows)
            {
                e.HasMorePages = true;
            }
            else
            {
                m_CurrentPrintCol++;
                if (m_CurrentPrintCol < m_NumColumns)
                {
                    // The row counter goes back to 0 so the next column starts from the first row.
                    m_CurrentPrintRow = 0;
                    // In preview, all columns run as one job. For a real print the job ends at the
                    // column boundary, and m_PrintSignHasMoreRows tells the caller's loop to issue
                    // another job, which resumes at the saved column.
                    if (((PrintDocument)sender).PrintController.IsPreview)
                    {
                        e.HasMorePages = true;
                    }
                    else
                    {
                        m_PrintSignHasMoreRows = true;
                        e.HasMorePages = false;
                    }
                }
                else
                {
                    // After the last column the cursor resets and the flag clears, so the caller
                    // counts one finished copy.
                    m_PrintSignHasMoreRows = false;
                    e.HasMorePages = false;
                    m_CurrentPrintCol = 0;
                    m_CurrentPrintRow = 0;
                }
            }
        }

        private void PrintPagePerArrowPart(object sender, PrintPageEventArgs e)
        {
            PrintArrow(e);
        }

        private void PrintArrow(PrintPageEventArgs e)
        {
            // Arrow height reserves spacing for count + 2 gaps and is truncated to a whole number:
            // with length 1000, spacing 50 and 4 arrows it is (1000 - 300) / 4 = 175.
            float arrowHeight = (int)((float)(m_WrapLength - m_ArrowSpacing * (m_ArrowCount + 2)) / (float)m_ArrowCount);

            // The three points are the image's upper-left, upper-right and lower-left corners.
            // They centre an arrow m_ArrowWidth wide across the wrap width and centre it
            // vertically in the page height, and the same arrow prints whatever the cursor
            // position.
            PointF[] destPoints =
            {
                new PointF((m_WrapWidth - m_ArrowWidth) / 2, (e.PageBounds.Height - arrowHeight) / 2),
                new PointF((m_WrapWidth - m_ArrowWidth) / 2 + m_ArrowWidth, (e.PageBounds.Height - arrowHeight) / 2),
                new PointF((m_WrapWidth - m_ArrowWidth) / 2, (e.PageBounds.Height - arrowHeight) / 2 + arrowHeight)
            };
            e.Graphics.DrawImage(m_CurrentArrow, destPoints);
        }

        public PrintDocument SetupPrintMaxLength(int width, int length, int overlap, PrinterSettings settings)
        {
            int rows;
            int cols;
            // Overload for callers that do not need the grid size.
            return SetupPrintMaxLength(width, length, overlap, settings, out rows, out cols);
        }

        public PrintDocument SetupPrintMaxLength(int width, int length, int overlap, PrinterSettings settings, out int rows, out int cols)
        {
            if (m_PrintDocument != null)
            {
                m_PrintDocument.Dispose();
                m_PrintDocument = null;
            }

            m_PrintDocument = new PrintDocument();
            m_PrintDocument.PrinterSettings.PrinterName = settings.PrinterName;
            m_PrintDocument.PrinterSettings.PrintRange = settings.PrintRange;
            // As in the per-arrow setup, copies move to m_SpecialCopies and each job prints one
            // copy.
            m_SpecialCopies = settings.Copies;
            m_PrintDocument.PrinterSettings.Copies = 1;
            if (!m_PrintDocument.PrinterSettings.IsValid)
            {
                m_PrintDocument.PrinterSettings.PrinterName = new PrintDocument().PrinterSettings.PrinterName;
            }
            m_PrintDocument.PrintPage += new PrintPageEventHandler(PrintSignMaxLength);
            // BeginPrint and EndPrint are attached here so m_IsPrinting is set during the job and
            // DrawArrowWrap picks its print colours.
            m_PrintDocument.BeginPrint += new PrintEventHandler(m_PrintDocument_BeginPrint);
            m_PrintDocument.EndPrint += new PrintEventHandler(m_PrintDocument_EndPrint);
            m_PrintDocument.QueryPageSettings += new QueryPageSettingsEventHandler(PrintSignMaxLengthPageSettings);
            m_PrintDocument.DocumentName = "DuraSuite - Arrow Wrap";

            // Adjusts the sheet length so that sheets with the requested overlap end at the wrap
            // length. With wrap 1000, sheet 400 and overlap 50: ceil(600 / 350) = 2 extra sheets,
            // leftover 1000 - (400 + 350 × 2) = -100, -100 / 3 = -33 per sheet, so each sheet
            // becomes 367 long.
            int numberOfSignPages = (int)Math.Ceiling((double)(m_WrapLength - length) / (double)(length - overlap));
            int innerOverlapSpace = m_WrapLength - (length + (length - overlap) * numberOfSignPages);
            int innerOverlapAmount = innerOverlapSpace / (numberOfSignPages + 1);

            int maxLength = length + innerOverlapAmount;
            m_SupplyHeight = maxLength;
            m_SupplyWidth = width;
            m_PrintSignOverlap = overlap;

            int paperLength = m_WrapLength;
            int paperWidth = m_WrapWidth;

            // A freshly created document reports its printer's default orientation here; landscape
            // swaps which wrap dimension maps to rows and which to columns.
            if (m_PrintDocument.DefaultPageSettings.Landscape)
            {
                m_NumColumns = (int)Math.Ceiling((double)paperLength / (double)m_SupplyHeight);
                m_NumRows = (int)Math.Ceiling((double)paperWidth / (double)m_SupplyWidth);
            }
            else
            {
                // Portrait: rows cover the wrap length and columns the width; in the example
                // above, ceil(1000 / 367) = 3 rows.
                m_NumRows = (int)Math.Ceiling((double)paperLength / (double)m_SupplyHeight);
                m_NumColumns = (int)Math.Ceiling((double)paperWidth / (double)m_SupplyWidth);
            }

            m_SupplyHeight = maxLength;
            // The paper is set to the adjusted sheet size on both the document and its printer
            // settings, again with zero margins.
            m_PrintDocument.DefaultPageSettings.PaperSize = new PaperSize("DS_SignPrint", width, maxLength);
            m_PrintDocument.PrinterSettings.DefaultPageSettings.PaperSize = new PaperSize("DS_SignPrint", width, maxLength);
            m_PrintDocument.DefaultPageSettings.Margins = new Margins(0, 0, 0, 0);
            m_PrintDocument.PrinterSettings.DefaultPageSettings.Margins = new Margins(0, 0, 0, 0);

            m_CurrentPrintRow = 0;
            m_CurrentPrintCol = 0;

            rows = m_NumRows;
            cols = m_NumColumns;
            return m_PrintDocument;
        }

        private void PrintSignMaxLengthPageSettings(object sender, QueryPageSettingsEventArgs e)
        {
        }

        private void PrintSignMaxLength(object sender, PrintPageEventArgs e)
        {
            // Landscape walks across columns first and then rows; portrait walks down rows first
            // and then columns. In both, a real print ends the job at the outer boundary and sets
            // m_PrintSignHasMoreRows so the caller issues the next job, while preview continues in
            // one job.
            if (e.PageSettings.Landscape)
            {
                PrintMaxLengthPart(sender, e);
                m_CurrentPrintCol++;
                if (m_CurrentPrintCol < m_NumColumns)
                {
                    e.HasMorePages = true;
                }
                else
                {
                    m_CurrentPrintRow++;
                    if (m_CurrentPrintRow < m_NumRows)
                    {
                        m_CurrentPrintCol = 0;
                        if (((PrintDocument)sender).PrintController.IsPreview)
                        {
                            e.HasMorePages = true;
                        }
                        else
                        {
                            m_PrintSignHasMoreRows = true;
                            e.HasMorePages = false;
                        }
                    }
                    else
                    {
                        // After the last sheet the cursor resets, so the next copy starts again
                        // from the first sheet.
                        m_PrintSignHasMoreRows = false;
                        e.HasMorePages = false;
                        m_CurrentPrintRow = 0;
                        m_CurrentPrintCol = 0;
                    }
                }
            }
            else
            {
                PrintMaxLengthPart(sender, e);
                m_CurrentPrintRow++;
                if (m_CurrentPrintRow < m_NumRows)
                {
                    e.HasMorePages = true;
                }
                else
                {
                    m_CurrentPrintCol++;
                    if (m_CurrentPrintCol < m_NumColumns)
                    {
                        // The row counter goes back to 0 here, the same as in the per-arrow
                        // handler.
                        m_CurrentPrintRow = 0;
                        if (((PrintDocument)sender).PrintController.IsPreview)
                        {
                            e.HasMorePages = true;
                        }
                        else
                        {
                            m_PrintSignHasMoreRows = true;
                            e.HasMorePages = false;
                        }
                    }
                    else
                    {
                        m_PrintSignHasMoreRows = false;
                        e.HasMorePages = false;
                        m_CurrentPrintCol = 0;
                        m_CurrentPrintRow = 0;
                    }
                }
            }
        }

        private void PrintMaxLengthPart(object sender, PrintPageEventArgs e)
        {
            // The graphics state is saved and restored so the shift applied for this sheet does
            // not carry into later drawing on the same Graphics.
            GraphicsState gdiState = e.Graphics.Save();
            if (e.PageSettings.Landscape)
            {
                // Landscape shifts left by one page width per column, less any rounding error
                // ExtendedPrint reports and less the overlap, and shifts up by m_SupplyWidth per
                // row.
                double roundingError = ExtendedPrint.CalculateRoundingError(e.PageSettings.PrinterSettings.PrinterName, e.PageBounds.Width);
                e.Graphics.TranslateTransform(-((e.PageBounds.Width - (float)roundingError) * m_CurrentPrintCol - m_PrintSignOverlap * m_CurrentPrintCol), -m_SupplyWidth * m_CurrentPrintRow);
                m_IsPreview = ((PrintDocument)sender).PrintController.IsPreview;
                if (MonoSupport.IsRunningOnMono && !m_IsPreview)
                {
                    e.Graphics.SetTranslateFactor(0.72f);
                }
                DrawArrowWrap(e.Graphics, new Rectangle(0, 0, m_WrapLength, m_WrapWidth));
                m_IsPreview = false;
            }
            else
            {
                // Portrait places sheets from the bottom of the wrap upward. With sheet height
                // 367, no rounding error, wrap 1000 and overlap 50: row 0 shifts by -633 and shows
                // 633–1000, row 1 shifts by -316 and shows 316–683, and row 2 shifts by 1 and
                // shows the top, so neighbours share 50.
                double roundingError = ExtendedPrint.CalculateRoundingError(e.PageSettings.PrinterSettings.PrinterName, e.PageBounds.Height);
                int startTopPosition = m_CurrentPrintRow;
                float startTop = (e.PageBounds.Height - (float)roundingError) * (startTopPosition + 1);
                float overlap = m_PrintSignOverlap * startTopPosition;
                e.Graphics.TranslateTransform(0, -m_WrapLength + startTop - overlap);
                m_IsPreview = ((PrintDocument)sender).PrintController.IsPreview;
                if (MonoSupport.IsRunningOnMono && !m_IsPreview)
                {
                    e.Graphics.SetTranslateFactor(0.72f);
                }
                // The whole wrap is drawn at full size, and only the part under the shifted page
                // lands on this sheet.
                DrawArrowWrap(e.Graphics, new Rectangle(0, 0, m_WrapWidth, m_WrapLength));
                m_IsPreview = false;
            }

            e.Graphics.Restore(gdiState);
        }

        private void cbUnits_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Converts stored hundredths of an inch into the chosen unit as value / 100 ×
            // PointsPerInch, so a length of 1000 shows as 10 for a unit with 1 per inch.
            if (cbUnits.SelectedIndex != -1)
            {
                MeasurementUnit mUnit = cbUnits.SelectedItem as MeasurementUnit;
                lblConversion.Text = mUnit.GetPointsPerInchText();
                // Right-aligns the conversion text with the units combo.
                lblConversion.Left = cbUnits.Right - lblConversion.Width;
                // Setting each text box raises its TextChanged handler, which parses the text back
                // into the same field in the new unit.
                txtWrapLength.Text = (m_WrapLength / 100f * mUnit.PointsPerInch).ToString(CultureInfo.CurrentCulture);
                txtWrapWidth.Text = (m_WrapWidth / 100f * mUnit.PointsPerInch).ToString(CultureInfo.CurrentCulture);
                txtArrowSpacing.Text = (m_ArrowSpacing / 100f * mUnit.PointsPerInch).ToString(CultureInfo.CurrentCulture);
                txtArrowWidth.Text = (m_ArrowWidth / 100f * mUnit.PointsPerInch).ToString(CultureInfo.CurrentCulture);
                // Each diameter entry takes the unit's factor and abbreviation for its converted
                // display text.
                foreach (cPipeDiameter diameter in cbPipeDiameter.Items)
                {
                    diameter.ConversionFactor = mUnit.PointsPerInch;
                    diameter.ConversionSymbol = mUnit.Abbreviation;
                }

                // Clearing DisplayMember and setting it again makes the combo re-read
                // ConvertedPipeDiameterText for every entry.
                m_UnitConversion = true;
                cbPipeDiameter.DisplayMember = string.Empty;
                cbPipeDiameter.DisplayMember = "ConvertedPipeDiameterText";
                m_UnitConversion = false;
            }
        }

        private void txtWrapWidth_TextChanged(object sender, EventArgs e)
        {
            // With no unit selected the text is not parsed and the captions are left alone, but
            // the preview still repaints.
            if (cbUnits.SelectedIndex != -1)
            {
                ConvertWrapWidth((MeasurementUnit)cbUnits.SelectedItem);
                // The width caption shows the raw text plus the unit abbreviation and is centred
                // over the width arrow.
                lblPreviewWidth.Text = string.Format(CultureInfo.CurrentCulture, Localizable.SizeFormatted, new object[] { txtWrapWidth.Text, ((MeasurementUnit)cbUnits.SelectedItem).Abbreviation });
                lblPreviewWidth.Left = pbPreviewWidth.Left + ((pbPreviewWidth.Width - lblPreviewWidth.Width) / 2);
                AdjustDimensionsUI();
            }

            pnlPreview.Invalidate();
        }

        private void txtWrapLength_TextChanged(object sender, EventArgs e)
        {
            if (cbUnits.SelectedIndex != -1)
            {
                ConvertWrapLength((MeasurementUnit)cbUnits.SelectedItem);
                lblPreviewLength.Text = string.Format(CultureInfo.CurrentCulture, Localizable.SizeFormatted, new object[] { txtWrapLength.Text, ((MeasurementUnit)cbUnits.SelectedItem).Abbreviation });
                // The length caption is centred vertically beside the rotated length arrow.
                lblPreviewLength.Top = pbPreviewLength.Top + ((pbPreviewLength.Height - lblPreviewLength.Height) / 2);
                AdjustDimensionsUI();
            }

            pnlPreview.Invalidate();
        }

        private void txtArrowCount_TextChanged(object sender, EventArgs e)
        {
            // Empty or unparsable text stores 0 in m_ArrowCount; the count has no unit, so no unit
            // check applies.
            int.TryParse(txtArrowCount.Text, out m_ArrowCount);
            pnlPreview.Invalidate();
        }

        private void txtArrowWidth_TextChanged(object sender, EventArgs e)
        {
            if (cbUnits.SelectedIndex != -1)
            {
                ConvertArrowWidth((MeasurementUnit)cbUnits.SelectedItem);
            }
            pnlPreview.Invalidate();
        }

        private void txtArrowSpacing_TextChanged(object sender, EventArgs e)
        {
            if (cbUnits.SelectedIndex != -1)
            {
                ConvertArrowSpacing((MeasurementUnit)cbUnits.SelectedItem);
            }
            pnlPreview.Invalidate();
        }

        private void lvArrows_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (lvArrows.SelectedIndices.Count != 0)
            {
                // The item's ImageIndex is also its position in m_Arrows, because both grew in the
                // same order during loading.
                m_CurrentArrow = m_Arrows[lvArrows.SelectedItems[0].ImageIndex];
                pnlPreview.Invalidate();
            }
        }

        private void pnlPreview_Paint(object sender, PaintEventArgs e)
        {
            RectangleF bounds = Rectangle.Empty;

            // Arrow height here subtracts one spacing per arrow, the same formula DrawArrowWrap
            // uses.
            float arrowHeight =  (float)(m_WrapLength - m_ArrowSpacing * m_ArrowCount) / (float)m_ArrowCount;

            // Fits the wrap's aspect ratio into the panel. For a 300×1000 wrap in a 200×400 panel,
            // the width at full height is 0.3 × 400 = 120, which fits, so the wrap is drawn 120
            // wide and centred at x = 40.
            float constHeight = (((float)m_WrapWidth / (float)m_WrapLength) * (float)pnlPreview.Height); // Get proportion of muxPanelWidth
            float constWidth = (((float)m_WrapLength / (float)m_WrapWidth) * (float)pnlPreview.Width); // Get proportion of muxPanelHeight

            if (constHeight <= pnlPreview.Width)
            {
                bounds = new RectangleF((pnlPreview.Width - constHeight) / 2, 0, constHeight, pnlPreview.Height);
            }
            else
            {
                bounds = new RectangleF(0, (pnlPreview.Height - constWidth) / 2, pnlPreview.Width, constWidth);
            }

            // The arrow height check comes first, so too many arrows or too much spacing reports
            // that error even when the size is also invalid; both errors hide the dimension arrows
            // and their captions.
            if ((int)arrowHeight <= 0)
            {
                pbPreviewLength.Visible = pbPreviewWidth.Visible = lblPreviewLength.Visible = lblPreviewWidth.Visible = false;
                lblWrapError.Text = Localizable.ArrowHeightTooSmallError;
                lblWrapError.Visible = true;
            }
            else if (m_WrapWidth <= 0 || m_WrapLength <= 0)
            {
                pbPreviewLength.Visible = pbPreviewWidth.Visible = lblPreviewLength.Visible = lblPreviewWidth.Visible = false;
                lblWrapError.Text = Localizable.WrapSizeTooSmallError;
                lblWrapError.Visible = true;
            }
            else
            {
                lblWrapError.Visible = false;
                pbPreviewLength.Visible = pbPreviewWidth.Visible = lblPreviewLength.Visible = lblPreviewWidth.Visible = true;
                DrawArrowWrap(e.Graphics, bounds);

                if (m_Initial)
                {
                    AdjustDimensionsUI();
                    m_Initial = false;
                }
            }
        }

        private void rbAlignmentCentered_CheckedChanged(object sender, EventArgs e)
        {
            // Repaints the preview only once an arrow is selected.
            if (lvArrows.SelectedIndices.Count != 0)
            {
                pnlPreview.Invalidate();
            }
        }

        private void rbAlignmentJustified_CheckedChanged(object sender, EventArgs e)
        {
            if (lvArrows.SelectedIndices.Count != 0)
            {
                pnlPreview.Invalidate();
            }
        }

        /// <summary>
        /// Draws the complete wrap scaled into rect: the background first, then m_ArrowCount arrows
        /// centred in equal slots along the length. The preview, the single-page print and each
        /// sheet of a tiled print all draw through it.
        /// </summary>
        public void DrawArrowWrap(Graphics g, RectangleF rect)
        {
            GraphicsState state = g.Save();
            // When not printing, or when full-colour printing is on, white in the arrow becomes
            // WrapBackColor and black becomes WrapForeColor; otherwise the map stays null and the
            // arrow keeps its own colours.
            ColorMap[] colorMap = null;
            if (!m_IsPrinting || Properties.Settings.Default.PrintFullColor)
            {
                colorMap = new ColorMap[2];
                colorMap[0] = new ColorMap();
                colorMap[0].OldColor = Color.White;
                colorMap[0].NewColor = m_WrapBackColor;
                colorMap[1] = new ColorMap();
                colorMap[1].OldColor = Color.Black;
                colorMap[1].NewColor = m_WrapForeColor;
            }

            // The origin offset is multiplied by the Graphics' translate factor before scaling, so
            // everything after it works in wrap units of hundredths of an inch.
            g.TranslateTransform(rect.X * g.GetTranslateFactor(), rect.Y * g.GetTranslateFactor());
            g.ScaleTransform(rect.Width / (float)m_WrapWidth, rect.Height / (float)m_WrapLength);
            // An arrow width of 0 means the arrow spans the full wrap width.
            float arrowWidth = m_WrapWidth;
            if (m_ArrowWidth != 0)
            {
                arrowWidth = m_ArrowWidth;
            }

            // Each arrow gets an equal slot of length / count and is centred in it. With length
            // 1000, 4 arrows and spacing 50, the height is 200, the slot 250 and the inset 25, so
            // arrows start at 25, 275, 525 and 775.
            float unALignedLeft = (m_WrapWidth - arrowWidth) / 2;
            float arrowHeight = (float)(m_WrapLength - m_ArrowSpacing * m_ArrowCount) / (float)m_ArrowCount;
            float perArrowHeight = (float)m_WrapLength / (float)m_ArrowCount;
            float unALignedTop = (perArrowHeight - arrowHeight) / 2;

            Brush backgroundBrush = new SolidBrush(m_WrapBackColor);

            if (!m_IsPrinting || Properties.Settings.Default.PrintFullColor)
            {
                g.FillRectangle(backgroundBrush, new Rectangle(0, 0, m_WrapWidth, m_WrapLength));
            }

            // The loop draws all but the last arrow; the last is placed back from the wrap's end,
            // which lands in the same slot: 1000 - 250 + 25 = 775.
            for (int i = 0; i < m_ArrowCount - 1; i++)
            {
                RectangleF destRect = new RectangleF(unALignedLeft, i * perArrowHeight + unALignedTop, arrowWidth, arrowHeight);
                g.DrawImage(m_CurrentArrow, destRect, colorMap);
            }

            RectangleF destRect2 = new RectangleF(unALignedLeft, m_WrapLength - perArrowHeight + unALignedTop, arrowWidth, arrowHeight);
            g.DrawImage(m_CurrentArrow, destRect2, colorMap);

            backgroundBrush.Dispose();
            g.Restore(state);
        }

        private void AdjustDimensionsUI()
        {
            // Repeats the aspect fit from pnlPreview_Paint so the dimension arrows line up with
            // the drawn wrap.
            RectangleF bounds = Rectangle.Empty;

            float constHeight = (((float)m_WrapWidth / (float)m_WrapLength) * (float)pnlPreview.Height); // Get proportion of muxPanelWidth
            float constWidth = (((float)m_WrapLength / (float)m_WrapWidth) * (float)pnlPreview.Width); // Get proportion of muxPanelHeight

            if (constHeight <= pnlPreview.Width)
            {
                bounds = new RectangleF((pnlPreview.Width - constHeight) / 2, 0, constHeight, pnlPreview.Height);
            }
            else
            {
                bounds = new RectangleF(0, (pnlPreview.Height - constWidth) / 2, pnlPreview.Width, constWidth);
            }

            // Just resize and center it, don't invalidate the control.
            pbPreviewWidth.Bounds = new Rectangle(pnlPreview.Left + (int)bounds.X, pnlPreview.Top + (int)bounds.Y - pbPreviewWidth.Height, (int)bounds.Width, pbPreviewWidth.Height);
            // The width arrow sits just above the wrap and spans its width. The length arrow
            // starts at pnlPreview.Right - bounds.X, which is the wrap's right edge because the
            // wrap is either centred horizontally or fills the panel width.
            pbPreviewLength.Bounds = new Rectangle(pnlPreview.Right - (int)bounds.X, pnlPreview.Top + (int)bounds.Y, pbPreviewLength.Width, (int)bounds.Height);

            // The captions are re-centred on their arrows along the other axis than the text box
            // handlers adjust.
            lblPreviewWidth.Top = pbPreviewWidth.Top + ((pbPreviewWidth.Height - lblPreviewWidth.Height) / 2);
            lblPreviewLength.Left = pbPreviewLength.Left + ((pbPreviewLength.Width - lblPreviewLength.Width) / 2);
        }

        private bool ConvertWrapLength(MeasurementUnit unit)
        {
            // Parses the text in the current culture, where a failed parse leaves 0 and a negative
            // value is made positive. The result is text / PointsPerInch × 100, so 5 in a unit
            // with 2 per inch becomes 250.
            float newLength = 0;
            float.TryParse(txtWrapLength.Text, out newLength);
            newLength = Math.Abs(newLength);
            newLength = newLength / unit.PointsPerInch;
            newLength = newLength * 100;
            try
            {
                // Convert.ToInt32 rounds to the nearest integer, ties to even, and throws
                // OverflowException outside the int range; that case returns false and leaves the
                // field unchanged.
                m_WrapLength = Convert.ToInt32(newLength);
            }
            catch
            {
                return false;
            }

            return true;
        }

        private bool ConvertWrapWidth(MeasurementUnit unit)
        {
            // Same conversion as ConvertWrapLength, stored into m_WrapWidth.
            float newWidth = 0;
            float.TryParse(txtWrapWidth.Text, out newWidth);
            newWidth = Math.Abs(newWidth);
            newWidth = newWidth / unit.PointsPerInch;
            newWidth = newWidth * 100;
            try
            {
                m_WrapWidth = Convert.ToInt32(newWidth);
            }
            catch
            {
                return false;
            }

            return true;
        }

        private bool ConvertArrowWidth(MeasurementUnit unit)
        {
            // Same conversion as ConvertWrapLength, stored into m_ArrowWidth.
            float newWidth = 0;
            float.TryParse(txtArrowWidth.Text, out newWidth);
            newWidth = Math.Abs(newWidth);
            newWidth = newWidth / unit.PointsPerInch;
            newWidth = newWidth * 100;
            try
            {
                m_ArrowWidth = Convert.ToInt32(newWidth);
            }
            catch
            {
                return false;
            }

            return true;
        }

        private bool ConvertArrowSpacing(MeasurementUnit unit)
        {
            // Same conversion as ConvertWrapLength, stored into m_ArrowSpacing.
            float newSpacing = 0;
            float.TryParse(txtArrowSpacing.Text, out newSpacing);
            newSpacing = Math.Abs(newSpacing);
            newSpacing = newSpacing / unit.PointsPerInch;
            newSpacing = newSpacing * 100;
            try
            {
                m_ArrowSpacing = Convert.ToInt32(newSpacing);
            }
            catch
            {
                return false;
            }

            return true;
        }

        private bool ConvertWrapWidthText()
        {
            // Inverse of ConvertWrapWidth: writes the stored value to the text box in the selected
            // unit, which its TextChanged handler parses back; returns false when no unit is
            // selected.
            if (cbUnits.SelectedIndex != -1)
            {
                try
                {
                    txtWrapWidth.Text = (((float)m_WrapWidth / 100) * ((MeasurementUnit)cbUnits.SelectedItem).PointsPerInch).ToString(CultureInfo.CurrentCulture);
                }
                catch
                {
                    return false;
                }

                return true;
            }

            return false;
        }

        private bool ConvertWrapLengthText()
        {
            // Inverse of ConvertWrapLength, with the same round trip through the text box handler.
            if (cbUnits.SelectedIndex != -1)
            {
                try
                {
                    txtWrapLength.Text = (((float)m_WrapLength / 100) * ((MeasurementUnit)cbUnits.SelectedItem).PointsPerInch).ToString(CultureInfo.CurrentCulture);
                }
                catch
                {
                    return false;
                }

                return true;
            }

            return false;
        }

        private bool ConvertArrowSpacingText()
        {
            // Inverse of ConvertArrowSpacing, with the same round trip through the text box
            // handler.
            if (cbUnits.SelectedIndex != -1)
            {
                try
                {
                    txtArrowSpacing.Text = (((float)m_ArrowSpacing / 100) * ((MeasurementUnit)cbUnits.SelectedItem).PointsPerInch).ToString(CultureInfo.CurrentCulture);
                }
                catch
                {
                    return false;
                }

                return true;
            }

            return false;
        }

        private void cbPipeDiameter_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Skipped while cbUnits_SelectedIndexChanged refreshes the diameter display text.
            if (!m_UnitConversion)
            {
                // Through their TextChanged handlers, these lines zero m_ArrowCount, and also
                // m_ArrowSpacing when a unit is selected, before the new size is worked out.
                txtArrowSpacing.Text = "0";
                txtArrowCount.Text = "0";

                // Length is the circumference in hundredths of an inch times ERROR_AMOUNT, and
                // width is the entry's minimum width; a 2 inch pipe gives a length of 633.
                m_WrapLength = Convert.ToInt32(((cPipeDiameter)cbPipeDiameter.SelectedItem).DiameterInInches * 100 * Math.PI * ERROR_AMOUNT);
                m_WrapWidth = Convert.ToInt32(((cPipeDiameter)cbPipeDiameter.SelectedItem).MinWidthInInches * 100);

                // Convert these new values into the current display
                if (cbUnits.SelectedIndex != -1)
                {
                    ConvertWrapLengthText();
                    ConvertWrapWidthText();
                }

                // One arrow per whole inch of length by integer division, so 633 gives 6; setting
                // the text updates m_ArrowCount through its handler before the next line reads it.
                txtArrowCount.Text = (m_WrapLength / 100).ToString(CultureInfo.CurrentCulture);
                if (m_ArrowCount != 0)
                {
                    // Spacing takes 40% of the length, split across the arrows: 633 × 0.4 / 6 =
                    // 42.2, rounded to 42.
                    m_ArrowSpacing = Convert.ToInt32((double)(m_WrapLength * 0.4) / (double)m_ArrowCount);
                }
                else
                {
                    m_ArrowSpacing = 0;
                }

                ConvertArrowSpacingText();
                // Arrow width defaults to 62.5% of the wrap width, written in the selected unit;
                // its handler stores it back into m_ArrowWidth.
                txtArrowWidth.Text = (((double)m_WrapWidth / 100d) * 0.625d * ((MeasurementUnit)cbUnits.SelectedItem).PointsPerInch).ToString(CultureInfo.CurrentCulture);

                // Redraw the preview
                pnlPreview.Invalidate();
            }
        }

        private void lvArrows_DrawItem(object sender, DrawListViewItemEventArgs e)
        {
            // Only a selected and focused item is drawn here: its thumbnail with a translucent
            // highlight at alpha 96 over the system highlight colour. Every other state uses
            // default drawing.
            if ((e.State & ListViewItemStates.Selected) == ListViewItemStates.Selected &&
                (e.State & ListViewItemStates.Focused) == ListViewItemStates.Focused)
            {
                e.DrawDefault = false;

                Color colorHighlight = Color.FromArgb(96, SystemColors.Highlight);
                Brush b = new SolidBrush(colorHighlight);

                // On Mono the image sits at the item's origin and the whole item bounds are
                // tinted; elsewhere both are offset 2 pixels and the tint covers only the 30×30
                // thumbnail.
                if (MonoSupport.IsRunningOnMono)
                {
                    // Draw the arrow image
                    e.Graphics.DrawImage(e.Item.ImageList.Images[e.Item.ImageIndex], e.Bounds.Location);
                    // Highlight the selected area
                    e.Graphics.FillRectangle(b, e.Bounds);
                }
                else
                {
                     // Draw the arrow image
                    e.Graphics.DrawImage(e.Item.ImageList.Images[e.Item.ImageIndex], e.Bounds.X + 2, e.Bounds.Y + 2);

                    // Cover the entire selected area
                    e.Graphics.FillRectangle(b, e.Bounds.X + 2, e.Bounds.Y + 2, TILE_SIZE, TILE_SIZE);
                }
            }
            else
            {
                e.DrawDefault = true;
            }
        }

        /// <summary>
        /// Runs on the worker thread, turning each file in WrapArrows into an SvgImage plus a 30×30
        /// thumbnail on white. The image goes straight into m_Arrows, while the thumbnail and file
        /// name go through ReportProgress so the image list and list view are only touched on the
        /// UI thread.
        /// </summary>
        private void bgwLoadArrows_DoWork(object sender, DoWorkEventArgs e)
        {
            string[] fileList = null;
            string arrowFolderPath = Path.Combine(Application.StartupPath, "WrapArrows");
            if (Directory.Exists(arrowFolderPath))
            {
                fileList = Directory.GetFiles(arrowFolderPath);
            }

            foreach (string filePath in fileList)
            {
                string arrowName = Path.GetFileNameWithoutExtension(filePath);
                SvgImage arrowImg = new SvgImage(filePath);

                Image img = new System.Drawing.Bitmap(TILE_SIZE, TILE_SIZE);
                Graphics g = Graphics.FromImage(img);

                // The thumbnail's Graphics is disposed even if drawing the SVG throws.
                try
                {
                    g.Clear(Color.White);
                    g.DrawImage(arrowImg, 0, 0, img.Width, img.Height);
                }
                finally
                {
                    if (g != null)
                    {
                        g.Dispose();
                    }
                }

                m_Arrows.Add(arrowImg);
                bgwLoadArrows.ReportProgress(0, new object[] { arrowName, img });
            }
        }

        private void bgwLoadArrows_ProgressChanged(object sender, ProgressChangedEventArgs e)
        {
            // Adds the thumbnail under its file name and a list item pointing at it, keeping image
            // indexes in step with m_Arrows.
            object[] userState = ((object[])e.UserState);
            m_IconImageList.Images.Add((string)userState[0], (Image)userState[1]);
            lvArrows.Items.Add((string)userState[0], m_IconImageList.Images.Count - 1);

            lvArrows.LargeImageList = m_IconImageList;
            lvArrows.SmallImageList = m_IconImageList;
            lvArrows.Invalidate();
        }

        private void bgwLoadArrows_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            // Preselects the arrow whose file name is aarrow_right; selecting it raises
            // lvArrows_SelectedIndexChanged, which sets m_CurrentArrow and repaints. Without a
            // match, no arrow is current until the user picks one.
            foreach (ListViewItem item in lvArrows.Items)
            {
                if (item.Text == "aarrow_right")
                {
                    item.Selected = true;
                    break;
                }
            }
        }

        private void ArrowWrap_Load(object sender, EventArgs e)
        {
            // Outside design mode with a saved default unit, that unit is selected by name, and if
            // no name matches the current selection stays. Otherwise the first unit is selected,
            // and either selection can convert the text boxes through
            // cbUnits_SelectedIndexChanged.
            if (!this.DesignMode && Properties.Settings.Default.defaultUnit != null)
            {
                foreach (MeasurementUnit unit in cbUnits.Items)
                {
                    if (string.Equals(unit.Name, Properties.Settings.Default.defaultUnit.Name))
                    {
                        cbUnits.SelectedItem = unit;
                        break;
                    }
                }
            }
            else
            {
                cbUnits.SelectedIndex = 0;
            }
        }

        #region Dispose Method

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            // Managed resources are released only on explicit disposal; m_Arrows is emptied so it
            // no longer holds the loaded images.
            if (disposing)
            {
                if (components != null)
                {
                    components.Dispose();
                }

                if (m_PrintDocument != null)
                {
                    m_PrintDocument.Dispose();
                }

                if (m_IconImageList != null)
                {
                    m_IconImageList.Dispose();
                }

                if (m_Arrows != null)
                {
                    m_Arrows.Clear();
                }
            }

            base.Dispose(disposing);
        }

        /// <summary>
        /// Creates the child controls, applies localized layout from resources and wires each event
        /// handler. lvArrows is owner-drawn in tile view, so the constructor's TileSize and
        /// lvArrows_DrawItem take effect, and bgwLoadArrows reports progress, which the
        /// ReportProgress call in DoWork requires.
        /// </summary>
        private void InitializeComponent()
        {
            ComponentResourceManager resources = new ComponentResourceManager(typeof(ArrowWrap));
            this.txtWrapWidth = new TextBox();
            this.pnlPreview = new Panel();
            this.lblWrapWidth = new Label();
            this.lblWrapLength = new Label();
            this.txtWrapLength = new TextBox();
            this.lblArrowWidth = new Label();
            this.txtArrowWidth = new TextBox();
            this.lblArrowCount = new Label();
            this.txtArrowCount = new TextBox();
            this.lblArrowSpacing = new Label();
            this.txtArrowSpacing = new TextBox();
            this.cbUnits = new ComboBox();
            this.lblUnits = new Label();
            this.lblConversion = new Label();
            this.pbPreviewWidth = new PictureBox();
            this.lblWrapError = new Label();
            this.lblPreviewWidth = new Label();
            this.cbPipeDiameter = new ComboBox();
            this.lblPipeDiameter = new Label();
            this.lblPreviewLength = new cLabel();
            this.pbPreviewLength = new cImageBox();
            this.lblInstructions = new Label();
            this.lvArrows = new ListView();
            this.bgwLoadArrows = new BackgroundWorker();
            ((ISupportInitialize)(this.pbPreviewWidth)).BeginInit();
            ((ISupportInitialize)(this.pbPreviewLength)).BeginInit();
            this.SuspendLayout();
            //
            // txtWrapWidth
            //
            resources.ApplyResources(this.txtWrapWidth, "txtWrapWidth");
            this.txtWrapWidth.Name = "txtWrapWidth";
            this.txtWrapWidth.TextChanged += new EventHandler(this.txtWrapWidth_TextChanged);
            //
            // pnlPreview
            //
            resources.ApplyResources(this.pnlPreview, "pnlPreview");
            this.pnlPreview.Name = "pnlPreview";
            this.pnlPreview.Paint += new PaintEventHandler(this.pnlPreview_Paint);
            //
            // lblWrapWidth
            //
            resources.ApplyResources(this.lblWrapWidth, "lblWrapWidth");
            this.lblWrapWidth.Name = "lblWrapWidth";
            //
            // lblWrapLength
            //
            resources.ApplyResources(this.lblWrapLength, "lblWrapLength");
            this.lblWrapLength.Name = "lblWrapLength";
            //
            // txtWrapLength
            //
            resources.ApplyResources(this.txtWrapLength, "txtWrapLength");
            this.txtWrapLength.Name = "txtWrapLength";
            this.txtWrapLength.TextChanged += new EventHandler(this.txtWrapLength_TextChanged);
            //
            // lblArrowWidth
            //
            resources.ApplyResources(this.lblArrowWidth, "lblArrowWidth");
            this.lblArrowWidth.Name = "lblArrowWidth";
            //
            // txtArrowWidth
            //
            resources.ApplyResources(this.txtArrowWidth, "txtArrowWidth");
            this.txtArrowWidth.Name = "txtArrowWidth";
            this.txtArrowWidth.TextChanged += new EventHandler(this.txtArrowWidth_TextChanged);
            //
            // lblArrowCount
            //
            resources.ApplyResources(this.lblArrowCount, "lblArrowCount");
            this.lblArrowCount.Name = "lblArrowCount";
            //
            // txtArrowCount
            //
            resources.ApplyResources(this.txtArrowCount, "txtArrowCount");
            this.txtArrowCount.Name = "txtArrowCount";
            this.txtArrowCount.TextChanged += new EventHandler(this.txtArrowCount_TextChanged);
            //
            // lblArrowSpacing
            //
            resources.ApplyResources(this.lblArrowSpacing, "lblArrowSpacing");
            this.lblArrowSpacing.Name = "lblArrowSpacing";
            //
            // txtArrowSpacing
            //
            resources.ApplyResources(this.txtArrowSpacing, "txtArrowSpacing");
            this.txtArrowSpacing.Name = "txtArrowSpacing";
            this.txtArrowSpacing.TextChanged += new EventHandler(this.txtArrowSpacing_TextChanged);
            //
            // cbUnits
            //
            resources.ApplyResources(this.cbUnits, "cbUnits");
            this.cbUnits.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cbUnits.FormattingEnabled = true;
            this.cbUnits.Name = "cbUnits";
            this.cbUnits.SelectedIndexChanged += new EventHandler(this.cbUnits_SelectedIndexChanged);
            //
            // lblUnits
            //
            resources.ApplyResources(this.lblUnits, "lblUnits");
            this.lblUnits.Name = "lblUnits";
            //
            // lblConversion
            //
            resources.ApplyResources(this.lblConversion, "lblConversion");
            this.lblConversion.Name = "lblConversion";
            //
            // pbPreviewWidth
            //
            resources.ApplyResources(this.pbPreviewWidth, "pbPreviewWidth");
            this.pbPreviewWidth.Name = "pbPreviewWidth";
            this.pbPreviewWidth.TabStop = false;
            //
            // lblWrapError
            //
            resources.ApplyResources(this.lblWrapError, "lblWrapError");
            this.lblWrapError.ForeColor = Color.White;
            this.lblWrapError.Name = "lblWrapError";
            //
            // lblPreviewWidth
            //
            resources.ApplyResources(this.lblPreviewWidth, "lblPreviewWidth");
            this.lblPreviewWidth.Name = "lblPreviewWidth";
            //
            // cbPipeDiameter
            //
            resources.ApplyResources(this.cbPipeDiameter, "cbPipeDiameter");
            this.cbPipeDiameter.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cbPipeDiameter.FormattingEnabled = true;
            this.cbPipeDiameter.Name = "cbPipeDiameter";
            this.cbPipeDiameter.SelectedIndexChanged += new EventHandler(this.cbPipeDiameter_SelectedIndexChanged);
            //
            // lblPipeDiameter
            //
            resources.ApplyResources(this.lblPipeDiameter, "lblPipeDiameter");
            this.lblPipeDiameter.Name = "lblPipeDiameter";
            //
            // lblPreviewLength
            //
            resources.ApplyResources(this.lblPreviewLength, "lblPreviewLength");
            this.lblPreviewLength.Name = "lblPreviewLength";
            this.lblPreviewLength.Orientation = cLabel.LabelOrientation.Vertical;
            //
            // pbPreviewLength
            //
            resources.ApplyResources(this.pbPreviewLength, "pbPreviewLength");
            this.pbPreviewLength.Name = "pbPreviewLength";
            this.pbPreviewLength.Orientation = cImageBox.PictureBoxOrientation.Vertical;
            this.pbPreviewLength.TabStop = false;
            //
            // lblInstructions
            //
            resources.ApplyResources(this.lblInstructions, "lblInstructions");
            this.lblInstructions.Name = "lblInstructions";
            //
            // lvArrows
            //
            resources.ApplyResources(this.lvArrows, "lvArrows");
            this.lvArrows.HideSelection = false;
            this.lvArrows.MultiSelect = false;
            this.lvArrows.Name = "lvArrows";
            this.lvArrows.OwnerDraw = true;
            this.lvArrows.UseCompatibleStateImageBehavior = false;
            this.lvArrows.View = View.Tile;
            this.lvArrows.DrawItem += new DrawListViewItemEventHandler(this.lvArrows_DrawItem);
            this.lvArrows.SelectedIndexChanged += new EventHandler(this.lvArrows_SelectedIndexChanged);
            //
            // bgwLoadArrows
            //
            this.bgwLoadArrows.WorkerReportsProgress = true;
            this.bgwLoadArrows.DoWork += new DoWorkEventHandler(this.bgwLoadArrows_DoWork);
            this.bgwLoadArrows.ProgressChanged += new ProgressChangedEventHandler(this.bgwLoadArrows_ProgressChanged);
            this.bgwLoadArrows.RunWorkerCompleted += new RunWorkerCompletedEventHandler(this.bgwLoadArrows_RunWorkerCompleted);
            //
            // ArrowWrap
            //
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = AutoScaleMode.Font;
            this.BackColor = SystemColors.GrayText;
            this.Controls.Add(this.lblPreviewWidth);
            this.Controls.Add(this.pbPreviewWidth);
            this.Controls.Add(this.lblPreviewLength);
            this.Controls.Add(this.lblWrapLength);
            this.Controls.Add(this.pbPreviewLength);
            this.Controls.Add(this.lvArrows);
            this.Controls.Add(this.lblInstructions);
            this.Controls.Add(this.lblPipeDiameter);
            this.Controls.Add(this.cbPipeDiameter);
            this.Controls.Add(this.lblWrapError);
            this.Controls.Add(this.lblConversion);
            this.Controls.Add(this.lblUnits);
            this.Controls.Add(this.cbUnits);
            this.Controls.Add(this.lblArrowSpacing);
            this.Controls.Add(this.txtArrowSpacing);
            this.Controls.Add(this.lblArrowCount);
            this.Controls.Add(this.txtArrowCount);
            this.Controls.Add(this.lblArrowWidth);
            this.Controls.Add(this.txtArrowWidth);
            this.Controls.Add(this.txtWrapLength);
            this.Controls.Add(this.lblWrapWidth);
            this.Controls.Add(this.pnlPreview);
            this.Controls.Add(this.txtWrapWidth);
            this.Name = "ArrowWrap";
            this.Load += new EventHandler(this.ArrowWrap_Load);
            ((ISupportInitialize)(this.pbPreviewWidth)).EndInit();
            ((ISupportInitialize)(this.pbPreviewLength)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        /// <summary>
        /// Gets a PictureBox that supports multiple orientations when being rendered.
        /// </summary>
        private class cImageBox : PictureBox
        {
            /// <summary>
            /// Horizontal paints as a normal PictureBox; Vertical paints the image turned a quarter
            /// turn clockwise.
            /// </summary>
            public enum PictureBoxOrientation
            {
                Horizontal = 0,
                Vertical = 1
            }

            protected PictureBoxOrientation m_orientation;

            /// <summary>
            /// The display orientation of the label.  Displays normal if the value is 0, and rotated 90 degrees if the value is 90.
            /// </summary>
            [System.ComponentModel.Category("Appearance")]
            public virtual PictureBoxOrientation Orientation
            {
                get
                {
                    return m_orientation;
                }

                set
                {
                    m_orientation = value;
                    this.Width = this.Height;
                    this.Height = this.Width;

                    this.Invalidate();
                }
            }

            /// <summary>
            /// Vertical mode moves the origin to the right edge and rotates 90 degrees, so the
            /// image is drawn with width and height swapped to fill the control.
            /// </summary>
            protected override void OnPaint(PaintEventArgs e)
            {
                if (m_orientation == PictureBoxOrientation.Vertical)
                {
                    e.Graphics.TranslateTransform(this.Width, 0);
                    e.Graphics.RotateTransform(90);
                    if (this.Image != null)
                    {
                        e.Graphics.DrawImage(this.Image, 0, 0, this.Height, this.Width);
                    }
                }
                else
                {
                    base.OnPaint(e);
                }
            }
        }

        /// <summary>
        /// Quick and easy extension of the regular label, 
        /// with additional rotation.
        /// </summary>
        private class cLabel : Label
        {
            /// <summary>
            /// Horizontal paints as a normal Label; Vertical draws the text turned a quarter turn
            /// so it reads top to bottom.
            /// </summary>
            public enum LabelOrientation
            {
                Horizontal = 0,
                Vertical = 1
            }

            protected LabelOrientation m_orientation;
            /// <summary>
            /// Held locally: setting it to true resizes the label to its text once, and
            /// OnTextChanged resizes on every text change whatever its value.
            /// </summary>
            private bool m_AutoSize;

            /// <summary>
            /// The display orientation of the label.  Displays normal if the value is 0, and
            /// rotated 90 degrees if the value is 90.
            /// </summary>
            [System.ComponentModel.Category("Appearance")]
            public virtual LabelOrientation Orientation
            {
                get
                {
                    return m_orientation;
                }

                set
                {
                    m_orientation = value;
                    this.Width = this.Height;
                    this.Height = this.Width;

                    this.Invalidate();
                }
            }

            /// <summary>
            /// Gets or sets a value indicating whether the control is automatically resized to display its entire contents.
            /// </summary>
            public override bool AutoSize
            {
                get
                {
                    return m_AutoSize;
                }

                set
                {
                    m_AutoSize = value;
                    if (m_AutoSize)
                    {
                        ResizeLabel();
                    }
                }
            }

            protected override void OnTextChanged(EventArgs e)
            {
                // The label is resized before the base handler and repaint, so the new text is
                // measured and shown at the new size.
                ResizeLabel();
                base.OnTextChanged(e);
                this.Invalidate();
            }

            // Resize the label to fit based on whether it's vertically or horizontally displayed.
            private void ResizeLabel()
            {
                // Measures the text with the label's font; a vertical label takes the text width
                // as its height, because its text runs down the control.
                Graphics g = Graphics.FromHwnd(this.Handle);
                SizeF sf = g.MeasureString(this.Text, this.Font);
                if (m_orientation == LabelOrientation.Horizontal)
                {
                    this.Size = new Size((int)sf.Width, this.Height);
                }
                else
                {
                    this.Size = new Size(this.Width, (int)sf.Width);
                }

                g.Dispose();
            }

            /// <summary>
            ///   Raises the System.Windows.Forms.Control.Paint event.
            /// </summary>
            /// <param name="e">A System.Windows.Forms.PaintEventArgs that contains the event data.</param>
            protected override void OnPaint(PaintEventArgs e)
            {
                // Vertical text is drawn after turning the Graphics a quarter turn about the right
                // edge, so it reads top to bottom; horizontal labels fall back to normal Label
                // painting.
                Brush foreBrush = new SolidBrush(this.ForeColor);
                if (m_orientation == LabelOrientation.Vertical)
                {
                    e.Graphics.TranslateTransform(this.Width, 0);
                    e.Graphics.RotateTransform(90);
                    e.Graphics.DrawString(this.Text, this.Font, foreBrush, 0, 0);
                }
                else
                    base.OnPaint(e);
            }
        }

        #endregion // Dispose Method
    }
}
