/*
 * Builds and prints ammonia pipe markers and component markers from sizes the user types in, and
 * hosts an arrow-wrap editor on a third tab. Each size text box is converted from the selected
 * unit into integer hundredths of an inch. Most changes repaint pnlPreview through DrawLabel,
 * which calls DrawPipeMarker or DrawComponentMarker. Printing reuses those drawing methods: a
 * setup method rebuilds m_PrintDocument, attaches its page handlers and sets the paper size, and
 * then Print, QuickPrint, PrintSign or PrintPreview runs it. Sign printing tiles the label over
 * several pages and jobs, tracked by row and column fields that PrintSignMaxLength advances. SVG
 * symbols and arrow icons load on background workers and appear as they arrive.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Drawing.Printing;
using System.IO;
using System.Security.Permissions;
using System.Threading;
using System.Windows.Forms;

namespace oblavia.AmmoniaPipeMarking {
    /// <summary>
    /// A borderless form with no control box or taskbar entry. m_Main, when it is set, supplies the
    /// X and Y print offsets. Sizes are kept as integer hundredths of an inch, and the text boxes
    /// show them in the unit chosen in cbUnits.
    /// </summary>
    public class frmMain : Form {

        /// <summary>
        /// The SVG parts in this folder are shown in the template pictures on the second tab, and
        /// PrintParts prints those pictures' images.
        /// </summary>
        private readonly string PARTS_DIR = Path.Combine(Path.Combine(Application.StartupPath, "modules"), "Parts");
        /// <summary>
        /// The placeholder SVGs in this folder are what the label drawing uses for the state bands,
        /// the pressure band and the blank arrows.
        /// </summary>
        private readonly string PLACEHOLDERS_DIR = Path.Combine(Path.Combine(Application.StartupPath, "modules"), "Placeholders");
        /// <summary>
        /// MARKERBODY_SIZE and COMPONENTS_SIZE split the text space left after the bands: 70% goes
        /// to the body text and 30% to the abbreviation, so together they fill it.
        /// </summary>
        private const float MARKERBODY_SIZE = 0.7F;
        private const float COMPONENTS_SIZE = 0.3F;
        /// <summary>
        /// Pixel size of each arrow icon bitmap and of the highlight drawn over a selected icon.
        /// </summary>
        private const int TILE_SIZE = 30;
        /// <summary>
        /// These are fractions of the band width (horizontal) or the label height (vertical), used
        /// as padding around template images and bands. With 0.1 on each side, PrintParts leaves
        /// 0.8 of the band for the image; with 0.05 top and bottom, it leaves 0.9 of the height.
        /// </summary>
        private const float BANDWIDTH_HPADDING = 0.1F;
        private const float BANDWIDTH_VPADDING = 0.05F;
        private const float BANDWIDTH_HORZ_MARGIN = 0.05F;
        private const float BANDWIDTH_VERT_MARGIN = 0.05F;

        #region Control variables

        /// <summary>
        /// Interface to the host application
        /// </summary>
        private MainControl m_Main;

        /// <summary>
        /// The color to use for the background of the marker
        /// </summary>
        private Color m_MarkerBackColor = Color.FromArgb(255, 207, 114, 19);

        /// <summary>
        /// The command-line arguments
        /// </summary>
        private string[] m_Args;

        /// <summary>
        /// The specified printing font
        /// </summary>
        private Font m_Font;

        /// <summary>
        /// A private member to keep track of the vertical offset of m_Font
        /// </summary>
        private int m_VerticalFontOffset;

        /// <summary>
        /// The height dimension to print off
        /// </summary>
        private int m_DocHeight;

        /// <summary>
        /// The width dimension to print off
        /// </summary>
        private int m_DocWidth;

        /// <summary>
        /// The pipe marker's printed body width in points
        /// </summary>
        private int m_BodyWidth;

        /// <summary>
        /// The arrow width of the pipe marker.
        /// </summary>
        private int m_ArrowWidth;

        /// <summary>
        /// The label band width for pipe markers
        /// </summary>
        private int m_BandWidth;

        /// <summary>
        /// The font height of the markers
        /// </summary>
        private int m_FontSize;

        /// <summary>
        /// A collection of images parsed from the side arrows
        /// </summary>
        private List<SvgImage> m_Arrows;

        /// <summary>
        /// An ImageList containing the arrow icons
        /// </summary>
        private ImageList m_IconImageList;

        /// <summary>
        /// A private member to track the previously selected unit
        /// </summary>
        private MeasurementUnit m_PreviousUnit;

        /// <summary>
        /// The print document to use
        /// </summary>
        private PrintDocument m_PrintDocument;

        /// <summary>
        /// Determines if the user has closed the interface
        /// </summary>
        private bool m_IsClosing;

        /// <summary>
        /// The Scalable Vector Graphics representation of the "Liquid" phase
        /// </summary>
        private SvgImage m_SvgLiquid;

        /// <summary>
        /// The Scalable Vector Graphics representation of the "Vapor" phase
        /// </summary>
        private SvgImage m_SvgVapor;

        /// <summary>
        /// The Scalable Vector Graphics representation of "High Pressure"
        /// </summary>
        private SvgImage m_SvgHigh;

        /// <summary>
        /// The Scalable Vector Graphics representation of "Low Pressure"
        /// </summary>
        private SvgImage m_SvgLow;

        /// <summary>
        /// The Scalable Vector Graphics representation of the "Liquid" phase placeholder
        /// </summary>
        private SvgImage m_SvgLiqPh;

        /// <summary>
        /// The Scalable Vector Graphics representation of the "Vapor" phase placeholder
        /// </summary>
        private SvgImage m_SvgVapPh;

        /// <summary>
        /// The Scalable Vector Graphics representation of "High Pressure" placeholder
        /// </summary>
        private SvgImage m_SvgHighPh;

        /// <summary>
        /// The Scalable Vector Graphics representation of "Low Pressure" placeholder
        /// </summary>
        private SvgImage m_SvgLowPh;

        /// <summary>
        /// The Scalable Vector Graphics representation of leftward arrow placeholder
        /// </summary>
        private SvgImage m_SvgLeftPh;

        /// <summary>
        /// The Scalable Vector Graphics representation of rightward arrow placeholder
        /// </summary>
        private SvgImage m_SvgRightPh;

        /// <summary>
        /// Length of one tiled piece along the label, set by SetupPrintMaxLength and used there to
        /// count the columns.
        /// </summary>
        private int m_SupplyHeight;

        /// <summary>
        /// Width of the supply a sign is printed on. PrintMaxLengthPart shifts each row up by this
        /// amount, and SetupPrintMaxLength uses it to count the rows.
        /// </summary>
        private int m_SupplyWidth;

        /// <summary>
        /// Overlap between neighbouring pieces. It is taken off each column's shift, so adjacent
        /// pieces repeat that strip of the label.
        /// </summary>
        private int m_PrintSignOverlap;

        /// <summary>
        /// Rows of supply needed to cover the label's height; a positive label height gives at
        /// least one row.
        /// </summary>
        private int m_NumRows;

        /// <summary>
        /// Number of pieces along the label's length.
        /// </summary>
        private int m_NumColumns;

        /// <summary>
        /// Row and column of the piece that the next PrintPage call draws. Both return to 0 after
        /// the last piece, so the next copy starts again at the first piece.
        /// </summary>
        private int m_CurrentPrintRow;

        private int m_CurrentPrintCol;

        /// <summary>
        /// Set when a real print job stops at the end of a row while rows are still left. The print
        /// loops call Print again while it is true.
        /// </summary>
        private bool m_PrintSignHasMoreRows;

        /// <summary>
        /// True between BeginPrint and EndPrint. The drawing code reads it to skip the background
        /// fill (unless full-color printing is set), to skip the screen clip, and to stretch text
        /// height and offset by 1.0416666.
        /// </summary>
        private bool m_IsPrinting;

        /// <summary>
        /// True only while a PrintPage handler runs under a preview controller. It keeps Mono's
        /// point conversion off, and it lets a preview show every row in one document.
        /// </summary>
        private bool m_IsPreview;

        /// <summary>
        /// Recommended minimum sizes for the selected diameter, taken from IiarSizes at the same
        /// index as cbDiameter. The Leave handlers compare the typed sizes against it. It stays
        /// null until cbDiameter first raises SelectedIndexChanged.
        /// </summary>
        private AmmoniaPipeMarkerSize m_IiarRecommendation = null;

        /// <summary>
        /// Copies still to print in the manual copy loops. Those loops count it down and stop once
        /// it reaches 0 or less.
        /// </summary>
        private int m_SpecialCopies = 1;

        /// <summary>
        /// Nesting depth of SuspendPnlPreview calls; null means the preview's Paint handler is
        /// attached.
        /// </summary>
        private int? m_PnlPreviewSuspensions = null;

        private MessageBoxProxy m_MessageBoxProxy;

        #endregion

        /// <summary>
        /// A property of this interface that allows the user to choose alternate fonts to print the marker off with
        /// </summary>
        public Font CurrentFont {
            get {
                return m_Font;
            }
            // Saves the family name in settings, then builds a bold font at the current size. A
            // family that cannot be bold falls back to bold italic, and then to the family's
            // regular style. setFontHeight then rescales the font to the height in txtFontHeight.
            set {
                Properties.Settings.Default.defaultFont = value.FontFamily.Name;
                // Mono has its own settings save path. This branch recurs wherever preferences are
                // written.
                if (MonoSupport.IsRunningOnMono) {
                    Properties.Settings.Default.SaveMono();
                }
                else {
                    Properties.Settings.Default.Save();
                }
                try {
                    m_Font = new System.Drawing.Font(value.FontFamily, m_Font.Size, System.Drawing.FontStyle.Bold);
                }
                catch {
                    try {
                        m_Font = new System.Drawing.Font(value.FontFamily, m_Font.Size, System.Drawing.FontStyle.Bold |
                                System.Drawing.FontStyle.Italic);
                    }
                    catch {
                        m_Font = new System.Drawing.Font(value.FontFamily, m_Font.Size);
                    }
                }
                // setFontHeight replaces m_Font again only when txtFontHeight holds a positive
                // number; otherwise the size copied from the old font stays.
                setFontHeight();
                pnlPreview.Refresh();
            }
        }

        #region Constructor and Destructor

        /// <summary>
        /// Constructor takes in a MainControl parameter
        /// </summary>
        /// <param name="mc"></param>
        public frmMain(MainControl mc) {
            m_Main = mc;
            InitializeInterface();
        }

        /// <summary>
        /// Constructor takes no parameters
        /// </summary>
        public frmMain() {
            InitializeInterface();
        }

        /// <summary>
        /// Constructor takes in a MainControl parameter and an argument array
        /// </summary>
        /// <param name="mc"></param>
        /// <param name="args"></param>
        public frmMain(MainControl mc, string[] args) {
            m_Args = args;
            m_Main = mc;
            InitializeInterface();
        }

        /// <summary>
        /// All three constructors share this method. It picks the saved font, builds the designer
        /// controls, selects the saved unit, fills both lists from their config files and starts
        /// loading the SVG symbols. InitializeComponent has to run before any control is touched
        /// here.
        /// </summary>
        private void InitializeInterface() {
            try {
                // Bold is tried first. A family without a bold face throws, so italic is used
                // instead.
                m_Font = new System.Drawing.Font(Properties.Settings.Default.defaultFont, 10f,
                        System.Drawing.FontStyle.Bold);
            }
            catch {
                m_Font = new System.Drawing.Font(Properties.Settings.Default.defaultFont, 10f,
                        System.Drawing.FontStyle.Italic);
            }
            // No unit has been seen yet, so the first unit change does not reconvert non-zero
            // values from an earlier unit.
            m_PreviousUnit = null;
            InitializeComponent();
            // A default PrintDocument exists from the start because every print method reads its
            // printer name before rebuilding it.
            m_PrintDocument = new PrintDocument();

            if (MonoSupport.IsRunningOnMono)
            {
                rbTemplateLiquid.Text = Environment.NewLine + rbTemplateLiquid.Text;
                rbTemplatePressure.Text = Environment.NewLine + rbTemplatePressure.Text;
                rbTemplateVap.Text = Environment.NewLine + rbTemplateVap.Text;
            }

            MonoSupport.AssignPreferredPrinter(m_PrintDocument.PrinterSettings, Properties.Settings.Default.preferredprinter);

            // The arrow-wrap tab gets the same size table, printer and marker color as the label.
            arrowWrap.PipeMarkerSizes = AmmoniaPipeMarkerSize.DuraSuiteSizes;
            arrowWrap.InitializePrintDocument(m_PrintDocument.PrinterSettings.PrinterName);
            arrowWrap.WrapBackColor = m_MarkerBackColor;
            cbUnits.DataSource = MeasurementUnit.GetStandardUnits();
            // The saved unit is matched by Name, so the list's own instance is selected rather
            // than the stored object. With no saved unit, the first unit is chosen.
            if (oblavia.Properties.Settings.Default.defaultUnit != null) {
                foreach (MeasurementUnit unit in cbUnits.Items) {
                    if (String.Equals(unit.Name, oblavia.Properties.Settings.Default.defaultUnit.Name)) {
                        cbUnits.SelectedItem = unit;
                        break;
                    }
                }
            }
            else {
                cbUnits.SelectedIndex = 0;
            }

            // Both lists keep one entry per line in these files, and frmMain_FormClosing writes
            // them back. A missing file leaves its list empty.
            string componentsFile = Path.Combine(PathSupport.DuraSuiteDataPath, "apm_comp.cfg");
            string markersFile = Path.Combine(PathSupport.DuraSuiteDataPath, "apm_mark.cfg");

            // Populate the components and marker body lists
            if (File.Exists(componentsFile)) {
                // Each line becomes one entry. Both lists are sorted, so they show in sorted
                // order, not in file order.
                TextReader tRead = new StreamReader(componentsFile);
                try {
                    string line = String.Empty;
                    while ((line = tRead.ReadLine()) != null) {
                        lbComponents.Items.Add(line);
                    }
                }
                finally {
                    if (tRead != null)
                        tRead.Dispose();
                }
            }
            // Marker body texts for component markers are read the same way.
            if (File.Exists(markersFile)) {
                TextReader tRead = new StreamReader(markersFile);
                try {
                    string line = String.Empty;
                    while ((line = tRead.ReadLine()) != null) {
                        lbMarkers.Items.Add(line);
                    }
                }
                finally {
                    if (tRead != null)
                        tRead.Dispose();
                }
            }
            // Asyncronously load the images
            bgwLoadSymbols.RunWorkerAsync();

            // On Mono, the two list boxes are invalidated after each mouse-wheel scroll, so they
            // redraw.
            if (MonoSupport.IsRunningOnMono) {
                lbComponents.MouseWheel += ListBoxMouseWheelInvalidate;
                lbMarkers.MouseWheel += ListBoxMouseWheelInvalidate;
            }
        }

        private void ListBoxMouseWheelInvalidate(object sender, MouseEventArgs e) {
            (sender as Control).Invalidate();
        }

        #endregion

        #region Printing Functions

        /// <summary>
        /// Shows a print preview
        /// </summary>
        public void PrintPreview() {
            // The arrow-wrap tab previews itself. The other two tabs build a document here and
            // show it in frmPrintPreview.
            if (tcSteps.SelectedTab == tabArrowWrapping) {
                arrowWrap.PrintPreview();
            }
            else {
                using (frmPrintPreview frmPreview = new frmPrintPreview()) {
                    if (tcSteps.SelectedTab == tabBaseLabel) {
                        // If ExtendedPrint supports this printer at this label width, the preview
                        // gets the tiled document from SetupPrintMaxLength, with ExtendedPrint's
                        // default piece length and overlap, so the preview pages are the pieces.
                        // Other printers get one page.
                        if (ExtendedPrint.IsSupported(m_PrintDocument.PrinterSettings.PrinterName, m_DocWidth)) {
                            // Ignore whether printer drivers for PSC 9000 are installed or printer is online
                            frmPreview.Document = SetupPrintMaxLength(m_DocHeight, ExtendedPrint.DefaultMaxLength,
                                    ExtendedPrint.DefaultOverlap, m_PrintDocument.PrinterSettings);
                            ExtendedPrint.ConfigureForExtendedPrint(m_PrintDocument.PrinterSettings);
                        }
                        else {
                            SetUpPrintDocumentForBaseLabel(m_PrintDocument.PrinterSettings.PrinterName);
                            frmPreview.Document = m_PrintDocument;
                        }
                    }
                    else if (tcSteps.SelectedTab == tabTemplates) {
                        SetUpPrintDocumentForParts(m_PrintDocument.PrinterSettings.PrinterName);
                        frmPreview.Document = m_PrintDocument;
                    }
                    // The window is the page size plus 80 in each direction. If that fits inside
                    // the parent, the page shows at zoom 1; otherwise only the oversized side is
                    // cut to the parent's size. For a 1100 by 850 page in a 1000 by 900 parent,
                    // 1180 exceeds 1000 and 930 exceeds 900, so the window becomes 1000 by 900.
                    frmPreview.Width = frmPreview.Document.DefaultPageSettings.Bounds.Width + 80;
                    frmPreview.Height = frmPreview.Document.DefaultPageSettings.Bounds.Height + 80;
                    if (frmPreview.Document.DefaultPageSettings.Bounds.Height + 80 < this.Parent.Height &&
                        frmPreview.Document.DefaultPageSettings.Bounds.Width + 80 < this.Parent.Width) {
                        frmPreview.PrintPreviewControl.Zoom = 1.0;
                    }
                    else {
                        if (frmPreview.Document.DefaultPageSettings.Bounds.Width + 80 > this.Parent.Width) {
                            frmPreview.Width = this.Parent.Width;
                        }
                        if (frmPreview.Document.DefaultPageSettings.Bounds.Height + 80 > this.Parent.Height) {
                            frmPreview.Height = this.Parent.Height;
                        }
                    }
                    frmPreview.ShowDialog();
                }
            }
        }

        /// <summary>
        /// Rebuilds m_PrintDocument for one full label page, disposing the old document first. The
        /// paper is m_DocHeight wide and m_DocWidth long. Landscape, set everywhere except Mono,
        /// turns the long side across; on Mono the PrintPage handler rotates the drawing instead.
        /// </summary>
        public void SetUpPrintDocumentForBaseLabel(string printerName) {
            if (m_PrintDocument != null) {
                m_PrintDocument.Dispose();
                m_PrintDocument = null;
            }
            m_PrintDocument = new PrintDocument();
            try {
                // On Linux, a printer name with no matching printer can throw here; the
                // invalid-printer check below then falls back.
                m_PrintDocument.PrinterSettings.PrinterName = printerName;
            }
            catch (NullReferenceException) {
                ErrorLog.WriteToLog("Caught NullReferenceException while attempting to set printer name. This can occur on Linux when a printer matching the provided name does not exist.");
            }
            // An invalid printer is replaced by the system default, read from a fresh
            // PrintDocument.
            if (!m_PrintDocument.PrinterSettings.IsValid) {
                m_PrintDocument.PrinterSettings.PrinterName = new PrintDocument().PrinterSettings.PrinterName;
            }
            // The printer in use is saved as the preferred one whenever it is valid and differs
            // from the stored name.
            if (m_PrintDocument.PrinterSettings.PrinterName != Properties.Settings.Default.preferredprinter &&
                m_PrintDocument.PrinterSettings.IsValid) {

                Properties.Settings.Default.preferredprinter = m_PrintDocument.PrinterSettings.PrinterName;
                if (MonoSupport.IsRunningOnMono) {
                    Properties.Settings.Default.SaveMono();
                }
                else {
                    Properties.Settings.Default.Save();
                }
            }
            // The handlers are attached to each new document. BeginPrint and EndPrint toggle
            // m_IsPrinting, which the drawing code reads.
            m_PrintDocument.PrintPage += m_PrintDocument_PrintPage;
            m_PrintDocument.BeginPrint += m_PrintDocument_BeginPrint;
            m_PrintDocument.EndPrint += m_PrintDocument_EndPrint;
            // this would be the place to change paper type, but the PrinterSettings class currently only provides methods
            // for accessing the default paper types in the printer's driver library.
            m_PrintDocument.DocumentName = "DuraSuite - " + Properties.Resources.modulename + " - Base Label";
            if (!MonoSupport.IsRunningOnMono) {
                m_PrintDocument.DefaultPageSettings.Landscape = true;
            }
            // Sizes are in hundredths of an inch, as PaperSize expects. A 4-inch label 40 inches
            // long gives 400 by 4000.
            m_PrintDocument.DefaultPageSettings.PaperSize = new PaperSize("CUSTOM", m_DocHeight, m_DocWidth);
            m_PrintDocument.PrinterSettings.DefaultPageSettings.PaperSize = new PaperSize("CUSTOM", m_DocHeight, m_BandWidth);
            m_PrintDocument.PrinterSettings.Copies = 1;
            m_PrintDocument.DefaultPageSettings.Margins = new Margins(0, 0, 0, 0);
        }

        /// <summary>
        /// Like SetUpPrintDocumentForBaseLabel, but the page holds a single band template,
        /// m_DocHeight by m_BandWidth (for example 400 by 250).
        /// </summary>
        public void SetUpPrintDocumentForParts(string printerName) {
            if (m_PrintDocument != null) {
                m_PrintDocument.Dispose();
                m_PrintDocument = null;
            }
            m_PrintDocument = new PrintDocument();
            try {
                m_PrintDocument.PrinterSettings.PrinterName = printerName;
            }
            catch (NullReferenceException) {
                ErrorLog.WriteToLog("Caught NullReferenceException while attempting to set printer name. This can occur on Linux when a printer matching the provided name does not exist.");
            }
            if (!m_PrintDocument.PrinterSettings.IsValid) {
                m_PrintDocument.PrinterSettings.PrinterName = new PrintDocument().PrinterSettings.PrinterName;
            }
            if (m_PrintDocument.PrinterSettings.PrinterName != Properties.Settings.Default.preferredprinter &&
                m_PrintDocument.PrinterSettings.IsValid) {

                Properties.Settings.Default.preferredprinter = m_PrintDocument.PrinterSettings.PrinterName;
                if (MonoSupport.IsRunningOnMono) {
                    Properties.Settings.Default.SaveMono();
                }
                else {
                    Properties.Settings.Default.Save();
                }
            }
            m_PrintDocument.PrintPage += m_PrintDocument_PrintPage;
            m_PrintDocument.BeginPrint += m_PrintDocument_BeginPrint;
            m_PrintDocument.EndPrint += m_PrintDocument_EndPrint;
            // this would be the place to change paper type, but the PrinterSettings class currently only provides methods
            // for accessing the default paper types in the printer's driver library.
            m_PrintDocument.DocumentName = "DuraSuite - " + Properties.Resources.modulename + " - Physical State/Pressure Template";
            if (!MonoSupport.IsRunningOnMono) {
                m_PrintDocument.DefaultPageSettings.Landscape = true;
            }
            m_PrintDocument.DefaultPageSettings.PaperSize = new PaperSize("CUSTOM", m_DocHeight, m_BandWidth);
            m_PrintDocument.DefaultPageSettings.PrinterSettings.Copies = 1;
            m_PrintDocument.DefaultPageSettings.Margins = new Margins(0, 0, 0, 0);
        }

        /// <summary>
        /// BeginPrint and EndPrint bracket every job, preview jobs included, so m_IsPrinting is
        /// also true while preview pages render.
        /// </summary>
        private void m_PrintDocument_BeginPrint(object sender, PrintEventArgs e) {
            m_IsPrinting = true;
        }

        /// <summary>
        /// On Mono, each Print call returns only after MonoSupport.PrintDelay, which also spaces
        /// out the repeated calls of the row and copy loops.
        /// </summary>
        private void m_PrintDocument_EndPrint(object sender, PrintEventArgs e) {
            m_IsPrinting = false;
            if (MonoSupport.IsRunningOnMono) {
                Thread.Sleep(MonoSupport.PrintDelay);
            }
        }

        /// <summary>
        /// Draws the single page of a base label or band template. The Graphics state is saved here
        /// and restored at the end, so the transforms added here stay within this page.
        /// </summary>
        private void m_PrintDocument_PrintPage(object sender, PrintPageEventArgs e) {
            GraphicsState gs = e.Graphics.Save();
            // The preview controller is detected for each page, and m_IsPreview is cleared again
            // at the end.
            m_IsPreview = (sender as PrintDocument).PrintController.IsPreview;
            // Mono's real print surface is switched to points, while previews keep their own
            // units.
            if (MonoSupport.IsRunningOnMono && !m_IsPreview) {
                MonoSupport.PrintInPoints(e.Graphics);
            }
            // On a portrait page, the two prepended transforms map a label point (x, y) to (y,
            // PageHeight − x), so the label's length runs up the page from the bottom edge.
            if (!e.PageSettings.Landscape) {
                // Default printing direction on Windows and Mono is portrait 
                e.Graphics.TranslateTransform(0, e.PageBounds.Height, MatrixOrder.Prepend);
                e.Graphics.RotateTransform(-90.0F, MatrixOrder.Prepend);
            }
            // This is prepended after the rotation, so the host's offsets move the label in its
            // own coordinates before it is turned.
            if (m_Main != null) {
                e.Graphics.TranslateTransform(m_Main.XOffset, m_Main.YOffset, MatrixOrder.Prepend);
            }
            // A zero length or height means the sizes are incomplete, so the page is cancelled
            // after a message.
            if (m_DocWidth != 0 && m_DocHeight != 0) {
                if (tcSteps.SelectedTab == tabBaseLabel) {
                    if (rbMarkerPipe.Checked) {
                        if (e.PageSettings.Landscape) {
                            DrawPipeMarker(e.Graphics, new RectangleF(e.PageBounds.Location,
                                                        new System.Drawing.Size(m_DocWidth, m_DocHeight)));
                        }
                        else {
                            DrawPipeMarker(e.Graphics, new RectangleF(e.PageBounds.Location,
                                                        new System.Drawing.Size(m_DocWidth, m_DocHeight)));
                        }
                    }
                    else {
                        if (e.PageSettings.Landscape) {
                            DrawComponentMarker(e.Graphics, new RectangleF(e.PageBounds.Location,
                                                             new System.Drawing.Size(m_DocWidth, m_DocHeight)));
                        }
                        else {
                            DrawComponentMarker(e.Graphics, new RectangleF(e.PageBounds.Location,
                                                             new System.Drawing.Size(m_DocWidth, m_DocHeight)));
                        }
                    }
                }
                else if (tcSteps.SelectedTab == tabTemplates) {
                    // On the template tab, only the selected template image is printed.
                    PrintParts(e);
                }
            }
            else {
                MessageBox.Show(Localizable.MissingParamsError, Localizable.Error, MessageBoxButtons.OK,
                        MessageBoxIcon.Error);
                e.Cancel = true;
            }
            // Base labels and templates are always a single page.
            e.HasMorePages = false;
            m_IsPreview = false;
            e.Graphics.Restore(gs);
        }

        /// <summary>
        /// Picks the template picture from the radio buttons; the pressure template also needs the
        /// high or low choice. With full-color printing set, the page is first filled with that
        /// picture's back color. The image spans 0.8 of the band and 0.9 of the height, offset by
        /// 0.1 and 0.05, so a 250 band gets x = 25 and a width of 200.
        /// </summary>
        private void PrintParts(PrintPageEventArgs e) {
            PictureBoxEx source = null;
            if (rbTemplateLiquid.Checked) {
                source = pbLiquid;
            }
            else if (rbTemplateVap.Checked) {
                source = pbVapor;
            }
            else if (rbTemplatePressure.Checked && rbPressureLow.Checked) {
                source = pbLow;
            }
            else if (rbTemplatePressure.Checked && rbPressureHigh.Checked) {
                source = pbHigh;
            }
            if (source != null) { 
                if (oblavia.Properties.Settings.Default.PrintFullColor) {
                    e.Graphics.Clear(source.BackColor);
                }
                e.Graphics.DrawImage(source.Image, m_BandWidth * BANDWIDTH_HPADDING, m_DocHeight * BANDWIDTH_VERT_MARGIN,
                        m_BandWidth * 0.8f, m_DocHeight * 0.9f);
            }
            else {
                // With no template chosen, the page is cancelled after a message.
                MessageBox.Show(Localizable.NoTemplateSelectedError, Localizable.Error, MessageBoxButtons.OK,
                        MessageBoxIcon.Error);
                e.Cancel = true;
            }
        }

        /// <summary>
        /// Sends a print command
        /// </summary>
        public void Print() {
            if (tcSteps.SelectedTab == tabArrowWrapping) {
                arrowWrap.Print();
            }
            else {
                // Once Document is set, the dialog edits m_PrintDocument's own printer settings,
                // so the document is rebuilt for the current tab before it is attached.
                using (PrintDialog dialog = new PrintDialog()) {
                    dialog.UseEXDialog = true;
                    if (tcSteps.SelectedTab == tabBaseLabel) {
                        SetUpPrintDocumentForBaseLabel(m_PrintDocument.PrinterSettings.PrinterName);
                    }
                    else if (tcSteps.SelectedTab == tabTemplates) {
                        SetUpPrintDocumentForParts(m_PrintDocument.PrinterSettings.PrinterName);
                    }
                    dialog.Document = m_PrintDocument;
                    // The document's paper size is copied into the printer's default page
                    // settings, so the dialog opens with it.
                    dialog.PrinterSettings.DefaultPageSettings.PaperSize = new PaperSize(
                            m_PrintDocument.DefaultPageSettings.PaperSize.PaperName,
                            m_PrintDocument.DefaultPageSettings.PaperSize.Width,
                            m_PrintDocument.DefaultPageSettings.PaperSize.Height);
                    // The printer's first listed paper size is remembered. If it has the same
                    // dimensions after the dialog, the document takes the printer's default page
                    // size, which was seeded just above.
                    PaperSize oldPaperSize = m_PrintDocument.PrinterSettings.PaperSizes[0];
                    if (dialog.ShowDialog(this) == DialogResult.OK) {
                        if (oldPaperSize.Width == m_PrintDocument.PrinterSettings.PaperSizes[0].Width &&
                            oldPaperSize.Height == m_PrintDocument.PrinterSettings.PaperSizes[0].Height) {
                            m_PrintDocument.DefaultPageSettings.PaperSize = m_PrintDocument.PrinterSettings.DefaultPageSettings.PaperSize;
                        }
                        if (m_PrintDocument.PrinterSettings.PrinterName != Properties.Settings.Default.preferredprinter &&
                            m_PrintDocument.PrinterSettings.IsValid) {

                            Properties.Settings.Default.preferredprinter = m_PrintDocument.PrinterSettings.PrinterName;
                            if (MonoSupport.IsRunningOnMono) {
                                Properties.Settings.Default.SaveMono();
                            }
                            else {
                                Properties.Settings.Default.Save();
                            }
                        }
                        // Tiled printing: SetupPrintMaxLength copies the dialog's copy count into
                        // m_SpecialCopies and sets the job itself to one copy. While rows remain,
                        // the || short-circuits, so copies are counted down only after a full set
                        // of rows. With 2 rows and 2 copies, the calls print row 0, row 1, row 0,
                        // row 1.
                        if ((tcSteps.SelectedTab == tabBaseLabel) && ExtendedPrint.IsSupported(m_PrintDocument.PrinterSettings.PrinterName, m_DocWidth)) {
                            // Ignore whether printer drivers for PSC 9000 are installed or printer is online
                            SetupPrintMaxLength(m_DocHeight, ExtendedPrint.DefaultMaxLength, ExtendedPrint.DefaultOverlap, dialog.PrinterSettings);
                            ExtendedPrint.ConfigureForExtendedPrint(m_PrintDocument.PrinterSettings);
                            do {
                                m_PrintDocument.Print();
                            }
                            while (m_PrintSignHasMoreRows || (--m_SpecialCopies > 0));
                        }
                        else if (ExtendedPrint.IsPrinterSupported(m_PrintDocument.PrinterSettings.PrinterName) && Environment.OSVersion.Platform != PlatformID.Unix) {
                            // Supports Phaser 6180 Only
                            m_SpecialCopies = m_PrintDocument.PrinterSettings.Copies;
                            // For this printer outside Unix, copies are sent as separate one-copy
                            // jobs. A count of 3 prints three times; 0 or 1 prints once, because
                            // the do loop runs before the count is checked.
                            m_PrintDocument.PrinterSettings.Copies = 1;
                            do {
                                m_PrintDocument.Print();
                            }
                            while (--m_SpecialCopies > 0);
                        }
                        else {
                            m_PrintDocument.Print();
                        }
                    }
                }
            }
        }

        public bool PaperSizesEqual(PaperSize a, PaperSize b) {
            if (a.Width == b.Width && a.Height == b.Height)
                return true;
            return false;
        }

        /// <summary>
        /// Prints the current tab straight to the current printer with no dialog, following the
        /// same paths as Print.
        /// </summary>
        public void QuickPrint() {
            if (tcSteps.SelectedTab == tabBaseLabel) {
                // Here the tiled document is built from the current printer settings, so
                // m_SpecialCopies takes their copy count.
                if (ExtendedPrint.IsSupported(m_PrintDocument.PrinterSettings.PrinterName, m_DocWidth)) {
                    // Ignore whether printer drivers for PSC 9000 are installed or printer is online
                    SetupPrintMaxLength(m_DocHeight, ExtendedPrint.DefaultMaxLength, ExtendedPrint.DefaultOverlap, m_PrintDocument.PrinterSettings);
                    ExtendedPrint.ConfigureForExtendedPrint(m_PrintDocument.PrinterSettings);
                    do {
                        m_PrintDocument.Print();
                    }
                    while (m_PrintSignHasMoreRows || (--m_SpecialCopies > 0));
                }
                else {
                    SetUpPrintDocumentForBaseLabel(m_PrintDocument.PrinterSettings.PrinterName);
                    if (ExtendedPrint.IsPrinterSupported(m_PrintDocument.PrinterSettings.PrinterName) && Environment.OSVersion.Platform != PlatformID.Unix) {
                        // Supports Phaser 6180 Only
                        m_SpecialCopies = m_PrintDocument.PrinterSettings.Copies;
                        m_PrintDocument.PrinterSettings.Copies = 1;
                        do {
                            m_PrintDocument.Print();
                        }
                        while (--m_SpecialCopies > 0);
                    }
                    else {
                        m_PrintDocument.Print();
                    }
                }
            }
            else if (tcSteps.SelectedTab == tabTemplates) {
                SetUpPrintDocumentForParts(m_PrintDocument.PrinterSettings.PrinterName);
                if (ExtendedPrint.IsPrinterSupported(m_PrintDocument.PrinterSettings.PrinterName) && Environment.OSVersion.Platform != PlatformID.Unix) {
                    // Supports Phaser 6180 Only
                    m_SpecialCopies = m_PrintDocument.PrinterSettings.Copies;
                    m_PrintDocument.PrinterSettings.Copies = 1;
                    do {
                        m_PrintDocument.Print();
                    }
                    while (--m_SpecialCopies > 0);
                }
                else {
                    m_PrintDocument.Print();
                }
            }
            else if (tcSteps.SelectedTab == tabArrowWrapping) {
                arrowWrap.QuickPrint();
            }
        }

        /// <summary>
        /// Starts the process to print off a sign
        /// </summary>
        public void PrintSign() {
            // Only the base-label and arrow-wrap tabs can print as signs; the template tab shows
            // an error.
            if (tcSteps.SelectedTab == tabBaseLabel) {
                // frmSupplySize receives the label size, a supply width equal to the label height
                // (one row by default) and a delegate to SetupPrintMaxLength.
                frmSupplySize frmSS = new frmSupplySize();
                frmSS.NewWidth = m_DocHeight;
                frmSS.DocHeight = m_DocHeight;
                frmSS.DocWidth = m_DocWidth;
                frmSS.SetupPrintMaxLength = SetupPrintMaxLength;
                // If ExtendedPrint supports the printer, the dialog starts at ExtendedPrint's
                // default piece length and overlap.
                if (ExtendedPrint.IsPrinterSupported(frmSS.PrinterSettings.PrinterName)) {
                    // Supports Phaser 6180 Only
                    frmSS.NewLength = ExtendedPrint.DefaultMaxLength;
                    frmSS.NewOverlap = ExtendedPrint.DefaultOverlap;
                }
                if (frmSS.ShowDialog() == DialogResult.OK) {
                    if (frmSS.PrinterSettings != null) {
                        Properties.Settings.Default.preferredprinter = frmSS.PrinterSettings.PrinterName;
                        if (MonoSupport.IsRunningOnMono) {
                            Properties.Settings.Default.SaveMono();
                        }
                        else {
                            Properties.Settings.Default.Save();
                        }
                    }
                    // The tiling uses the supply width, piece length and overlap chosen in the
                    // dialog. The loop then prints row by row and copy by copy, as in Print.
                    SetupPrintMaxLength(frmSS.NewWidth, frmSS.NewLength, frmSS.NewOverlap, frmSS.PrinterSettings);
                    do {
                        m_PrintDocument.Print();
                    }
                    while (m_PrintSignHasMoreRows || (--m_SpecialCopies > 0));
                }
            }
            else if (tcSteps.SelectedTab == tabArrowWrapping) {
                arrowWrap.PrintSign();
            }
            else {
                MessageBox.Show(Localizable.SignPrintingNotSupported, Localizable.PrintSignError, 
                        MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// Overload that discards the row and column counts.
        /// </summary>
        public PrintDocument SetupPrintMaxLength(int width, int length, int overlap, PrinterSettings settings) {
            int rows;
            int cols;
            return SetupPrintMaxLength(width, length, overlap, settings, out rows, out cols);
        }

        /// <summary>
        /// Rebuilds m_PrintDocument to print the label as a grid of pieces: columns along the
        /// label's length, rows across its height. It stores the piece size, overlap and grid
        /// counts in fields, resets the current piece to (0, 0) and sends pages to
        /// PrintSignMaxLength. width is the supply width and length the longest piece, both in
        /// hundredths of an inch.
        /// </summary>
        public PrintDocument SetupPrintMaxLength(int width, int length, int overlap, PrinterSettings settings, out int rows, out int cols) {
            if (m_PrintDocument != null) {
                m_PrintDocument.Dispose();
                m_PrintDocument = null;
            }
            m_PrintDocument = new PrintDocument();
            try {
                m_PrintDocument.PrinterSettings.PrinterName = settings.PrinterName;
            }
            catch (NullReferenceException) {
                ErrorLog.WriteToLog("Caught NullReferenceException while attempting to set printer name. This can occur on Linux when a printer matching the provided name does not exist.");
            }
            m_PrintDocument.PrinterSettings.PrintRange = settings.PrintRange;
            m_SpecialCopies = settings.Copies;
            /* the copies are done manually below because it is easier and cleaner to track
            * the printer settings here because the PrintDocument one doesn't exist when
            * the preview is shown */
            m_PrintDocument.PrinterSettings.Copies = 1;
            if (!m_PrintDocument.PrinterSettings.IsValid) {
                m_PrintDocument.PrinterSettings.PrinterName = new PrintDocument().PrinterSettings.PrinterName;
            }
            if (m_PrintDocument.PrinterSettings.PrinterName != Properties.Settings.Default.preferredprinter &&
                m_PrintDocument.PrinterSettings.IsValid) {

                Properties.Settings.Default.preferredprinter = m_PrintDocument.PrinterSettings.PrinterName;
                if (MonoSupport.IsRunningOnMono) {
                    Properties.Settings.Default.SaveMono();
                }
                else {
                    Properties.Settings.Default.Save();
                }
            }
            // PrintPage goes to PrintSignMaxLength rather than m_PrintDocument_PrintPage, so each
            // page is one piece.
            m_PrintDocument.PrintPage += PrintSignMaxLength;
            m_PrintDocument.BeginPrint += m_PrintDocument_BeginPrint;
            m_PrintDocument.EndPrint += m_PrintDocument_EndPrint;
            m_PrintDocument.QueryPageSettings += PrintSignMaxLengthPageSettings;
            // this would be the place to change paper type, but the PrinterSettings class currently only provides methods
            // for accessing the default paper types in the printer's driver library.
            m_PrintDocument.DocumentName = "DuraSuite - " + Properties.Resources.modulename + " - Base Label";
            // Every piece shrinks equally by a share of the excess length. Example: a 5000 label
            // with 2000 pieces and 100 overlap gives ceil(3000/1900) = 2 overlaps and an overhang
            // of 5000 − 5800 = −800. Each piece then loses −800/3, which integer division makes
            // −266, so pieces are 1734 long; three of them less two overlaps cover 5002. A 1500
            // label gives 0 overlaps and one 1500 piece.
            int signSize = m_DocWidth;
            int numberOfOverlaps = (int)Math.Ceiling((double)(signSize - length) / (length - overlap));
            int overhang = signSize - (length + (length - overlap) * numberOfOverlaps);
            int distributedOverhang = overhang / (numberOfOverlaps + 1);
            int height = length + distributedOverhang;
            m_SupplyHeight = height;
            m_SupplyWidth = width;
            m_PrintSignOverlap = overlap;
            int totalHeight = signSize;
            int totalWidth = m_DocHeight;
            // Columns: 5000/1734 rounds up to 3. Rows: label height over supply width, so a 400
            // label on 400 supply is one row and on 250 supply is two.
            m_NumColumns = (int)Math.Ceiling((double)totalHeight / m_SupplyHeight);
            m_NumRows = (int)Math.Ceiling((double)totalWidth / m_SupplyWidth);
            // For some reason at this point we need to reset m_SupplyHeight
            m_SupplyHeight = height;
            if (!MonoSupport.IsRunningOnMono) {
                m_PrintDocument.DefaultPageSettings.Landscape = true;
            }
            // Each page is one piece, supply width by piece length, set to landscape except on
            // Mono, as elsewhere.
            m_PrintDocument.DefaultPageSettings.PaperSize = new PaperSize("DS_SignPrint", width, height);
            m_PrintDocument.DefaultPageSettings.Margins = new System.Drawing.Printing.Margins(0, 0, 0, 0);
            m_PrintDocument.PrinterSettings.DefaultPageSettings.Margins = new System.Drawing.Printing.Margins(0, 0, 0, 0);
            // The grid restarts at the first piece for every new setup.
            m_CurrentPrintRow = 0;
            m_CurrentPrintCol = 0;

            rows = m_NumRows;
            cols = m_NumColumns;

            return m_PrintDocument;
        }

        private void PrintSignMaxLengthPageSettings(object sender, QueryPageSettingsEventArgs e) {
        }

        /// <summary>
        /// PrintPage handler for tiled jobs. It draws the current piece, then moves along the row,
        /// and HasMorePages keeps the job going within a row. At the end of a row, a preview goes
        /// on to the next row in the same document. A real job ends instead and sets
        /// m_PrintSignHasMoreRows, so the caller starts another job. After the last piece, the
        /// position returns to (0, 0) for the next copy.
        /// </summary>
        private void PrintSignMaxLength(object sender, PrintPageEventArgs e) {
            m_IsPreview = (sender as PrintDocument).PrintController.IsPreview;
            PrintMaxLengthPart(sender, e);
            m_CurrentPrintCol++;
            if (m_CurrentPrintCol < m_NumColumns) {
                e.HasMorePages = true;
            }
            else {
                m_CurrentPrintRow++;
                if (m_CurrentPrintRow < m_NumRows) {
                    m_CurrentPrintCol = 0;
                    if (m_IsPreview) {
                        e.HasMorePages = true;
                    }
                    else {
                        m_PrintSignHasMoreRows = true;
                        e.HasMorePages = false;
                    }
                }
                else {
                    m_PrintSignHasMoreRows = false;
                    e.HasMorePages = false;
                    m_CurrentPrintRow = 0;
                    m_CurrentPrintCol = 0;
                }
            }
            m_IsPreview = false;
        }

        /// <summary>
        /// Draws the whole label, shifted so that the current piece falls on the page; the rest of
        /// the drawing lies off the page.
        /// </summary>
        private void PrintMaxLengthPart(object sender, PrintPageEventArgs e) {
            GraphicsState gs = e.Graphics.Save();
            if (MonoSupport.IsRunningOnMono && !m_IsPreview) {
                MonoSupport.PrintInPoints(e.Graphics);
            }
            // pieceLength is the page side that the label runs along: the width in landscape, the
            // height once the portrait page is rotated.
            int pieceLength = e.PageBounds.Width;
            if (!e.PageSettings.Landscape) {
                // Mono gets upright pieces (SetupPrintMaxLength sets landscape elsewhere only), so
                // the marker is turned onto them as in m_PrintDocument_PrintPage.
                e.Graphics.TranslateTransform(0, e.PageBounds.Height, MatrixOrder.Prepend);
                e.Graphics.RotateTransform(-90.0F, MatrixOrder.Prepend);
                pieceLength = e.PageBounds.Height;
            }
            // ExtendedPrint's rounding error for this printer and piece length is taken off each
            // column's shift.
            double roundingError = ExtendedPrint.CalculateRoundingError(e.PageSettings.PrinterSettings.PrinterName, pieceLength);
            // Example with a piece length of 2575, no rounding error, overlap 100: column 2 shifts
            // by -(2575 * 2 - 200) = -4950.
            e.Graphics.TranslateTransform(-((pieceLength - (float)roundingError) * m_CurrentPrintCol - m_PrintSignOverlap * m_CurrentPrintCol),
                    -m_SupplyWidth * m_CurrentPrintRow);
            // Both marker kinds are drawn at full label size; the translation above decides which
            // part lands on the page.
            if (rbMarkerPipe.Checked) {
                DrawPipeMarker(e.Graphics, new RectangleF(0, 0, m_DocWidth, m_DocHeight));
            }
            else {
                DrawComponentMarker(e.Graphics, new RectangleF(0, 0, m_DocWidth, m_DocHeight));
            }
            e.Graphics.Restore(gs);
        }
        #endregion

        #region Drawing Methods

        /// <summary>
        /// A public interface to the pnlPreview.Refresh() method call
        /// </summary>
        public void refreshLabel() {
            pnlPreview.Refresh();
        }

        /// <summary>
        /// Draws the label preview or an explanatory message
        /// </summary>
        private void DrawLabel(Graphics g, RectangleF destRect) {
            // Any size of zero or less shows the instructions instead. The arrow width only counts
            // when arrows are on.
            if (m_DocHeight <= 0 || m_BodyWidth <= 0 || m_BandWidth <= 0 || m_FontSize <= 0 ||
                        ((m_ArrowWidth <= 0) && !rbBaseArrowsNone.Checked)) {
                StringFormat centerAligned = new StringFormat();
                centerAligned.LineAlignment = StringAlignment.Center;
                centerAligned.Alignment = StringAlignment.Center;
                g.Clear(SystemColors.GrayText);
                g.DrawString(Localizable.FirstInstructions, new Font("Arial", 18),
                     Brushes.Black, pnlPreview.ClientRectangle, centerAligned);
            }
            else if (m_DocHeight >= 34100 || m_DocWidth >= 34100 ||
                            m_DocHeight * m_DocWidth >= 50000000) {
                // This is the pixel limit (72 DPI) for paper too large when printing
                StringFormat centerAligned = new StringFormat();
                centerAligned.LineAlignment = StringAlignment.Center;
                centerAligned.Alignment = StringAlignment.Center;
                // The panel is shortened to end at the disclaimer label before the message is
                // drawn.
                pnlPreview.Height = lblDisclaimer.Top - pnlPreview.Top;
                g.Clear(SystemColors.GrayText);
                g.DrawString(Localizable.LabelTooLargeError, new Font("Arial", 30),
                     Brushes.Black, pnlPreview.ClientRectangle, centerAligned);
                g.Dispose();
            }
            else if (rbMarkerPipe.Checked) {
                // A pipe marker's body has to be longer than its bands: two bands, or three when
                // both states are shown. With a 250 band, the body needs more than 500, or more
                // than 750 for both states.
                if (m_BodyWidth <= ((rbStateBoth.Checked) ? m_BandWidth * 3 : m_BandWidth * 2)) {
                    StringFormat centerAligned = new StringFormat();
                    centerAligned.LineAlignment = StringAlignment.Center;
                    centerAligned.Alignment = StringAlignment.Center;
                    pnlPreview.Height = lblDisclaimer.Top - pnlPreview.Top;
                    g.Clear(SystemColors.GrayText);
                    g.DrawString(Localizable.LabelBodyTooSmallError, new Font("Arial", 30),
                         Brushes.Black, pnlPreview.ClientRectangle, centerAligned);
                    g.Dispose();
                }
                else {
                    DrawPipeMarker(g, destRect);
                }
            }
            else {
                DrawComponentMarker(g, destRect);
            }
        }

        /// <summary>
        /// Draws a coordinated pipe marker band
        /// </summary>
        private void DrawPipeMarker(Graphics g, RectangleF rect) {
            // Nothing is drawn until an abbreviation is selected.
            if (lbComponents.SelectedIndex != -1) {
                GraphicsState gs = g.Save();

                //remember last font properties and replace with current
                Font cachedFont = m_Font;
                int cachedFontOffset = m_VerticalFontOffset;
                // m_Font is swapped for a font sized to m_FontSize hundredths of an inch on this
                // Graphics. The old font and offset are restored at the end, so the screen and the
                // printer each get their own sizing.
                m_Font = FontSupport.GetFontInInches(g, m_Font, m_FontSize / 100.0, ref m_VerticalFontOffset);

                ColorMap[] colorMap = null;
                Brush backColorBrush = null;
                // On screen, or with full-color printing, the map pairs white with the marker
                // color and the background is filled with that color. Otherwise both stay null.
                if (!m_IsPrinting || oblavia.Properties.Settings.Default.PrintFullColor) {
                    colorMap = new ColorMap[] { new ColorMap() { OldColor = Color.White, NewColor = m_MarkerBackColor } };
                    backColorBrush = new SolidBrush(m_MarkerBackColor);
                }

                // The offset is multiplied by the graphics' translate factor.
                g.TranslateTransform(rect.X * g.GetTranslateFactor(), rect.Y * g.GetTranslateFactor(), System.Drawing.Drawing2D.MatrixOrder.Prepend);
                // After this scaling the method draws in label units (hundredths of an inch),
                // which map onto rect whatever the target.
                g.ScaleTransform(rect.Width / m_DocWidth, rect.Height / m_DocHeight, System.Drawing.Drawing2D.MatrixOrder.Prepend);
                String fMarker = String.Empty;

                // Take the abbreviation up to the tab separator
                if (lbComponents.SelectedIndices.Count != 0) {
                    // An entry holds an abbreviation, a tab and further text, and only the part
                    // before the tab is printed. Entries are expected to contain a tab, since
                    // IndexOf returns −1 without one.
                    fMarker = lbComponents.Text.Substring(0, lbComponents.Text.IndexOf('\t'));
                }


                // These constants are to be used in the coordinates for typical rectangle points. Those
                // coordinates will be refere to as Line Space.
                // The values for the rectangles
                float lineSpaceHeight = m_DocHeight * 0.9F;
                float lineSpaceY = m_DocHeight * 0.05F;
                float lineSpaceArrowHorzPadding = m_ArrowWidth * 0.05F;
                float lineSpaceBandHorzPadding = m_BandWidth * BANDWIDTH_HORZ_MARGIN;
                float lineSpaceBandVertPadding = m_DocHeight * BANDWIDTH_VERT_MARGIN;
                // The text space is the body less two bands, and less a third band when both
                // states are shown. A 2000 body with 250 bands leaves 1500, split into 450 for the
                // abbreviation and 1050 for the body text.
                float lineSpaceBodyWidth = m_BodyWidth - m_BandWidth * 2;

                float lineSpaceArrowWidth = m_ArrowWidth * 0.9F;

                if (rbStateBoth.Checked && fMarker != "PO") {
                    lineSpaceBodyWidth -= m_BandWidth;
                }

                float componentWidth = lineSpaceBodyWidth * COMPONENTS_SIZE;
                float bodyWidth = lineSpaceBodyWidth * MARKERBODY_SIZE;

                // Get the font height height 
                GlyphMetrics letterM = MeasureText.MeasureCharacter(g, 'M', m_Font, FontSupport.MeasureMethod);
                // Text height comes from the glyph metrics of the letter M. When printing, both
                // the height and the vertical offset are stretched by 1.0416666.
                float textHeight = letterM.Height * ((m_IsPrinting) ? 1.0416666f : 1);
                float specialCharacterHeight = letterM.Ascent;
                int specialCharacterSpace = letterM.HorizontalBearingY;
                float textY = (m_DocHeight - textHeight) / 2.0f - m_VerticalFontOffset * ((m_IsPrinting) ? 1.0416666f : 1);

                //Arrows Rectangles (Left and Right)
                RectangleF arrowRectLeft = (!rbBaseArrowsNone.Checked && (rbArrowsLeft.Checked || rbArrowsBoth.Checked)) ? new RectangleF(
                                lineSpaceArrowHorzPadding, lineSpaceY, lineSpaceArrowWidth, lineSpaceHeight ) :
                                    /* There is no left arrow selected */ new RectangleF( 1F, 1F, 0F, 0F );
                /* The component text rectangle */
                RectangleF componentRect = new RectangleF(
                                arrowRectLeft.Right,
                                textY, 
                                componentWidth, 
                                textHeight );
                /* The pipe marker Vapor or Liquid rectangle */
                RectangleF bandRect = new RectangleF(      
                                componentRect.Right + lineSpaceBandHorzPadding,
                                lineSpaceBandVertPadding, 
                                m_BandWidth - lineSpaceBandHorzPadding * 2, 
                                m_DocHeight - lineSpaceBandVertPadding * 2
                        );
                /* The second pipe marker Vapor or Liquid rectangle */
                RectangleF secondBandRect = (rbStateBoth.Checked && fMarker != "PO") ?
                                new RectangleF(  bandRect.Right + lineSpaceBandHorzPadding, 
                                                lineSpaceBandVertPadding, 
                                                m_BandWidth - lineSpaceBandHorzPadding * 2, 
                                                m_DocHeight - lineSpaceBandVertPadding * 2 )
                                : bandRect;
                /* The text rectangle for the marker body */
                RectangleF bodyRect = new RectangleF(      
                                secondBandRect.Right + lineSpaceBandHorzPadding, 
                                textY, 
                                bodyWidth, 
                                textHeight );
                /* Pressure High or Low rectangle */
                RectangleF presureRect = new RectangleF( 
                                bodyRect.Right + lineSpaceBandHorzPadding, 
                                lineSpaceBandVertPadding, 
                                m_BandWidth - lineSpaceBandHorzPadding * 2, 
                                m_DocHeight - lineSpaceBandVertPadding * 2 );
                /* The Right Arrow rectangle */
                RectangleF arrowRectRight = new RectangleF( 
                                presureRect.Right + lineSpaceArrowHorzPadding, 
                                lineSpaceY, 
                                lineSpaceArrowWidth, 
                                lineSpaceHeight );


                /*
                 * Fill in the space for the whole drawing area
                 */

                if (!m_IsPrinting || oblavia.Properties.Settings.Default.PrintFullColor) {
                    // The fill covers the whole label, arrow areas included, in the marker color.
                    g.FillRectangle(backColorBrush, new Rectangle(0, 0, m_DocWidth, m_DocHeight));
                }

                /*
                 *   Draw the arrow part of the marker if there is any
                 */
                if (!rbBaseArrowsNone.Checked) {

                    // Arrows are drawn when blank placeholders are chosen or when an arrow is
                    // selected. Selecting the list's first item, the blank entry, draws none.
                    if (rbBaseArrowsBlank.Checked || lvArrows.SelectedItems.Count != 0) {
                        // The first item in the list is the blank marker
                        if (lvArrows.SelectedItems.Count == 0 || lvArrows.SelectedItems[0].ImageIndex != 0) {
                            // Blank mode draws the placeholder pointing in the chosen flow
                            // direction on each arrow side. Arrow mode draws the selected SVG.
                            if (rbArrowsLeft.Checked || rbArrowsBoth.Checked) {
                                if (rbBaseArrowsBlank.Checked) {
                                    if (rbFlowLeft.Checked) {
                                        g.DrawImage(m_SvgLeftPh, arrowRectLeft, colorMap);
                                    }
                                    else {
                                        g.DrawImage(m_SvgRightPh, arrowRectLeft, colorMap);
                                    }
                                }
                                else {
                                    // m_Arrows holds each SVG at the same index as its icon, so
                                    // the item's ImageIndex selects it.
                                    g.DrawImage(m_Arrows[lvArrows.SelectedItems[0].ImageIndex], arrowRectLeft, colorMap);
                                }
                            }
                            if (rbArrowsRight.Checked || rbArrowsBoth.Checked) {
                                if (rbBaseArrowsBlank.Checked) {
                                    if (rbFlowLeft.Checked) {
                                        g.DrawImage(m_SvgLeftPh, arrowRectRight, colorMap);
                                    }
                                    else {
                                        g.DrawImage(m_SvgRightPh, arrowRectRight, colorMap);
                                    }
                                }
                                else {
                                    g.DrawImage(m_Arrows[lvArrows.SelectedItems[0].ImageIndex], arrowRectRight, colorMap);
                                }
                            }
                        }
                    }
                }

                /*
                 * Draw the pipe marker band if the master component name is not PO
                 */
                if (fMarker != "PO") {
                    /*
                    * Draw the pipe marker "physical state" on the pipe marker band
                    */
                    if (rbStateVapor.Checked) {
                        // The state placeholder goes in the first band. With both states, liquid
                        // takes the first band and vapor the second.
                        g.DrawImage(m_SvgVapPh, bandRect);
                    }
                    else if (rbStateLiquid.Checked) {
                        g.DrawImage(m_SvgLiqPh, bandRect);
                    }
                    if (rbStateBoth.Checked) {
                        g.DrawImage(m_SvgLiqPh, bandRect);
                        g.DrawImage(m_SvgVapPh, secondBandRect);
                    }
                    
                    /*
                    * Draw the pipe marker "pressure" on the pipe marker band
                    */
                    if (rbPressureHigh.Checked) {
                        // The pressure band always gets a placeholder: high when that option is
                        // checked, low otherwise.
                        g.DrawImage(m_SvgHighPh, presureRect);
                    }
                    else {
                        g.DrawImage(m_SvgLowPh, presureRect);
                    }
                }
            
                // On screen, drawing is clipped to the label so text scaled into the layout cannot
                // spill into the panel. The clip is set in label units, through the transform that
                // already holds the preview's offset, on Mono as elsewhere.
                if (!m_IsPrinting) {
                    g.Clip = new System.Drawing.Region(new Rectangle(0, 0, m_DocWidth, m_DocHeight));
                }
                // DrawText stretches the abbreviation and the fixed word AMMONIA to fill their
                // boxes.
                DrawText(g, fMarker, m_Font, componentRect);
                DrawText(g, "AMMONIA", m_Font, bodyRect);

                // The cached font and offset are restored, so the next paint starts again from the
                // unscaled font.
                m_Font = cachedFont;
                m_VerticalFontOffset = cachedFontOffset;
                if (backColorBrush != null) {
                    backColorBrush.Dispose();
                }
                g.Restore(gs);
            }
        }

        /// <summary>
        /// Stretches text horizontally to fill destRect's width exactly, while its height stays the
        /// font's own. A string measured 300 wide in a 450 box gets an x scale of 1.5, drawn from
        /// the box's top-left corner.
        /// </summary>
        private void DrawText(Graphics g, string text, Font font, RectangleF destRect) {
            GraphicsState gs = g.Save();
            SizeF textSize = g.MeasureString(text, font);
            g.TranslateTransform(destRect.X, destRect.Y, MatrixOrder.Prepend);
            g.ScaleTransform(destRect.Width / textSize.Width, 1.0f, MatrixOrder.Prepend);
            if (MonoSupport.IsRunningOnMono) {
                // libgdiplus spaces glyphs by the wrong axis when the two scales differ; the
                // outlines of a path take the scale as drawn. The em is the font's size in page
                // units; Mono's print surface (in points) draws strings at their point size
                // whatever the world scale, so there the path undoes that scale.
                using (GraphicsPath path = new GraphicsPath()) {
                    // m[2] and m[3] form the matrix's y row, so their length is the current
                    // vertical scale. On the point surface, dividing by it gives an em that comes
                    // out at the font's point size once drawn: at a vertical scale of 0.72, a
                    // 12-point font gets an em of 16.67. Off that surface, a 12-point font at 96
                    // dpi gets 16.
                    float[] m = g.Transform.Elements;
                    float emSize = (g.PageUnit == GraphicsUnit.Point) ?
                        font.SizeInPoints / (float)Math.Sqrt(m[2] * m[2] + m[3] * m[3]) : font.SizeInPoints * g.DpiY / 72f;
                    path.AddString(text, font.FontFamily, (int)font.Style, emSize, PointF.Empty, StringFormat.GenericDefault);
                    // MeasureString took the em as the font's size at 96 per inch; where the
                    // path's em is larger (the print surface) the stretch is eased by as much, so
                    // the text keeps inside its box.
                    g.ScaleTransform(font.SizeInPoints * 96f / 72f / emSize, 1.0f, MatrixOrder.Prepend);
                    g.FillPath(Brushes.Black, path);
                }
            }
            else {
                g.DrawString(text, font, Brushes.Black, 0.0f, 0.0f);
            }
            g.Restore(gs);
        }

        /// <summary>
        /// Draws a component marker: the selected body text stretched across the label less one
        /// band, then a pressure band at the right end. It uses the same color, font swap, scaling
        /// and clip steps as DrawPipeMarker. Nothing is drawn until a body text is chosen and the
        /// sizes are non-zero.
        /// </summary>
        private void DrawComponentMarker(Graphics g, RectangleF rect)
        {    
            if (m_DocWidth != 0 && m_DocHeight != 0 && m_FontSize != 0 && lbMarkers.SelectedIndex != -1) {

                GraphicsState gs = g.Save();
                ColorMap[] colorMap = null;
                Brush backColorBrush = null;
                if (!m_IsPrinting || oblavia.Properties.Settings.Default.PrintFullColor) {
                    colorMap = new ColorMap[] { new ColorMap() { OldColor = Color.White, NewColor = m_MarkerBackColor } };
                    backColorBrush = new SolidBrush(m_MarkerBackColor);
                }
                //remember last font properties and replace with current
                Font cachedFont = m_Font;
                int cachedFontOffset = m_VerticalFontOffset;
                // As in DrawPipeMarker, the font is resized for this Graphics and the original is
                // put back at the end.
                m_Font = FontSupport.GetFontInInches(g, m_Font, m_FontSize / 100.0, ref m_VerticalFontOffset);

                g.TranslateTransform(rect.X * g.GetTranslateFactor(), rect.Y * g.GetTranslateFactor(), System.Drawing.Drawing2D.MatrixOrder.Prepend);
                g.ScaleTransform(rect.Width / m_DocWidth, rect.Height / m_DocHeight, System.Drawing.Drawing2D.MatrixOrder.Prepend);

                GlyphMetrics letterM = MeasureText.MeasureCharacter(g, 'M', m_Font, FontSupport.MeasureMethod);
                float textHeight = letterM.Height * ((m_IsPrinting) ? 1.0416666f : 1);
                float textY = (m_DocHeight - textHeight) / 2.0f - m_VerticalFontOffset * ((m_IsPrinting) ? 1.0416666f : 1);


                float horzPadding = m_BandWidth * BANDWIDTH_HORZ_MARGIN;
                float vertPadding = m_DocHeight * BANDWIDTH_VERT_MARGIN;
                // The text box starts at x = 1 and stops one band before the end. With a 4000
                // label and a 250 band, the band box starts at 3751 + 12.5 and is 225 wide.
                RectangleF textRect = new RectangleF(1, textY, m_DocWidth - m_BandWidth, textHeight);
                
                RectangleF bodyRect = new RectangleF(textRect.Right + horzPadding, vertPadding, m_BandWidth - horzPadding * 2, m_DocHeight - vertPadding * 2);

                if (!m_IsPrinting || oblavia.Properties.Settings.Default.PrintFullColor) {
                    g.FillRectangle(backColorBrush, new Rectangle(0, 0, m_DocWidth, m_DocHeight));
                }

                // As in DrawPipeMarker, the clip is set through the transform, on Mono as elsewhere.
                if (!m_IsPrinting) {
                    g.Clip = new System.Drawing.Region(new Rectangle(0, 0, m_DocWidth, m_DocHeight));
                }
                // The body text is printed in upper case.
                DrawText(g, lbMarkers.Text.ToUpper(), m_Font, textRect);
                // The band shows the high or low placeholder, whichever pressure is checked.
                g.DrawImage(rbPressureHigh.Checked ? m_SvgHighPh : m_SvgLowPh, bodyRect, colorMap);
                m_Font = cachedFont;
                m_VerticalFontOffset = cachedFontOffset;
                if (backColorBrush != null) {
                    backColorBrush.Dispose();
                }
                g.Restore(gs);
            }

         }

        /// <summary>
        /// Interprets the font height size
        /// </summary>
        private void setFontHeight() {
            // Reads the font height text; text that is unparsable or not positive changes nothing.
            // Otherwise m_FontSize is reread in the selected unit, and m_Font is rebuilt at that
            // many hundredths of an inch for the preview panel.
            double tempHeight = 0;
            double.TryParse(txtFontHeight.Text, out tempHeight);

            if (tempHeight > 0) {
                if (cbUnits.SelectedIndex != -1) {
                    convertFontHeight((MeasurementUnit)(cbUnits.SelectedItem));
                }
                try {
                    m_Font = FontSupport.GetFontInInches(pnlPreview.CreateGraphics(), m_Font, m_FontSize / 100.0, ref m_VerticalFontOffset);
                }
                catch (Exception e) {
                    throw e;
                }
            }
        }

        #endregion

        #region Event Handlers

        /// <summary>
        /// Called when the form is loaded upon program start
        /// </summary>
        private void frmMain_Load(object sender, EventArgs e) {
            if (MonoSupport.IsRunningOnMono) {
                lvArrows.TileSize = new Size( TILE_SIZE, TILE_SIZE );
            }
            else {
                lvArrows.TileSize = new Size(36, 36);
            }
            // The same image list serves both large and small views, with 32-bit color.
            m_IconImageList = new ImageList();
            m_IconImageList.ImageSize = new Size( TILE_SIZE, TILE_SIZE );
            m_IconImageList.ColorDepth = ColorDepth.Depth32Bit;
            lvArrows.LargeImageList = m_IconImageList;
            lvArrows.SmallImageList = m_IconImageList;
            m_Arrows = new List<SvgImage>();
            // Icons and m_Arrows stay aligned by index. The blank entry goes in first, at index 0
            // in both, and each loaded arrow is appended to both in the same order, so an item's
            // ImageIndex finds its SVG.
            Image blank = new Bitmap(TILE_SIZE, TILE_SIZE);
            lvArrows.Items.Add(Localizable.NoArrow, 0);
            m_Arrows.Add((SvgImage)blank);
            m_IconImageList.Images.Add("Blank", blank);
            // Arrows load in the background, and their icons appear as progress is reported.
            bgwLoadArrows.RunWorkerAsync();
            AddDuraSuiteSizes();
            // Select the default (first) pipe diameter
            cbDiameter.SelectedIndex = 0;
        }

        /// <summary>
        /// Each size box follows this pattern: TextChanged converts the text into hundredths of an
        /// inch in the selected unit, then repaints.
        /// </summary>
        private void txtStockWidth_TextChanged(object sender, EventArgs e) {
            if (cbUnits.SelectedIndex != -1) {
                convertHeight((MeasurementUnit)cbUnits.SelectedItem);
            }
            pnlPreview.Refresh();
        }

        private void txtStockWidth_Leave(object sender, EventArgs e) {
            // Leaving the box checks the value against the recommendation for the chosen diameter.
            // Index 0 is never checked, and no prompt shows while closing. Answering No resets the
            // value: a 1.25-inch label against a 1.5-inch recommendation becomes 150, and the box
            // is rewritten in the current unit.
            if ((cbDiameter.SelectedIndex != 0) &&
                            ((m_DocHeight / 100.0) < m_IiarRecommendation.LabelHeightInches) && !m_IsClosing) {
                if (MessageBox.Show(Localizable.BelowIiarStandardsWarning,
                            Localizable.ConfirmWidthSetting, MessageBoxButtons.YesNo,
                            MessageBoxIcon.Warning) == DialogResult.No) {
                    m_DocHeight = (int)(m_IiarRecommendation.LabelHeightInches * 100);
                    convertHeightToCurrentUnit();
                }
            }
        }

        private void txtFontHeight_TextChanged(object sender, EventArgs e) {
            // The font is rebuilt before the repaint, so the preview uses the new height.
            setFontHeight();
            pnlPreview.Refresh();
        }

        private void txtFontHeight_Leave(object sender, EventArgs e) {
            // The same check for the font height, for pipe markers only.
            if ((cbDiameter.SelectedIndex != 0) && rbMarkerPipe.Checked &&
                    (m_FontSize / 100.0) < m_IiarRecommendation.FontHeightInches && !m_IsClosing) {
                if (MessageBox.Show(Localizable.BelowIiarStandardsWarning,
                            Localizable.ConfirmHeightSetting, MessageBoxButtons.YesNo,
                            MessageBoxIcon.Warning) == DialogResult.No) {
                    m_FontSize = (int)(m_IiarRecommendation.FontHeightInches * 100);
                    convertFontToCurrentUnit();
                }
            }
        }

        private void txtLength_TextChanged(object sender, EventArgs e) {
            if (cbUnits.SelectedIndex != -1) {
                convertWidth((MeasurementUnit)cbUnits.SelectedItem);
            }
            pnlPreview.Refresh();
        }

        private void txtLength_Leave(object sender, System.EventArgs e) {
            // The same check for the body length, for pipe markers only.
            if ((cbDiameter.SelectedIndex != 0) && rbMarkerPipe.Checked &&
                                    ((m_BodyWidth / 100.0) < m_IiarRecommendation.MinLength) && !m_IsClosing) {
                if (MessageBox.Show(Localizable.BelowIiarStandardsWarning,
                            Localizable.ConfirmLabelLengthSetting, MessageBoxButtons.YesNo,
                            MessageBoxIcon.Warning) == DialogResult.No) {
                    m_BodyWidth = (int)(m_IiarRecommendation.MinLength * 100);
                    convertWidthToCurrentUnit();
                }
            }
        }

        private void txtBandWidth_TextChanged(object sender, EventArgs e) {
            if (cbUnits.SelectedIndex != -1) {
                convertBandWidth((MeasurementUnit)cbUnits.SelectedItem);
            }
            pnlPreview.Refresh();
        }

        private void txtBandWidth_Leave(object sender, EventArgs e) {
            // The same check for the band width, for pipe markers only.
            if (cbDiameter.SelectedIndex != 0 && rbMarkerPipe.Checked &&
                    (m_BandWidth / 100.0) < m_IiarRecommendation.MinBandWidth && !m_IsClosing) {
                if (MessageBox.Show(Localizable.BelowIiarStandardsWarning,
                            Localizable.ConfirmBandWidthSetting, MessageBoxButtons.YesNo,
                            MessageBoxIcon.Warning) == DialogResult.No) {
                    m_BandWidth = (int)(m_IiarRecommendation.MinBandWidth * 100);
                    convertBandWidthToCurrentUnit();
                }
            }
        }

        /// <summary>
        /// Arrow width changes also alter the document width, through convertArrowWidth.
        /// </summary>
        private void txtArrowWidth_TextChanged(object sender, EventArgs e) {
            if (cbUnits.SelectedIndex != -1) {
                convertArrowWidth((MeasurementUnit)cbUnits.SelectedItem);
            }
            pnlPreview.Refresh();
        }

        private void rbBaseArrowsNone_CheckedChanged(object sender, EventArgs e) {

            // With no arrows, the arrow list stays visible but is disabled, and the flow choice is
            // hidden.
            if (rbBaseArrowsNone.Checked) {
                lvArrows.Visible = true;
                lvArrows.Enabled = false;
                if (MonoSupport.IsRunningOnMono) {
                    lvArrows.BackColor = SystemColors.InactiveBorder;
                }
                gbFlow.Visible = false;
                gbArrows.Enabled = false;
            }
            // All the arrow handlers apply one rule for the document width: body only when there
            // are no arrows or for component markers, otherwise body plus one arrow, or two when
            // both sides have one. A 2000 body with 400 arrows gives 2800 for both sides and 2400
            // for one.
            if (rbBaseArrowsNone.Checked || rbMarkerComp.Checked) {
                m_DocWidth = m_BodyWidth;
            }
            else {
                m_DocWidth = m_BodyWidth + (rbArrowsBoth.Checked ? m_ArrowWidth * 2 : m_ArrowWidth);
            }
            pnlPreview.Refresh();
        }

        private void rbBaseArrowsBlank_CheckedChanged(object sender, EventArgs e) {
            // Blank placeholders hide the arrow list and show the flow direction choice instead.
            if (rbBaseArrowsBlank.Checked) {
                lvArrows.Visible = false;
                lvArrows.Enabled = false;
                gbFlow.Visible = true;
                gbArrows.Enabled = true;
            }
            if (rbBaseArrowsNone.Checked || rbMarkerComp.Checked) {
                m_DocWidth = m_BodyWidth;
            }
            else {
                m_DocWidth = m_BodyWidth + (rbArrowsBoth.Checked ? m_ArrowWidth * 2 : m_ArrowWidth);
            }
            pnlPreview.Refresh();
        }

        private void rbBaseArrowsArrows_CheckedChanged(object sender, EventArgs e) {

            // Arrow mode enables the list and hides the flow direction choice, since the chosen
            // SVG sets the direction.
            if (rbBaseArrowsArrows.Checked) {
                lvArrows.Visible = true;
                lvArrows.Enabled = true;
                if (MonoSupport.IsRunningOnMono) {
                    lvArrows.BackColor = SystemColors.Window;
                }
                gbFlow.Visible = false;
                gbArrows.Enabled = true;
            }
            if (rbBaseArrowsNone.Checked || rbMarkerComp.Checked) {
                m_DocWidth = m_BodyWidth;
            }
            else {
                m_DocWidth = m_BodyWidth + (rbArrowsBoth.Checked ? m_ArrowWidth * 2 : m_ArrowWidth);
            }
            pnlPreview.Refresh();
        }

        private void rbStateLiquid_CheckedChanged(object sender, EventArgs e) {
            pbLiquid.Show();
            rbTemplateLiquid.Show();
            // Once vapor is hidden, a vapor template choice moves to liquid.
            if (rbTemplateVap.Checked) {
                rbTemplateLiquid.Checked = true;
            }
            pbVapor.Hide();
            rbTemplateVap.Hide();
            pnlPreview.Refresh();
        }

        private void rbStateVapor_CheckedChanged(object sender, EventArgs e) {
            pbLiquid.Hide();
            rbTemplateLiquid.Hide();
            pbVapor.Show();
            rbTemplateVap.Show();
            // Once liquid is hidden, a liquid template choice moves to vapor.
            if (rbTemplateLiquid.Checked) {
                rbTemplateVap.Checked = true;
            }
            pnlPreview.Refresh();
        }

        /// <summary>
        /// Both states show both template pictures and their radio buttons.
        /// </summary>
        private void rbStateBoth_CheckedChanged(object sender, EventArgs e) {
            pbLiquid.Show();
            rbTemplateLiquid.Show();
            pbVapor.Show();
            rbTemplateVap.Show();
            pnlPreview.Refresh();
        }

        private void rbPressureHigh_CheckedChanged(object sender, EventArgs e) {
            pbHigh.Show();
            pbLow.Hide();
            pnlPreview.Refresh();
        }

        private void rbPressureLow_CheckedChanged(object sender, EventArgs e) {
            pbHigh.Hide();
            pbLow.Show();
            pnlPreview.Refresh();
        }

        /// <summary>
        /// Fits the label into the panel at its own aspect ratio, centred.
        /// </summary>
        private void pnlPreview_Paint(object sender, PaintEventArgs e) {
            RectangleF destRect = Rectangle.Empty;

            // Fit the aspect ratio of marker in the viewport, do not resize the image
            float widthAtFullHeight = pnlPreview.Height * (((float)m_DocWidth / m_DocHeight));
            float heightAtFullWidth = pnlPreview.Width * (((float)m_DocHeight / m_DocWidth));

            // A 4000 by 400 label in an 800 by 200 panel would be 2000 wide at full height, which
            // is too wide. It takes the full 800 width instead, at 80 high and 60 from the top.
            // Zero sizes make these ratios infinite or undefined, but DrawLabel then shows the
            // instructions without using the rectangle.
            if (widthAtFullHeight <= pnlPreview.Width) {
                destRect = new RectangleF(
                        (pnlPreview.Width - widthAtFullHeight) / 2f, 
                        0, 
                        widthAtFullHeight, 
                        pnlPreview.Height );
            }
            else {
                destRect = new RectangleF(
                        0, 
                        (pnlPreview.Height - heightAtFullWidth) / 2F, 
                        pnlPreview.Width, 
                        heightAtFullWidth
                    );
            }

            lblRatio.Text = String.Format(Localizable.ScaleFormatted, 
                    pnlPreview.Height / (float)(m_DocHeight * 0.96F), 
                    pnlPreview.Width / (float)(m_DocWidth * 0.96F));
            DrawLabel(e.Graphics, destRect);
        }

        private void lbComponents_SelectedIndexChanged(object sender, EventArgs e) {
            pnlPreview.Refresh();
        }

        private void lbMarkers_SelectedIndexChanged(object sender, EventArgs e) {
            pnlPreview.Refresh();
        }

        private void rbArrowsLeft_CheckedChanged(object sender, EventArgs e) {
            if (rbBaseArrowsNone.Checked || rbMarkerComp.Checked) {
                m_DocWidth = m_BodyWidth;
            }
            else {
                m_DocWidth = m_BodyWidth + (rbArrowsBoth.Checked ? m_ArrowWidth * 2 : m_ArrowWidth);
            }
            pnlPreview.Refresh();
        }

        private void rbArrowsBoth_CheckedChanged(object sender, EventArgs e) {
            if (rbBaseArrowsNone.Checked || rbMarkerComp.Checked) {
                m_DocWidth = m_BodyWidth;
            }
            else {
                m_DocWidth = m_BodyWidth + (rbArrowsBoth.Checked ? m_ArrowWidth * 2 : m_ArrowWidth);
            }
            pnlPreview.Refresh();
        }

        private void rbArrowsRight_CheckedChanged(object sender, EventArgs e) {
            if (rbBaseArrowsNone.Checked || rbMarkerComp.Checked) {
                m_DocWidth = m_BodyWidth;
            }
            else {
                m_DocWidth = m_BodyWidth + (rbArrowsBoth.Checked ? m_ArrowWidth * 2 : m_ArrowWidth);
            }
            pnlPreview.Refresh();
        }

        private void lvArrows_SelectedIndexChanged(object sender, EventArgs e) {
            pnlPreview.Refresh();
        }

        private void rbFlowLeft_CheckedChanged(object sender, EventArgs e) {
            pnlPreview.Refresh();
        }

        private void rbFlowRight_CheckedChanged(object sender, EventArgs e) {
            pnlPreview.Refresh();
        }

        /// <summary>
        /// Shows every size in the new unit. Each box is first read, in the unit it was typed in,
        /// into hundredths of an inch: m_PreviousUnit, or the first unit for a value still at 0.
        /// Only then are all boxes rewritten, so the TextChanged reconversions that follow read
        /// text already in the new unit. 4 inches (400) shown in a unit with PointsPerInch 25.4
        /// becomes 101.6.
        /// </summary>
        private void cbUnits_SelectedIndexChanged(object sender, EventArgs e) {
            if (cbUnits.SelectedIndex != -1) {
                // Paint is suspended, so the preview is drawn once after every box is rewritten
                // rather than once per box.
                SuspendPnlPreview(pnlPreview);
                lblConversion.Text = ((MeasurementUnit)cbUnits.SelectedItem).GetPointsPerInchText();
                if (m_DocHeight == 0) {
                    convertHeight((MeasurementUnit)cbUnits.Items[0]);
                }
                else if (m_PreviousUnit != null) {
                    convertHeight(m_PreviousUnit);
                }
                if (m_BodyWidth == 0) {
                    convertWidth((MeasurementUnit)cbUnits.Items[0]);
                }
                else if (m_PreviousUnit != null) {
                    convertWidth(m_PreviousUnit);
                }
                if (m_FontSize == 0) {
                    convertFontHeight((MeasurementUnit)cbUnits.Items[0]);
                }
                else if (m_PreviousUnit != null) {
                    convertFontHeight(m_PreviousUnit);
                }
                if (m_ArrowWidth == 0) {
                    convertArrowWidth((MeasurementUnit)cbUnits.Items[0]);
                }
                else if (m_PreviousUnit != null) {
                    convertArrowWidth(m_PreviousUnit);
                }
                if (m_BandWidth == 0) {
                    convertBandWidth((MeasurementUnit)cbUnits.Items[0]);
                }
                else if (m_PreviousUnit != null) {
                    convertBandWidth(m_PreviousUnit);
                }
                convertFontToCurrentUnit();
                convertHeightToCurrentUnit();
                convertWidthToCurrentUnit();
                convertArrowWidthToCurrentUnit();
                convertBandWidthToCurrentUnit();
                // The new unit is the one the next change converts from.
                m_PreviousUnit = (MeasurementUnit)cbUnits.SelectedItem;
                ResumePnlPreview(pnlPreview);
            }
        }

        /// <summary>
        /// Converts text to hundredths of an inch: the absolute value over the unit's
        /// PointsPerInch, times 100, rounded by Convert.ToInt32. Unparsable text reads as 0. A
        /// value too large for an int returns false and keeps the old field.
        /// </summary>
        private bool convertHeight(MeasurementUnit mUnit) {
            if (cbUnits.SelectedIndex != -1) {
                float temp;
                float.TryParse(txtStockWidth.Text, out temp);
                temp = Math.Abs(temp) / mUnit.PointsPerInch * 100;

                try {
                    m_DocHeight = Convert.ToInt32(temp);
                }
                catch {
                    return false;
                }
                return true;
            }
            else {
                return false;
            }
        }

        /// <summary>
        /// The reverse conversion: hundredths over 100, times PointsPerInch. Writing the box raises
        /// its TextChanged, which reads the value back.
        /// </summary>
        private bool convertHeightToCurrentUnit() {
            if (cbUnits.SelectedIndex != -1) {
                try {
                    txtStockWidth.Text = (((m_DocHeight / 100f) * (((MeasurementUnit)cbUnits.SelectedItem).PointsPerInch))).ToString();
                }
                catch {
                    return false;
                }
                return true;
            }
            else {
                return false;
            }
        }

        /// <summary>
        /// Also recomputes m_DocWidth from the new body width, with the same arrow rule as the
        /// radio handlers.
        /// </summary>
        private bool convertWidth(MeasurementUnit mUnit) {
            if (cbUnits.SelectedIndex != -1) {
                float temp;
                float.TryParse(txtLength.Text, out temp);
                temp = Math.Abs(temp) / mUnit.PointsPerInch * 100;

                try {
                    m_BodyWidth = Convert.ToInt32(temp);
                    if (rbBaseArrowsNone.Checked || rbMarkerComp.Checked) {
                        m_DocWidth = m_BodyWidth;
                    }
                    else {
                        m_DocWidth = m_BodyWidth + (rbArrowsBoth.Checked ? m_ArrowWidth * 2 : m_ArrowWidth);
                    }
                }
                catch {
                    return false;
                }
                return true;
            }
            else {
                return false;
            }
        }

        private bool convertWidthToCurrentUnit() {
            if (cbUnits.SelectedIndex != -1) {
                try {
                    txtLength.Text = (((m_BodyWidth / 100f) * (((MeasurementUnit)cbUnits.SelectedItem).PointsPerInch))).ToString();
                }
                catch {
                    return false;
                }
                return true;
            }
            else {
                return false;
            }
        }

        private bool convertFontHeight(MeasurementUnit mUnit) {
            if (cbUnits.SelectedIndex != -1) {
                float temp;
                float.TryParse(txtFontHeight.Text, out temp);
                temp = Math.Abs(temp) / mUnit.PointsPerInch * 100;

                try {
                    m_FontSize = Convert.ToInt32(temp);
                }
                catch {
                    return false;
                }
                return true;
            }
            else {
                return false;
            }
        }

        private bool convertFontToCurrentUnit() {
            if (cbUnits.SelectedIndex != -1) {
                try {
                    txtFontHeight.Text = (((m_FontSize / 100f) * (((MeasurementUnit)cbUnits.SelectedItem).PointsPerInch))).ToString();
                }
                catch {
                    return false;
                }
                return true;
            }
            else {
                return false;
            }
        }

        /// <summary>
        /// Also recomputes m_DocWidth, since arrows add to it.
        /// </summary>
        private bool convertArrowWidth(MeasurementUnit mUnit) {
            if (cbUnits.SelectedIndex != -1) {
                float temp;
                float.TryParse(txtArrowWidth.Text, out temp);
                temp = Math.Abs(temp) / mUnit.PointsPerInch * 100;

                try {
                    m_ArrowWidth = Convert.ToInt32(temp);
                    if (rbBaseArrowsNone.Checked || rbMarkerComp.Checked) {
                        m_DocWidth = m_BodyWidth;
                    }
                    else {
                        m_DocWidth = m_BodyWidth + (rbArrowsBoth.Checked ? m_ArrowWidth * 2 : m_ArrowWidth);
                    }
                }
                catch {
                    return false;
                }
                return true;
            }
            else {
                return false;
            }
        }

        private bool convertArrowWidthToCurrentUnit() {
            if (cbUnits.SelectedIndex != -1) {
                try {
                    txtArrowWidth.Text = (((m_ArrowWidth / 100f) * (((MeasurementUnit)cbUnits.SelectedItem).PointsPerInch))).ToString();
                }
                catch {
                    return false;
                }
                return true;
            }
            else {
                return false;
            }
        }

        private bool convertBandWidth(MeasurementUnit mUnit) {
            if (cbUnits.SelectedIndex != -1) {
                float temp;
                float.TryParse(txtBandWidth.Text, out temp);
                temp = Math.Abs(temp) / mUnit.PointsPerInch * 100;

                try {
                    m_BandWidth = Convert.ToInt32(temp);
                }
                catch {
                    return false;
                }
                return true;
            }
            else {
                return false;
            }
        }

        private bool convertBandWidthToCurrentUnit() {
            if (cbUnits.SelectedIndex != -1) {
                try {
                    txtBandWidth.Text = (((m_BandWidth / 100f) * (((MeasurementUnit)cbUnits.SelectedItem).PointsPerInch))).ToString();
                }
                catch {
                    return false;
                }
                return true;
            }
            else {
                return false;
            }
        }

        /// <summary>
        /// Lists the size table by pipe diameter. The same index also selects the matching entry of
        /// IiarSizes.
        /// </summary>
        private void AddDuraSuiteSizes() {
            cbDiameter.DataSource = AmmoniaPipeMarkerSize.DuraSuiteSizes;
            cbDiameter.DisplayMember = "PipeDiameterInch";
        }

        /// <summary>
        /// Loads the chosen size into every field and takes the recommendation at the same index,
        /// which the Leave handlers compare against.
        /// </summary>
        private void cbDiameter_SelectedIndexChanged(object sender, EventArgs e) {
            SuspendPnlPreview(pnlPreview);
            SetDuraSuiteSize();
            m_IiarRecommendation = (AmmoniaPipeMarkerSize)AmmoniaPipeMarkerSize.IiarSizes[cbDiameter.SelectedIndex];
            ResumePnlPreview(pnlPreview);
            pnlPreview.Refresh();
        }

        /// <summary>
        /// Copies the size's length, font height, label height and band width into hundredths of an
        /// inch, makes the arrow as wide as the label is high, and writes each value into its box
        /// in the current unit. m_ArrowWidth is set before the length box is rewritten, so if that
        /// text changes, the m_DocWidth recomputed by its handler already uses the new arrow.
        /// </summary>
        private void SetDuraSuiteSize() {
            if (cbDiameter.SelectedIndex != -1) {
                m_BodyWidth = Convert.ToInt32(((AmmoniaPipeMarkerSize)cbDiameter.SelectedItem).MinLength * 100);
                m_FontSize = Convert.ToInt32(((AmmoniaPipeMarkerSize)cbDiameter.SelectedItem).FontHeightInches * 100);
                m_DocHeight = Convert.ToInt32(((AmmoniaPipeMarkerSize)cbDiameter.SelectedItem).LabelHeightInches * 100);
                m_BandWidth = Convert.ToInt32(((AmmoniaPipeMarkerSize)cbDiameter.SelectedItem).MinBandWidth * 100);
                convertFontToCurrentUnit();
                convertHeightToCurrentUnit();
                m_ArrowWidth = m_DocHeight;
                convertWidthToCurrentUnit();
                convertBandWidthToCurrentUnit();
                convertArrowWidthToCurrentUnit();
            }
        }

        /// <summary>
        /// Edits whichever list the marker type shows. On OK the list is rebound to the edited
        /// collection, which frmMain_FormClosing then writes out.
        /// </summary>
        private void btnEditCompList_Click(object sender, EventArgs e) {
            if (rbMarkerPipe.Checked) {
                frmEditComponentsList frmECL = new frmEditComponentsList(lbComponents.Items);
                if (frmECL.ShowDialog() == DialogResult.OK) {
                    lbComponents.DataSource = frmECL.EditedComponents;
                }
            }
            else {
                frmEditMarkerBodyList frmEML = new frmEditMarkerBodyList(lbMarkers.Items);
                if (frmEML.ShowDialog() == DialogResult.OK) {
                    lbMarkers.DataSource = frmEML.EditedMarkers;
                }
            }
        }



        /// <summary>
        /// m_IsClosing is set first, so focus leaving a size box during closing shows no
        /// recommendation prompt. Each list is then written back one entry per line, replacing the
        /// file read at startup.
        /// </summary>
        private void frmMain_FormClosing(object sender, FormClosingEventArgs e) {
            this.m_IsClosing = true;
            TextWriter tWrite = new StreamWriter(Path.Combine(PathSupport.DuraSuiteDataPath, "apm_comp.cfg"));
            foreach (string tempStr in lbComponents.Items) {
                tWrite.WriteLine(tempStr);
            }
            tWrite.Close();
            tWrite = new StreamWriter(Path.Combine(PathSupport.DuraSuiteDataPath, "apm_mark.cfg"));
            foreach (string tempStr in lbMarkers.Items) {
                tWrite.WriteLine(tempStr);
            }
            tWrite.Close();
        }

        /// <summary>
        /// lblRatio is moved onto the visible tab. On the template tab, the band width and label
        /// height are shown in the current unit, and the template pictures are sized to the band's
        /// aspect ratio; without positive sizes, only a hint is shown.
        /// </summary>
        private void tcSteps_SelectedIndexChanged(object sender, EventArgs e) {
            if (tcSteps.SelectedTab == tabBaseLabel) {
                // Move the label below the "Step 1" tab
                tabTemplates.Controls.Remove(lblRatio);
                tabBaseLabel.Controls.Add(lblRatio);
            }
            else if (tcSteps.SelectedTab == tabTemplates) {
                // Move the label below the "Step 2" tab
                tabBaseLabel.Controls.Remove(lblRatio);
                tabTemplates.Controls.Add(lblRatio);

                // Update the dimensions print message
                float w = (m_BandWidth / 100.0f) * ((MeasurementUnit)cbUnits.SelectedItem).PointsPerInch;
                float h = (m_DocHeight / 100.0f) * ((MeasurementUnit)cbUnits.SelectedItem).PointsPerInch;
                if (w <= 0 || h <= 0) {
                    lblTemplateDimensions.Text = Localizable.Step2MissingParams;
                    lblTemplateDimensions.Left = (tabTemplates.Width - lblTemplateDimensions.Width) / 2;
                    pnlStates.Visible = false;
                    pnlPressure.Visible = false;
                    pnlTemplateRadioButtons.Visible = false;
                }
                else {
                    lblTemplateDimensions.Text = String.Format(Localizable.DimensionsFormatted, w, h, cbUnits.Text);
                    lblTemplateDimensions.Left = (tabTemplates.Width - lblTemplateDimensions.Width) / 2;
                    pnlStates.Visible = rbMarkerPipe.Checked;
                    pnlPressure.Visible = true;
                    pnlTemplateRadioButtons.Visible = true;

                    // check the aspect ratio of the marker and adapt the image sizes accordingly.
                    float imageAspect = (float)m_BandWidth / (float)m_DocHeight;
                    // The pictures keep the band's width-to-height ratio inside their panels. A
                    // 250 band on a 400 label has an aspect of 0.625, so in a 200-high panel the
                    // pictures are 125 by 200, with 12 pixels of side padding and 10 of top and
                    // bottom padding.
                    if (m_BandWidth > m_DocHeight) {
                        int imageWidth = pnlLiquid.Width;
                        int imageHeight = (int)(pnlLiquid.Width / imageAspect);
                        int horzPadding = (int)(imageWidth * BANDWIDTH_HPADDING);
                        int vertPadding = (int)(imageHeight * BANDWIDTH_VPADDING);
                        Padding imagePadding = new Padding(horzPadding, vertPadding, horzPadding, vertPadding);
                        pbLiquid.Width = pbVapor.Width = pbHigh.Width = pbLow.Width = imageWidth;
                        pbLiquid.Height = pbVapor.Height = pbHigh.Height = pbLow.Height = imageHeight;
                        pbLiquid.Padding = pbVapor.Padding = pbHigh.Padding = pbLow.Padding = imagePadding;
                    }
                    else {
                        int imageHeight = pnlLiquid.Height;
                        int imageWidth = (int)(pnlLiquid.Height * imageAspect);
                        int horzPadding = (int)(imageWidth * BANDWIDTH_HPADDING);
                        int vertPadding = (int)(imageHeight * BANDWIDTH_VPADDING);
                        Padding imagePadding = new Padding(horzPadding, vertPadding, horzPadding, vertPadding);
                        pbLiquid.Width = pbVapor.Width = pbHigh.Width = pbLow.Width = imageWidth;
                        pbLiquid.Height = pbVapor.Height = pbHigh.Height = pbLow.Height = imageHeight;
                        pbLiquid.Padding = pbVapor.Padding = pbHigh.Padding = pbLow.Padding = imagePadding;
                    }
                    // Each picture is then centred in its own panel.
                    pbLiquid.Top = (pnlLiquid.Height - pbLiquid.Height) / 2;
                    pbVapor.Top = (pnlVapor.Height - pbVapor.Height) / 2;
                    pbHigh.Top = (pnlPressure.Height - pbHigh.Height) / 2;
                    pbLow.Top = (pnlPressure.Height - pbLow.Height) / 2;
                    pbLiquid.Left = (pnlLiquid.Width - pbLiquid.Width) / 2;
                    pbVapor.Left = (pnlVapor.Width - pbVapor.Width) / 2;
                    pbHigh.Left = (pnlPressure.Width - pbHigh.Width) / 2;
                    pbLow.Left = (pnlPressure.Width - pbLow.Width) / 2;
                }
            }
            // Make the marker preview visible on the "Step 1" and "Step 2" tab
            pnlPreview.Visible = tcSteps.SelectedTab != tabArrowWrapping;
        }

        /// <summary>
        /// Switches to component markers. The arrow, state and diameter controls are hidden, the
        /// arrow-wrap tab is removed and pressure becomes the only template. The sizes are reset to
        /// fixed defaults in the first unit, which was selected just before.
        /// </summary>
        private void rbMarkerComp_CheckedChanged(object sender, EventArgs e) {
            if (rbMarkerComp.Checked) {
                // Paint stays suspended across the events raised below. The index changes nest
                // their own suspends, and only the final resume repaints.
                SuspendPnlPreview(pnlPreview);
                // Hide the arrow controls because component markers do not have arrows
                pnlArrowControls.Visible = false;
                rbTemplateLiquid.Visible = false;
                rbTemplateVap.Visible = false;
                rbTemplatePressure.Checked = true;
                gbState.Visible = false;
                txtArrowWidth.Visible = false;
                lblArrowHeight.Visible = false;
                cbDiameter.Visible = false;
                cbDiameter.Enabled = false;
                cbDiameter.SelectedIndex = 0;
                cbUnits.SelectedIndex = 0;
                lblDiameter.Visible = false;
                lbMarkers.Visible = true;
                lbComponents.Visible = false;
                pnlStates.Visible = false;
                lblTextHeader.Text = Localizable.Components;
                tcSteps.Controls.Remove(tabArrowWrapping);
                txtLength.Text = "40";
                txtStockWidth.Text = "4";
                txtFontHeight.Text = "2.5";
                txtBandWidth.Text = "2.5";
                ResumePnlPreview(pnlPreview);
            }
        }

        /// <summary>
        /// Counts nested suspensions, and only the first one detaches the Paint handler. In
        /// rbMarkerComp_CheckedChanged the count goes to 1, then to 2 and back to 1 inside
        /// cbDiameter_SelectedIndexChanged, so that handler's Refresh draws nothing. The outer
        /// resume takes it to 0.
        /// </summary>
        private void SuspendPnlPreview(Control control) {
            if (m_PnlPreviewSuspensions.HasValue) {
                m_PnlPreviewSuspensions++;
            }
            else {
                m_PnlPreviewSuspensions = 1;
                pnlPreview.Paint -= pnlPreview_Paint;
            }
        }

        /// <summary>
        /// When the count reaches 0, the handler is reattached and the control invalidated, giving
        /// a single repaint. A resume without a suspend does nothing.
        /// </summary>
        private void ResumePnlPreview(Control control) {
            if (m_PnlPreviewSuspensions.HasValue) {
                m_PnlPreviewSuspensions--;
                if (m_PnlPreviewSuspensions <= 0) {
                    m_PnlPreviewSuspensions = null;
                    pnlPreview.Paint += pnlPreview_Paint;
                    control.Invalidate();
                }
            }
        }

        /// <summary>
        /// Restores the pipe-marker controls, shows only the template radios for the chosen state,
        /// adds the arrow-wrap tab back and reloads the first diameter's sizes in the first unit.
        /// </summary>
        private void rbMarkerPipe_CheckedChanged(object sender, EventArgs e) {
            if (rbMarkerPipe.Checked) {
                SuspendPnlPreview(pnlPreview);
                pnlArrowControls.Visible = true;
                if (rbStateBoth.Checked) {
                    rbTemplateLiquid.Visible = true;
                    rbTemplateVap.Visible = true;
                }
                else if (rbStateLiquid.Checked) {
                    rbTemplateLiquid.Visible = true;
                }
                else {
                    rbTemplateVap.Visible = true;
                }
                gbState.Visible = true;
                txtArrowWidth.Visible = true;
                lblArrowHeight.Visible = true;
                cbDiameter.Visible = true;
                cbDiameter.Enabled = true;
                cbDiameter.SelectedIndex = 0; //has to be done before the unit is set to convert the min length from SetDuraSuiteSize
                cbUnits.SelectedIndex = 0;
                // Called directly, because setting an index that is already selected raises no
                // SelectedIndexChanged.
                SetDuraSuiteSize();
                lblDiameter.Visible = true;
                lbMarkers.Visible = false;
                lbComponents.Visible = true;
                pnlStates.Visible = true;
                lblTextHeader.Text = Localizable.Abbreviations;
                tcSteps.Controls.Add(tabArrowWrapping);
                ResumePnlPreview(pnlPreview);
            }
        }

        #endregion

        #region Workaround for Events Not Being Set in Designer on MonoDevelop

        /// <summary>
        /// Clicking a picture checks its radio button; both pressure pictures select the pressure
        /// template.
        /// </summary>
        private void pbFlowLeftPH_Click(object sender, EventArgs e) {
            rbFlowLeft.Checked = true;
        }

        private void pbFlowRightPH_Click(object sender, EventArgs e) {
            rbFlowRight.Checked = true;
        }

        private void pbLiquid_Click(object sender, EventArgs e) {
            rbTemplateLiquid.Checked = true;
        }

        private void pbVapor_Click(object sender, EventArgs e) {
            rbTemplateVap.Checked = true;
        }

        private void pbLow_Click(object sender, EventArgs e) {
            rbTemplatePressure.Checked = true;
        }

        private void pbHigh_Click(object sender, EventArgs e) {
            rbTemplatePressure.Checked = true;
        }

        /// <summary>
        /// Owner-draws only items that are both selected and focused: the icon with a translucent
        /// highlight over it. Outside Mono both are inset 2 pixels and the highlight is TILE_SIZE
        /// square; on Mono the whole bounds are covered. Items in any other state use default
        /// drawing.
        /// </summary>
        private void lvArrows_DrawItem(object sender, DrawListViewItemEventArgs e) {
            if ((e.State & ListViewItemStates.Selected) == ListViewItemStates.Selected &&
                (e.State & ListViewItemStates.Focused) == ListViewItemStates.Focused) {
                e.DrawDefault = false;
                Color hiliteColor = Color.FromArgb(96, SystemColors.Highlight);
                Brush hiliteBrush = new SolidBrush(hiliteColor);
                if (MonoSupport.IsRunningOnMono) {
                    e.Graphics.DrawImage(e.Item.ImageList.Images[e.Item.ImageIndex], e.Bounds.Location);
                    e.Graphics.FillRectangle(hiliteBrush, e.Bounds);
                }
                else {
                    e.Graphics.DrawImage(e.Item.ImageList.Images[e.Item.ImageIndex], e.Bounds.X + 2, e.Bounds.Y + 2);
                    e.Graphics.FillRectangle(hiliteBrush, e.Bounds.X + 2, e.Bounds.Y + 2, TILE_SIZE, TILE_SIZE);
                }
            }
            else {
                e.DrawDefault = true;
            }
        }

        #endregion

        #region Workers

        /// <summary>
        /// Runs off the UI thread. It renders each SVG in the arrows folder onto a white TILE_SIZE
        /// bitmap for its icon and appends the SVG to m_Arrows. The name and bitmap go through
        /// ReportProgress, so the UI thread adds the icon and list item in the same order as
        /// m_Arrows.
        /// </summary>
        private void bgwLoadArrows_DoWork(object sender, DoWorkEventArgs e) {
            String [] arrowFiles = null;
            string arrowsDir = Path.Combine(Path.Combine(Application.StartupPath, "modules"), "APMArrows");
            if (Directory.Exists(arrowsDir)) {
                arrowFiles = Directory.GetFiles(arrowsDir);
            }
            foreach (String file in arrowFiles) {
                String arrowName = Path.GetFileNameWithoutExtension(file);
                SvgImage source = new SvgImage(file);
                Image tempArrow = new Bitmap(TILE_SIZE, TILE_SIZE);
                using (Graphics g = Graphics.FromImage(tempArrow)) {
                    g.Clear(Color.White);
                    g.DrawImage(source, 0, 0, tempArrow.Width, tempArrow.Height);
                }
                m_Arrows.Add(source);
                bgwLoadArrows.ReportProgress(0, new Object[] { arrowName, tempArrow });
            }
        }

        /// <summary>
        /// Each new icon takes the last index in the image list, which matches its SVG's position
        /// in m_Arrows.
        /// </summary>
        private void bgwLoadArrows_ProgressChanged(object sender, ProgressChangedEventArgs e) {
            Object[] arg = e.UserState as Object[];
            m_IconImageList.Images.Add((string)arg[0], (Image)arg[1]);
            lvArrows.Items.Add((string)arg[0], m_IconImageList.Images.Count - 1);
            lvArrows.Refresh();
        }

        /// <summary>
        /// Preselects the item named aarrow_right when that file was loaded.
        /// </summary>
        private void bgwLoadArrows_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e) {
            foreach (ListViewItem lvi in lvArrows.Items) {
                if (lvi.Text == "aarrow_right") {
                    lvi.Selected = true;
                    break;
                }
            }
        }

        /// <summary>
        /// Loads the full parts into the template pictures and the placeholders into the fields the
        /// label drawing uses. A missing file leaves its field null. Progress is reported after
        /// each file.
        /// </summary>
        private void bgwLoadSymbols_DoWork(object sender, DoWorkEventArgs e) {
            string liqSvg = Path.Combine(PARTS_DIR, "liq.svg");
            string vapSvg = Path.Combine(PARTS_DIR, "vap.svg");
            string highSvg = Path.Combine(PARTS_DIR, "high.svg");
            string lowSvg = Path.Combine(PARTS_DIR, "low.svg");
            string liqPhSvg = Path.Combine(PLACEHOLDERS_DIR, "liq.svg");
            string vapPhSvg = Path.Combine(PLACEHOLDERS_DIR, "vap.svg");
            string highPhSvg = Path.Combine(PLACEHOLDERS_DIR, "high.svg");
            string lowPhSvg = Path.Combine(PLACEHOLDERS_DIR, "low.svg");
            string leftPhSvg = Path.Combine(PLACEHOLDERS_DIR, "wrap_left.svg");
            string rightPhSvg = Path.Combine(PLACEHOLDERS_DIR, "wrap_right.svg");

            // Load the SVGs
            if (File.Exists(liqSvg)) {
                m_SvgLiquid = new SvgImage(liqSvg);
                pbLiquid.Image = m_SvgLiquid;
            }
            bgwLoadSymbols.ReportProgress(10);
            if (File.Exists(vapSvg)) {
                m_SvgVapor = new SvgImage(vapSvg);
                pbVapor.Image = m_SvgVapor;
            }
            bgwLoadSymbols.ReportProgress(20);
            if (File.Exists(highSvg)) {
                m_SvgHigh = new SvgImage(highSvg);
                pbHigh.Image = m_SvgHigh;
            }
            bgwLoadSymbols.ReportProgress(30);
            if (File.Exists(lowSvg)) {
                m_SvgLow = new SvgImage(lowSvg);
                pbLow.Image = m_SvgLow;
            }
            bgwLoadSymbols.ReportProgress(40);
            if (File.Exists(liqPhSvg)) {
                m_SvgLiqPh = new SvgImage(liqPhSvg);
            }
            bgwLoadSymbols.ReportProgress(50);
            if (File.Exists(vapPhSvg)) {
                m_SvgVapPh = new SvgImage(vapPhSvg);
            }
            bgwLoadSymbols.ReportProgress(60);
            if (File.Exists(highPhSvg)) {
                m_SvgHighPh = new SvgImage(highPhSvg);
            }
            bgwLoadSymbols.ReportProgress(70);
            if (File.Exists(lowPhSvg)) {
                m_SvgLowPh = new SvgImage(lowPhSvg);
            }
            bgwLoadSymbols.ReportProgress(80);
            if (File.Exists(leftPhSvg)) {
                m_SvgLeftPh = new SvgImage(leftPhSvg);
                pbFlowLeftPH.Image = m_SvgLeftPh;
            }
            bgwLoadSymbols.ReportProgress(90);
            if (File.Exists(rightPhSvg)) {
                m_SvgRightPh = new SvgImage(rightPhSvg);
                pbFlowRightPH.Image = m_SvgRightPh;
            }
            bgwLoadSymbols.ReportProgress(100);

        }

        /// <summary>
        /// Each progress step repaints the form, so the images loaded so far appear.
        /// </summary>
        private void bgwLoadSymbols_ProgressChanged(object sender, ProgressChangedEventArgs e) {
            this.Refresh();
        }

        #endregion

        #region Menu option Muxing
        public bool Open() {
            return false;
        }

        public bool Save() {
            return false;
        }

        public bool SaveAs() {
            return false;
        }
        #endregion

        #region MessageBoxProxy
        /// <summary>
        /// Member lookup finds this property before the MessageBox type, so every MessageBox.Show
        /// call in this class goes through the proxy, created once with this form.
        /// </summary>
        protected MessageBoxProxy MessageBox {
            get {
                if (m_MessageBoxProxy == null) {
                    m_MessageBoxProxy = new MessageBoxProxy(this);
                }
                return m_MessageBoxProxy;
            }
        }
        #endregion

        #region Designer

        private System.ComponentModel.IContainer components = null;
        private TabControl tcSteps;
        private TabPage tabBaseLabel;
        private TabPage tabTemplates;
        private TextBox txtStockWidth;
        private Label lblStockWidth;
        private TextBox txtFontHeight;
        private Label lblFontHeight;
        private ComboBox cbUnits;
        private Label lblTextHeader;
        private ListBox lbComponents;
        private RadioButton rbPressureLow;
        private RadioButton rbPressureHigh;
        private RadioButton rbStateBoth;
        private RadioButton rbStateVapor;
        private RadioButton rbStateLiquid;
        private TextBox txtArrowWidth;
        private Label lblArrowHeight;
        private Label lblConversion;
        private GroupBox gbState;
        private GroupBox gbPressure;
        private ComboBox cbDiameter;
        private Label lblDiameter;
        private TextBox txtLength;
        private Label lblLength;
        private GroupBox gbArrows;
        private RadioButton rbArrowsRight;
        private RadioButton rbArrowsLeft;
        private RadioButton rbArrowsBoth;
        private Button btnEditCompList;
        private PictureBoxEx pbLow;
        private PictureBoxEx pbHigh;
        private PictureBoxEx pbVapor;
        private PictureBoxEx pbLiquid;
        private GroupBox gbMarkerType;
        private RadioButton rbMarkerComp;
        private RadioButton rbMarkerPipe;
        private ListBox lbMarkers;
        private Panel pnlStates;
        private GroupBox gbFlow;
        private PictureBoxEx pbFlowRightPH;
        private PictureBoxEx pbFlowLeftPH;
        private RadioButton rbFlowRight;
        private RadioButton rbFlowLeft;
        private RadioButton rbBaseArrowsNone;
        private RadioButton rbBaseArrowsBlank;
        private RadioButton rbBaseArrowsArrows;
        private Panel pnlArrowControls;
        private RadioButton rbTemplatePressure;
        private RadioButton rbTemplateVap;
        private RadioButton rbTemplateLiquid;
        private Label lblTemplateDimensions;
        private TextBox txtBandWidth;
        private Label lblBandWidth;
        private Panel pnlLiquid;
        private Panel pnlPressure;
        private Panel pnlVapor;
        private Panel pnlTemplateRadioButtons;
        private Label lblRatio;
        private Panel pnlPreview;
        private GroupBox gbArrowPrintOptions;
        private Label lblDisclaimer;
        private Label lblUnits;
        private TabPage tabArrowWrapping;
        private ArrowWrap arrowWrap;
        private ListView lvArrows;
        private BackgroundWorker bgwLoadSymbols;
        private BackgroundWorker bgwLoadArrows;

        /// <summary>
        /// m_Arrows is only cleared; the container, font, image list and print document are
        /// disposed.
        /// </summary>
        protected override void Dispose(bool disposing) {
            if (disposing) {
                if (components != null) {
                    components.Dispose();
                }
                if (m_Font != null) {
                    m_Font.Dispose();
                }
                if (m_Arrows != null) {
                    m_Arrows.Clear();
                }
                if (m_IconImageList != null) {
                    m_IconImageList.Dispose();
                }
                if (m_PrintDocument != null) {
                    m_PrintDocument.Dispose();
                }
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Designer layout. It wires each control to the handlers above, and its checked radios set
        /// the starting marker: pipe marker, liquid, high pressure, arrows on the right, flow to
        /// the right, arrow style and liquid template.
        /// </summary>
        private void InitializeComponent() {
            ComponentResourceManager resources = new ComponentResourceManager(typeof(frmMain));
            this.tcSteps = new TabControl();
            this.tabBaseLabel = new TabPage();
            this.lblUnits = new Label();
            this.lblDisclaimer = new Label();
            this.lblRatio = new Label();
            this.lblBandWidth = new Label();
            this.txtBandWidth = new TextBox();
            this.pnlArrowControls = new Panel();
            this.lvArrows = new ListView();
            this.gbArrowPrintOptions = new GroupBox();
            this.rbBaseArrowsNone = new RadioButton();
            this.rbBaseArrowsArrows = new RadioButton();
            this.rbBaseArrowsBlank = new RadioButton();
            this.gbFlow = new GroupBox();
            this.pbFlowRightPH = new PictureBoxEx();
            this.pbFlowLeftPH = new PictureBoxEx();
            this.rbFlowRight = new RadioButton();
            this.rbFlowLeft = new RadioButton();
            this.gbArrows = new GroupBox();
            this.rbArrowsRight = new RadioButton();
            this.rbArrowsLeft = new RadioButton();
            this.rbArrowsBoth = new RadioButton();
            this.lblArrowHeight = new Label();
            this.txtArrowWidth = new TextBox();
            this.lbComponents = new ListBox();
            this.lbMarkers = new ListBox();
            this.gbMarkerType = new GroupBox();
            this.rbMarkerComp = new RadioButton();
            this.rbMarkerPipe = new RadioButton();
            this.btnEditCompList = new Button();
            this.txtLength = new TextBox();
            this.lblLength = new Label();
            this.cbDiameter = new ComboBox();
            this.lblDiameter = new Label();
            this.gbPressure = new GroupBox();
            this.rbPressureLow = new RadioButton();
            this.rbPressureHigh = new RadioButton();
            this.gbState = new GroupBox();
            this.rbStateBoth = new RadioButton();
            this.rbStateVapor = new RadioButton();
            this.rbStateLiquid = new RadioButton();
            this.lblConversion = new Label();
            this.lblTextHeader = new Label();
            this.cbUnits = new ComboBox();
            this.txtStockWidth = new TextBox();
            this.lblStockWidth = new Label();
            this.txtFontHeight = new TextBox();
            this.lblFontHeight = new Label();
            this.tabTemplates = new TabPage();
            this.pnlTemplateRadioButtons = new Panel();
            this.rbTemplatePressure = new RadioButton();
            this.rbTemplateVap = new RadioButton();
            this.rbTemplateLiquid = new RadioButton();
            this.pnlPressure = new Panel();
            this.pbLow = new PictureBoxEx();
            this.pbHigh = new PictureBoxEx();
            this.lblTemplateDimensions = new Label();
            this.pnlStates = new Panel();
            this.pnlVapor = new Panel();
            this.pbVapor = new PictureBoxEx();
            this.pnlLiquid = new Panel();
            this.pbLiquid = new PictureBoxEx();
            this.tabArrowWrapping = new TabPage();
            this.arrowWrap = new ArrowWrap();
            this.pnlPreview = new Panel();
            this.bgwLoadSymbols = new BackgroundWorker();
            this.bgwLoadArrows = new BackgroundWorker();
            this.tcSteps.SuspendLayout();
            this.tabBaseLabel.SuspendLayout();
            this.pnlArrowControls.SuspendLayout();
            this.gbArrowPrintOptions.SuspendLayout();
            this.gbFlow.SuspendLayout();
            ((ISupportInitialize)(this.pbFlowRightPH)).BeginInit();
            ((ISupportInitialize)(this.pbFlowLeftPH)).BeginInit();
            this.gbArrows.SuspendLayout();
            this.gbMarkerType.SuspendLayout();
            this.gbPressure.SuspendLayout();
            this.gbState.SuspendLayout();
            this.tabTemplates.SuspendLayout();
            this.pnlTemplateRadioButtons.SuspendLayout();
            this.pnlPressure.SuspendLayout();
            ((ISupportInitialize)(this.pbLow)).BeginInit();
            ((ISupportInitialize)(this.pbHigh)).BeginInit();
            this.pnlStates.SuspendLayout();
            this.pnlVapor.SuspendLayout();
            ((ISupportInitialize)(this.pbVapor)).BeginInit();
            this.pnlLiquid.SuspendLayout();
            ((ISupportInitialize)(this.pbLiquid)).BeginInit();
            this.tabArrowWrapping.SuspendLayout();
            this.SuspendLayout();
            // 
            // tcSteps
            // 
            resources.ApplyResources(this.tcSteps, "tcSteps");
            this.tcSteps.Controls.Add(this.tabBaseLabel);
            this.tcSteps.Controls.Add(this.tabTemplates);
            this.tcSteps.Controls.Add(this.tabArrowWrapping);
            this.tcSteps.Name = "tcSteps";
            this.tcSteps.SelectedIndex = 0;
            this.tcSteps.SelectedIndexChanged += new EventHandler(this.tcSteps_SelectedIndexChanged);
            // 
            // tabBaseLabel
            // 
            resources.ApplyResources(this.tabBaseLabel, "tabBaseLabel");
            this.tabBaseLabel.BackColor = SystemColors.GrayText;
            this.tabBaseLabel.Controls.Add(this.lblUnits);
            this.tabBaseLabel.Controls.Add(this.lblDisclaimer);
            this.tabBaseLabel.Controls.Add(this.lblRatio);
            this.tabBaseLabel.Controls.Add(this.lblBandWidth);
            this.tabBaseLabel.Controls.Add(this.txtBandWidth);
            this.tabBaseLabel.Controls.Add(this.pnlArrowControls);
            this.tabBaseLabel.Controls.Add(this.lbComponents);
            this.tabBaseLabel.Controls.Add(this.lbMarkers);
            this.tabBaseLabel.Controls.Add(this.gbMarkerType);
            this.tabBaseLabel.Controls.Add(this.btnEditCompList);
            this.tabBaseLabel.Controls.Add(this.txtLength);
            this.tabBaseLabel.Controls.Add(this.lblLength);
            this.tabBaseLabel.Controls.Add(this.cbDiameter);
            this.tabBaseLabel.Controls.Add(this.lblDiameter);
            this.tabBaseLabel.Controls.Add(this.gbPressure);
            this.tabBaseLabel.Controls.Add(this.gbState);
            this.tabBaseLabel.Controls.Add(this.lblConversion);
            this.tabBaseLabel.Controls.Add(this.lblTextHeader);
            this.tabBaseLabel.Controls.Add(this.cbUnits);
            this.tabBaseLabel.Controls.Add(this.txtStockWidth);
            this.tabBaseLabel.Controls.Add(this.lblStockWidth);
            this.tabBaseLabel.Controls.Add(this.txtFontHeight);
            this.tabBaseLabel.Controls.Add(this.lblFontHeight);
            this.tabBaseLabel.Name = "tabBaseLabel";
            // 
            // lblUnits
            // 
            resources.ApplyResources(this.lblUnits, "lblUnits");
            this.lblUnits.Name = "lblUnits";
            // 
            // lblDisclaimer
            // 
            resources.ApplyResources(this.lblDisclaimer, "lblDisclaimer");
            this.lblDisclaimer.Name = "lblDisclaimer";
            // 
            // lblRatio
            // 
            resources.ApplyResources(this.lblRatio, "lblRatio");
            this.lblRatio.Name = "lblRatio";
            // 
            // lblBandWidth
            // 
            resources.ApplyResources(this.lblBandWidth, "lblBandWidth");
            this.lblBandWidth.Name = "lblBandWidth";
            // 
            // txtBandWidth
            // 
            resources.ApplyResources(this.txtBandWidth, "txtBandWidth");
            this.txtBandWidth.Name = "txtBandWidth";
            this.txtBandWidth.TextChanged += new EventHandler(this.txtBandWidth_TextChanged);
            this.txtBandWidth.Leave += new EventHandler(this.txtBandWidth_Leave);
            // 
            // pnlArrowControls
            // 
            resources.ApplyResources(this.pnlArrowControls, "pnlArrowControls");
            this.pnlArrowControls.Controls.Add(this.lvArrows);
            this.pnlArrowControls.Controls.Add(this.gbArrowPrintOptions);
            this.pnlArrowControls.Controls.Add(this.gbFlow);
            this.pnlArrowControls.Controls.Add(this.gbArrows);
            this.pnlArrowControls.Controls.Add(this.lblArrowHeight);
            this.pnlArrowControls.Controls.Add(this.txtArrowWidth);
            this.pnlArrowControls.Name = "pnlArrowControls";
            this.pnlArrowControls.TabStop = true;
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
            // gbArrowPrintOptions
            // 
            resources.ApplyResources(this.gbArrowPrintOptions, "gbArrowPrintOptions");
            this.gbArrowPrintOptions.Controls.Add(this.rbBaseArrowsNone);
            this.gbArrowPrintOptions.Controls.Add(this.rbBaseArrowsArrows);
            this.gbArrowPrintOptions.Controls.Add(this.rbBaseArrowsBlank);
            this.gbArrowPrintOptions.Name = "gbArrowPrintOptions";
            this.gbArrowPrintOptions.TabStop = false;
            // 
            // rbBaseArrowsNone
            // 
            resources.ApplyResources(this.rbBaseArrowsNone, "rbBaseArrowsNone");
            this.rbBaseArrowsNone.Name = "rbBaseArrowsNone";
            this.rbBaseArrowsNone.UseVisualStyleBackColor = true;
            this.rbBaseArrowsNone.CheckedChanged += new EventHandler(this.rbBaseArrowsNone_CheckedChanged);
            // 
            // rbBaseArrowsArrows
            // 
            resources.ApplyResources(this.rbBaseArrowsArrows, "rbBaseArrowsArrows");
            this.rbBaseArrowsArrows.Checked = true;
            this.rbBaseArrowsArrows.Name = "rbBaseArrowsArrows";
            this.rbBaseArrowsArrows.TabStop = true;
            this.rbBaseArrowsArrows.UseVisualStyleBackColor = true;
            this.rbBaseArrowsArrows.CheckedChanged += new EventHandler(this.rbBaseArrowsArrows_CheckedChanged);
            // 
            // rbBaseArrowsBlank
            // 
            resources.ApplyResources(this.rbBaseArrowsBlank, "rbBaseArrowsBlank");
            this.rbBaseArrowsBlank.Name = "rbBaseArrowsBlank";
            this.rbBaseArrowsBlank.UseVisualStyleBackColor = true;
            this.rbBaseArrowsBlank.CheckedChanged += new EventHandler(this.rbBaseArrowsBlank_CheckedChanged);
            // 
            // gbFlow
            // 
            resources.ApplyResources(this.gbFlow, "gbFlow");
            this.gbFlow.Controls.Add(this.pbFlowRightPH);
            this.gbFlow.Controls.Add(this.pbFlowLeftPH);
            this.gbFlow.Controls.Add(this.rbFlowRight);
            this.gbFlow.Controls.Add(this.rbFlowLeft);
            this.gbFlow.Name = "gbFlow";
            this.gbFlow.TabStop = false;
            // 
            // pbFlowRightPH
            // 
            resources.ApplyResources(this.pbFlowRightPH, "pbFlowRightPH");
            this.pbFlowRightPH.BackColor = SystemColors.Window;
            this.pbFlowRightPH.Name = "pbFlowRightPH";
            this.pbFlowRightPH.TabStop = false;
            this.pbFlowRightPH.Click += new EventHandler(this.pbFlowRightPH_Click);
            // 
            // pbFlowLeftPH
            // 
            resources.ApplyResources(this.pbFlowLeftPH, "pbFlowLeftPH");
            this.pbFlowLeftPH.BackColor = SystemColors.Window;
            this.pbFlowLeftPH.Name = "pbFlowLeftPH";
            this.pbFlowLeftPH.TabStop = false;
            this.pbFlowLeftPH.Click += new EventHandler(this.pbFlowLeftPH_Click);
            // 
            // rbFlowRight
            // 
            resources.ApplyResources(this.rbFlowRight, "rbFlowRight");
            this.rbFlowRight.Checked = true;
            this.rbFlowRight.Name = "rbFlowRight";
            this.rbFlowRight.TabStop = true;
            this.rbFlowRight.UseVisualStyleBackColor = true;
            this.rbFlowRight.CheckedChanged += new EventHandler(this.rbFlowRight_CheckedChanged);
            // 
            // rbFlowLeft
            // 
            resources.ApplyResources(this.rbFlowLeft, "rbFlowLeft");
            this.rbFlowLeft.Name = "rbFlowLeft";
            this.rbFlowLeft.UseVisualStyleBackColor = true;
            this.rbFlowLeft.CheckedChanged += new EventHandler(this.rbFlowLeft_CheckedChanged);
            // 
            // gbArrows
            // 
            resources.ApplyResources(this.gbArrows, "gbArrows");
            this.gbArrows.Controls.Add(this.rbArrowsRight);
            this.gbArrows.Controls.Add(this.rbArrowsLeft);
            this.gbArrows.Controls.Add(this.rbArrowsBoth);
            this.gbArrows.Name = "gbArrows";
            this.gbArrows.TabStop = false;
            // 
            // rbArrowsRight
            // 
            resources.ApplyResources(this.rbArrowsRight, "rbArrowsRight");
            this.rbArrowsRight.Checked = true;
            this.rbArrowsRight.Name = "rbArrowsRight";
            this.rbArrowsRight.TabStop = true;
            this.rbArrowsRight.UseVisualStyleBackColor = true;
            this.rbArrowsRight.CheckedChanged += new EventHandler(this.rbArrowsRight_CheckedChanged);
            // 
            // rbArrowsLeft
            // 
            resources.ApplyResources(this.rbArrowsLeft, "rbArrowsLeft");
            this.rbArrowsLeft.Name = "rbArrowsLeft";
            this.rbArrowsLeft.UseVisualStyleBackColor = true;
            this.rbArrowsLeft.CheckedChanged += new EventHandler(this.rbArrowsLeft_CheckedChanged);
            // 
            // rbArrowsBoth
            // 
            resources.ApplyResources(this.rbArrowsBoth, "rbArrowsBoth");
            this.rbArrowsBoth.Name = "rbArrowsBoth";
            this.rbArrowsBoth.UseVisualStyleBackColor = true;
            this.rbArrowsBoth.CheckedChanged += new EventHandler(this.rbArrowsBoth_CheckedChanged);
            // 
            // lblArrowHeight
            // 
            resources.ApplyResources(this.lblArrowHeight, "lblArrowHeight");
            this.lblArrowHeight.Name = "lblArrowHeight";
            // 
            // txtArrowWidth
            // 
            resources.ApplyResources(this.txtArrowWidth, "txtArrowWidth");
            this.txtArrowWidth.Name = "txtArrowWidth";
            this.txtArrowWidth.TextChanged += new EventHandler(this.txtArrowWidth_TextChanged);
            // 
            // lbComponents
            // 
            resources.ApplyResources(this.lbComponents, "lbComponents");
            this.lbComponents.FormattingEnabled = true;
            this.lbComponents.Name = "lbComponents";
            this.lbComponents.Sorted = true;
            this.lbComponents.SelectedIndexChanged += new EventHandler(this.lbComponents_SelectedIndexChanged);
            // 
            // lbMarkers
            // 
            resources.ApplyResources(this.lbMarkers, "lbMarkers");
            this.lbMarkers.FormattingEnabled = true;
            this.lbMarkers.Name = "lbMarkers";
            this.lbMarkers.Sorted = true;
            this.lbMarkers.SelectedIndexChanged += new EventHandler(this.lbMarkers_SelectedIndexChanged);
            // 
            // gbMarkerType
            // 
            resources.ApplyResources(this.gbMarkerType, "gbMarkerType");
            this.gbMarkerType.Controls.Add(this.rbMarkerComp);
            this.gbMarkerType.Controls.Add(this.rbMarkerPipe);
            this.gbMarkerType.Name = "gbMarkerType";
            this.gbMarkerType.TabStop = false;
            // 
            // rbMarkerComp
            // 
            resources.ApplyResources(this.rbMarkerComp, "rbMarkerComp");
            this.rbMarkerComp.Name = "rbMarkerComp";
            this.rbMarkerComp.UseVisualStyleBackColor = true;
            this.rbMarkerComp.CheckedChanged += new EventHandler(this.rbMarkerComp_CheckedChanged);
            // 
            // rbMarkerPipe
            // 
            resources.ApplyResources(this.rbMarkerPipe, "rbMarkerPipe");
            this.rbMarkerPipe.Checked = true;
            this.rbMarkerPipe.Name = "rbMarkerPipe";
            this.rbMarkerPipe.TabStop = true;
            this.rbMarkerPipe.UseVisualStyleBackColor = true;
            this.rbMarkerPipe.CheckedChanged += new EventHandler(this.rbMarkerPipe_CheckedChanged);
            // 
            // btnEditCompList
            // 
            resources.ApplyResources(this.btnEditCompList, "btnEditCompList");
            this.btnEditCompList.Name = "btnEditCompList";
            this.btnEditCompList.UseVisualStyleBackColor = true;
            this.btnEditCompList.Click += new EventHandler(this.btnEditCompList_Click);
            // 
            // txtLength
            // 
            resources.ApplyResources(this.txtLength, "txtLength");
            this.txtLength.Name = "txtLength";
            this.txtLength.TextChanged += new EventHandler(this.txtLength_TextChanged);
            this.txtLength.Leave += new EventHandler(this.txtLength_Leave);
            // 
            // lblLength
            // 
            resources.ApplyResources(this.lblLength, "lblLength");
            this.lblLength.Name = "lblLength";
            // 
            // cbDiameter
            // 
            resources.ApplyResources(this.cbDiameter, "cbDiameter");
            this.cbDiameter.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cbDiameter.FormattingEnabled = true;
            this.cbDiameter.Name = "cbDiameter";
            this.cbDiameter.SelectedIndexChanged += new EventHandler(this.cbDiameter_SelectedIndexChanged);
            // 
            // lblDiameter
            // 
            resources.ApplyResources(this.lblDiameter, "lblDiameter");
            this.lblDiameter.Name = "lblDiameter";
            // 
            // gbPressure
            // 
            resources.ApplyResources(this.gbPressure, "gbPressure");
            this.gbPressure.Controls.Add(this.rbPressureLow);
            this.gbPressure.Controls.Add(this.rbPressureHigh);
            this.gbPressure.Name = "gbPressure";
            this.gbPressure.TabStop = false;
            // 
            // rbPressureLow
            // 
            resources.ApplyResources(this.rbPressureLow, "rbPressureLow");
            this.rbPressureLow.Name = "rbPressureLow";
            this.rbPressureLow.UseVisualStyleBackColor = true;
            this.rbPressureLow.CheckedChanged += new EventHandler(this.rbPressureLow_CheckedChanged);
            // 
            // rbPressureHigh
            // 
            resources.ApplyResources(this.rbPressureHigh, "rbPressureHigh");
            this.rbPressureHigh.Checked = true;
            this.rbPressureHigh.Name = "rbPressureHigh";
            this.rbPressureHigh.TabStop = true;
            this.rbPressureHigh.UseVisualStyleBackColor = true;
            this.rbPressureHigh.CheckedChanged += new EventHandler(this.rbPressureHigh_CheckedChanged);
            // 
            // gbState
            // 
            resources.ApplyResources(this.gbState, "gbState");
            this.gbState.Controls.Add(this.rbStateBoth);
            this.gbState.Controls.Add(this.rbStateVapor);
            this.gbState.Controls.Add(this.rbStateLiquid);
            this.gbState.Name = "gbState";
            this.gbState.TabStop = false;
            // 
            // rbStateBoth
            // 
            resources.ApplyResources(this.rbStateBoth, "rbStateBoth");
            this.rbStateBoth.Name = "rbStateBoth";
            this.rbStateBoth.UseVisualStyleBackColor = true;
            this.rbStateBoth.CheckedChanged += new EventHandler(this.rbStateBoth_CheckedChanged);
            // 
            // rbStateVapor
            // 
            resources.ApplyResources(this.rbStateVapor, "rbStateVapor");
            this.rbStateVapor.Name = "rbStateVapor";
            this.rbStateVapor.UseVisualStyleBackColor = true;
            this.rbStateVapor.CheckedChanged += new EventHandler(this.rbStateVapor_CheckedChanged);
            // 
            // rbStateLiquid
            // 
            resources.ApplyResources(this.rbStateLiquid, "rbStateLiquid");
            this.rbStateLiquid.Checked = true;
            this.rbStateLiquid.Name = "rbStateLiquid";
            this.rbStateLiquid.TabStop = true;
            this.rbStateLiquid.UseVisualStyleBackColor = true;
            this.rbStateLiquid.CheckedChanged += new EventHandler(this.rbStateLiquid_CheckedChanged);
            // 
            // lblConversion
            // 
            resources.ApplyResources(this.lblConversion, "lblConversion");
            this.lblConversion.Name = "lblConversion";
            // 
            // lblTextHeader
            // 
            resources.ApplyResources(this.lblTextHeader, "lblTextHeader");
            this.lblTextHeader.Name = "lblTextHeader";
            // 
            // cbUnits
            // 
            resources.ApplyResources(this.cbUnits, "cbUnits");
            this.cbUnits.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cbUnits.FormattingEnabled = true;
            this.cbUnits.Name = "cbUnits";
            this.cbUnits.SelectedIndexChanged += new EventHandler(this.cbUnits_SelectedIndexChanged);
            // 
            // txtStockWidth
            // 
            resources.ApplyResources(this.txtStockWidth, "txtStockWidth");
            this.txtStockWidth.Name = "txtStockWidth";
            this.txtStockWidth.TextChanged += new EventHandler(this.txtStockWidth_TextChanged);
            this.txtStockWidth.Leave += new EventHandler(this.txtStockWidth_Leave);
            // 
            // lblStockWidth
            // 
            resources.ApplyResources(this.lblStockWidth, "lblStockWidth");
            this.lblStockWidth.Name = "lblStockWidth";
            // 
            // txtFontHeight
            // 
            resources.ApplyResources(this.txtFontHeight, "txtFontHeight");
            this.txtFontHeight.Name = "txtFontHeight";
            this.txtFontHeight.TextChanged += new EventHandler(this.txtFontHeight_TextChanged);
            this.txtFontHeight.Leave += new EventHandler(this.txtFontHeight_Leave);
            // 
            // lblFontHeight
            // 
            resources.ApplyResources(this.lblFontHeight, "lblFontHeight");
            this.lblFontHeight.Name = "lblFontHeight";
            // 
            // tabTemplates
            // 
            resources.ApplyResources(this.tabTemplates, "tabTemplates");
            this.tabTemplates.BackColor = SystemColors.GrayText;
            this.tabTemplates.Controls.Add(this.pnlTemplateRadioButtons);
            this.tabTemplates.Controls.Add(this.pnlPressure);
            this.tabTemplates.Controls.Add(this.lblTemplateDimensions);
            this.tabTemplates.Controls.Add(this.pnlStates);
            this.tabTemplates.Name = "tabTemplates";
            // 
            // pnlTemplateRadioButtons
            // 
            resources.ApplyResources(this.pnlTemplateRadioButtons, "pnlTemplateRadioButtons");
            this.pnlTemplateRadioButtons.Controls.Add(this.rbTemplatePressure);
            this.pnlTemplateRadioButtons.Controls.Add(this.rbTemplateVap);
            this.pnlTemplateRadioButtons.Controls.Add(this.rbTemplateLiquid);
            this.pnlTemplateRadioButtons.Name = "pnlTemplateRadioButtons";
            // 
            // rbTemplatePressure
            // 
            resources.ApplyResources(this.rbTemplatePressure, "rbTemplatePressure");
            this.rbTemplatePressure.Name = "rbTemplatePressure";
            this.rbTemplatePressure.TabStop = true;
            this.rbTemplatePressure.UseVisualStyleBackColor = true;
            // 
            // rbTemplateVap
            // 
            resources.ApplyResources(this.rbTemplateVap, "rbTemplateVap");
            this.rbTemplateVap.Name = "rbTemplateVap";
            this.rbTemplateVap.UseVisualStyleBackColor = true;
            // 
            // rbTemplateLiquid
            // 
            resources.ApplyResources(this.rbTemplateLiquid, "rbTemplateLiquid");
            this.rbTemplateLiquid.Checked = true;
            this.rbTemplateLiquid.Name = "rbTemplateLiquid";
            this.rbTemplateLiquid.TabStop = true;
            this.rbTemplateLiquid.UseVisualStyleBackColor = true;
            // 
            // pnlPressure
            // 
            resources.ApplyResources(this.pnlPressure, "pnlPressure");
            this.pnlPressure.Controls.Add(this.pbLow);
            this.pnlPressure.Controls.Add(this.pbHigh);
            this.pnlPressure.Name = "pnlPressure";
            // 
            // pbLow
            // 
            resources.ApplyResources(this.pbLow, "pbLow");
            this.pbLow.BackColor = Color.FromArgb(40, 116, 77);
            this.pbLow.Name = "pbLow";
            this.pbLow.TabStop = false;
            this.pbLow.Click += new EventHandler(this.pbLow_Click);
            // 
            // pbHigh
            // 
            resources.ApplyResources(this.pbHigh, "pbHigh");
            this.pbHigh.BackColor = Color.Red;
            this.pbHigh.Name = "pbHigh";
            this.pbHigh.TabStop = false;
            this.pbHigh.Click += new EventHandler(this.pbHigh_Click);
            // 
            // lblTemplateDimensions
            // 
            resources.ApplyResources(this.lblTemplateDimensions, "lblTemplateDimensions");
            this.lblTemplateDimensions.Name = "lblTemplateDimensions";
            // 
            // pnlStates
            // 
            resources.ApplyResources(this.pnlStates, "pnlStates");
            this.pnlStates.Controls.Add(this.pnlVapor);
            this.pnlStates.Controls.Add(this.pnlLiquid);
            this.pnlStates.Name = "pnlStates";
            // 
            // pnlVapor
            // 
            resources.ApplyResources(this.pnlVapor, "pnlVapor");
            this.pnlVapor.Controls.Add(this.pbVapor);
            this.pnlVapor.Name = "pnlVapor";
            // 
            // pbVapor
            // 
            resources.ApplyResources(this.pbVapor, "pbVapor");
            this.pbVapor.BackColor = Color.FromArgb(112, 179, 227);
            this.pbVapor.Name = "pbVapor";
            this.pbVapor.TabStop = false;
            this.pbVapor.Click += new EventHandler(this.pbVapor_Click);
            // 
            // pnlLiquid
            // 
            resources.ApplyResources(this.pnlLiquid, "pnlLiquid");
            this.pnlLiquid.Controls.Add(this.pbLiquid);
            this.pnlLiquid.Name = "pnlLiquid";
            // 
            // pbLiquid
            // 
            resources.ApplyResources(this.pbLiquid, "pbLiquid");
            this.pbLiquid.BackColor = Color.FromArgb(245, 208, 0);
            this.pbLiquid.Name = "pbLiquid";
            this.pbLiquid.TabStop = false;
            this.pbLiquid.Click += new EventHandler(this.pbLiquid_Click);
            // 
            // tabArrowWrapping
            // 
            resources.ApplyResources(this.tabArrowWrapping, "tabArrowWrapping");
            this.tabArrowWrapping.BackColor = SystemColors.GrayText;
            this.tabArrowWrapping.Controls.Add(this.arrowWrap);
            this.tabArrowWrapping.Name = "tabArrowWrapping";
            // 
            // arrowWrap
            // 
            resources.ApplyResources(this.arrowWrap, "arrowWrap");
            this.arrowWrap.BackColor = SystemColors.GrayText;
            this.arrowWrap.Name = "arrowWrap";
            this.arrowWrap.WrapBackColor = Color.White;
            this.arrowWrap.WrapForeColor = Color.Black;
            // 
            // pnlPreview
            // 
            resources.ApplyResources(this.pnlPreview, "pnlPreview");
            this.pnlPreview.BackColor = SystemColors.GrayText;
            this.pnlPreview.Name = "pnlPreview";
            this.pnlPreview.Paint += new PaintEventHandler(this.pnlPreview_Paint);
            // 
            // bgwLoadSymbols
            // 
            this.bgwLoadSymbols.WorkerReportsProgress = true;
            this.bgwLoadSymbols.DoWork += new DoWorkEventHandler(this.bgwLoadSymbols_DoWork);
            this.bgwLoadSymbols.ProgressChanged += new ProgressChangedEventHandler(this.bgwLoadSymbols_ProgressChanged);
            // 
            // bgwLoadArrows
            // 
            this.bgwLoadArrows.WorkerReportsProgress = true;
            this.bgwLoadArrows.DoWork += new DoWorkEventHandler(this.bgwLoadArrows_DoWork);
            this.bgwLoadArrows.ProgressChanged += new ProgressChangedEventHandler(this.bgwLoadArrows_ProgressChanged);
            this.bgwLoadArrows.RunWorkerCompleted += new RunWorkerCompletedEventHandler(this.bgwLoadArrows_RunWorkerCompleted);
            // 
            // frmMain
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = AutoScaleMode.None;
            this.BackColor = SystemColors.GrayText;
            this.ControlBox = false;
            this.Controls.Add(this.pnlPreview);
            this.Controls.Add(this.tcSteps);
            this.FormBorderStyle = FormBorderStyle.None;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmMain";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.SizeGripStyle = SizeGripStyle.Hide;
            this.FormClosing += new FormClosingEventHandler(this.frmMain_FormClosing);
            this.Load += new EventHandler(this.frmMain_Load);
            this.tcSteps.ResumeLayout(false);
            this.tabBaseLabel.ResumeLayout(false);
            this.tabBaseLabel.PerformLayout();
            this.pnlArrowControls.ResumeLayout(false);
            this.pnlArrowControls.PerformLayout();
            this.gbArrowPrintOptions.ResumeLayout(false);
            this.gbArrowPrintOptions.PerformLayout();
            this.gbFlow.ResumeLayout(false);
            this.gbFlow.PerformLayout();
            ((ISupportInitialize)(this.pbFlowRightPH)).EndInit();
            ((ISupportInitialize)(this.pbFlowLeftPH)).EndInit();
            this.gbArrows.ResumeLayout(false);
            this.gbArrows.PerformLayout();
            this.gbMarkerType.ResumeLayout(false);
            this.gbMarkerType.PerformLayout();
            this.gbPressure.ResumeLayout(false);
            this.gbPressure.PerformLayout();
            this.gbState.ResumeLayout(false);
            this.gbState.PerformLayout();
            this.tabTemplates.ResumeLayout(false);
            this.tabTemplates.PerformLayout();
            this.pnlTemplateRadioButtons.ResumeLayout(false);
            this.pnlTemplateRadioButtons.PerformLayout();
            this.pnlPressure.ResumeLayout(false);
            ((ISupportInitialize)(this.pbLow)).EndInit();
            ((ISupportInitialize)(this.pbHigh)).EndInit();
            this.pnlStates.ResumeLayout(false);
            this.pnlVapor.ResumeLayout(false);
            ((ISupportInitialize)(this.pbVapor)).EndInit();
            this.pnlLiquid.ResumeLayout(false);
            ((ISupportInitialize)(this.pbLiquid)).EndInit();
            this.tabArrowWrapping.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        #endregion
    }
}
