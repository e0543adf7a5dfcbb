/*
 * Edits a pipe marker label and prints it. Handlers parse the text boxes in the chosen unit into
 * m_DocWidth, m_DocHeight and m_FontSize, all in hundredths of an inch. autoResize lengthens the
 * label to fit its text and arrows, and pnlPreview_Paint scales DrawLabel onto the panel.
 * DrawLabelLandscape and DrawLabelPortrait also draw every printed page, while the PrintPage
 * handler attached to m_PrintDocument picks whole-label, fixed-length-piece or one-letter-per-page
 * output. Multi-row signs print as one job per row, repeated while m_PrintSignHasMoreRows or
 * m_SpecialCopies say so. Save and Open keep control states as XML, and the second tab forwards
 * every command to arrowWrap.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Windows.Forms;
using System.Threading;
using System.IO;
using System.Xml;
using System.Drawing.Printing;
using System.ComponentModel;
using System.Globalization;
using System.Runtime.CompilerServices;
using oblavia.PipeMarking.Properties;

namespace oblavia.PipeMarking
{
    public partial class frmMain : Form
    {
        /// <summary>
        /// Pixel side of each arrow thumbnail and of the blank first image in the symbol list. On
        /// Mono it is also the tile size of lvSymbols, while Windows uses 36 so each tile has room
        /// around its 30-pixel image.
        /// </summary>
        const int TILE_SIZE = 30;
        /// <summary>
        /// Gap added after each letter of portrait text, also passed to MeasureVerticalText so
        /// measured and drawn heights agree. The same amount is taken off an arrow's square: with
        /// the 10 inset used by the drawers, an arrow of side sampleHeight - 20 leaves a margin of
        /// 10 on every side.
        /// </summary>
        const int VCHAR_SPACING = 20;

        /// <summary>
        /// Color and word pairs read from pipeContents.xml by loadLabelLegends; InitializeInterface
        /// copies each word into the combo box for its color, and words with other colors are kept
        /// here but shown nowhere.
        /// </summary>
        List<ColorWord> m_Words;
        /// <summary>
        /// Font used for measuring and drawing the label. setFontHeight replaces it whenever the
        /// font height changes, and the print handlers swap in a printer-sized font only for the
        /// length of one page.
        /// </summary>
        private Font m_Font;
        /// <summary>
        /// Vertical correction written by FontSupport.GetFontInInches through its ref parameter;
        /// the landscape drawers and PrintLetterPart subtract it when placing text vertically.
        /// </summary>
        private int m_VerticalFontOffset;
        /// <summary>
        /// Arrow images in the same order as m_IconImageList, so a list item's ImageIndex selects
        /// its arrow here too. Index 0 is the blank bitmap added in frmMain_Load, which the drawers
        /// skip by testing for an index above 0.
        /// </summary>
        List<SvgImage> m_Arrows;
        private ImageList m_IconImageList;
        /// <summary>
        /// Full path of the last file saved or opened; Save() writes there again while the file
        /// still exists.
        /// </summary>
        private string m_CurrentLabelFileName = string.Empty;
        /// <summary>
        /// Document for the pipe marker tab. SetUpPrintDocument replaces it with a new instance,
        /// and each print mode swaps which PrintPage and QueryPageSettings handlers it carries.
        /// </summary>
        PrintDocument m_PrintDocument;
        /// <summary>
        /// Host control whose XOffset and YOffset shift every printed page and the non-wrap
        /// landscape text.
        /// </summary>
        MainControl m_Main;
        /// <summary>
        /// Label height (across the pipe) in hundredths of an inch. In portrait it becomes the
        /// drawn width.
        /// </summary>
        private int m_DocHeight;
        /// <summary>
        /// Label length along the pipe in hundredths of an inch, for example 1200 for a 12 inch
        /// label; autoResize and setANSIISize write it and convertWidthToCurrentUnit shows it.
        /// </summary>
        private int m_DocWidth;
        /// <summary>
        /// Font height in hundredths of an inch, converted to a font by GetFontInInches after
        /// dividing by 96 for the screen or by 100 for the printer.
        /// </summary>
        private double m_FontSize;
        /// <summary>
        /// Unit the height, length and font text boxes were written in before the current
        /// selection, so cbUnits_SelectedIndexChanged can read them back in that unit before
        /// rewriting them.
        /// </summary>
        private MeasurementUnit m_PreviousUnit;
        /// <summary>
        /// Supply width for sign printing: the paper width of each piece, and the step between
        /// printed rows.
        /// </summary>
        private int m_SupplyWidth;
        /// <summary>
        /// Length of each max-length piece after SetupPrintMaxLength spreads the spare length over
        /// all pieces.
        /// </summary>
        private int m_SupplyHeight;
        /// <summary>
        /// Row cursor of sign printing. It survives across separate Print calls, so the next job
        /// resumes on the next row; the page handlers put it back to 0 after the last row.
        /// </summary>
        private int m_CurrentPrintRow;
        /// <summary>
        /// Column cursor of max-length sign printing, advanced by PrintSignMaxLength and reset with
        /// the row cursor.
        /// </summary>
        private int m_CurrentPrintCol;
        /// <summary>
        /// Format for every width measurement. The constructors taking a MainControl add
        /// MeasureTrailingSpaces, so a text ending in spaces is measured with them.
        /// </summary>
        StringFormat TrailingSpacesSF = StringFormat.GenericDefault;
        /// <summary>
        /// File names given on start; frmMain_Shown opens the first one that loads, and
        /// frmMain_Load waits for arrows when any are present.
        /// </summary>
        string[] m_Args;
        /// <summary>
        /// Rows of letter pages, the ceiling of m_DocHeight over m_SupplyWidth.
        /// </summary>
        int m_MaxPrintRows;
        /// <summary>
        /// Page position within a row of letter printing. With an arrow chosen, 0 and text length +
        /// 1 are the blank end pages and 1 to the text length are letters.
        /// </summary>
        int m_LetterIndex;
        /// <summary>
        /// Size of the widest single character of the text, used for letter page sizes and letter
        /// centring.
        /// </summary>
        SizeF m_LetterSize;
        int m_NumColumns;
        /// <summary>
        /// Fraction of the widest letter width used as a landscape letter page height: 0.7, or 0.8
        /// when the text holds an uppercase W.
        /// </summary>
        float m_CharacterShrink = 0.8f;
        /// <summary>
        /// Length repeated on both sides of a join between adjacent max-length pieces.
        /// </summary>
        int m_PrintSignOverlap;
        /// <summary>
        /// Rows of max-length pieces; with m_NumColumns it sets how many pages each row and the
        /// whole sign take.
        /// </summary>
        int m_NumRows;
        private string m_filename = string.Empty;
        /// <summary>
        /// Size option checked last among label-to-text, text-to-label and none;
        /// rbTextToLabel_CheckedChanged checks it again when it refuses portrait mode.
        /// </summary>
        private RadioButton m_LastCheckedSizeOption;
        /// <summary>
        /// Font size saved when pipe wrap is turned on without an ANSI diameter and put back when
        /// it is turned off.
        /// </summary>
        double m_NonPipeWrapHeight = 0f;
        /// <summary>
        /// Set by the page handlers when a row has ended but more rows remain on a real printer;
        /// callers keep calling Print while it is true, one job per row.
        /// </summary>
        bool m_PrintSignHasMoreRows;
        /// <summary>
        /// Marker colors drawn on screen and, with full color printing, on paper.
        /// txtText_TextChanged resets them to black on white and cbColor_SelectedIndexChanged takes
        /// them from the chosen combo box.
        /// </summary>
        private Color m_MarkerForeColor = Color.Black;
        private Color m_MarkerBackColor = Color.White;
        private object m_Lock = new object();
        /// <summary>
        /// Signalled at the end of bgwLoadArrows_DoWork; frmMain_Load waits on it, for up to ten
        /// seconds, only when files were given on start.
        /// </summary>
        private ManualResetEvent m_Waiter = new ManualResetEvent(initialState: false);
        /// <summary>
        /// Copies still to print when copies are made as separate Print calls. The setup methods
        /// copy it from the chosen printer settings and put the document's own Copies to 1.
        /// </summary>
        private int m_SpecialCopies = 1;
        /// <summary>
        /// True from BeginPrint to EndPrint. The drawers use it to choose black on white unless
        /// full color printing is set, and to scale text positions for the printer.
        /// </summary>
        private bool m_IsPrinting;
        /// <summary>
        /// Whether the page now being drawn goes to a print preview, set at the start of each
        /// PrintPage handler and cleared at its end.
        /// </summary>
        private bool m_IsPreview;
        /// <summary>
        /// Proxy returned by the MessageBox property below, created on first use.
        /// </summary>
        private MessageBoxProxy m_MessageBoxProxy;

        /// <summary>
        /// Font family chosen for the label. Setting it keeps the current size, saves the family
        /// name as the default, rebuilds the font from the font height text box, resizes the label
        /// and redraws the preview.
        /// </summary>
        public Font CurrentFont
        {
            get { return this.m_Font; }
            set
            {
                // The name is saved before the font is built, so the next start uses this family
                // even if the styles below fall back.
                Settings.Default.defaultFont = value.FontFamily.Name;
                if (MonoSupport.IsRunningOnMono)
                {
                    Settings.Default.SaveMono();
                }
                else
                {
                    Settings.Default.Save();
                }
                // A family without a bold face makes the Font constructor throw, so bold italic
                // and then the family's regular style are tried in turn.
                try
                {
                    m_Font = new Font(value.FontFamily, m_Font.Size, FontStyle.Bold);
                }
                catch
                {
                    try
                    {
                        m_Font = new Font(value.FontFamily, m_Font.Size, FontStyle.Bold | FontStyle.Italic);
                    }
                    catch
                    {
                        m_Font = new Font(value.FontFamily, m_Font.Size);
                    }
                }
                // Recomputes the size from txtFontHeight, so the font ends up at the size shown
                // there and not at the size of the font just built.
                setFontHeight();
                this.autoResize(this.CreateGraphics());
                this.pnlPreview.Refresh();
            }
        }

        #region Constructors

        /// <summary>
        /// Keeps the host control for the print offsets before building the interface.
        /// </summary>
        public frmMain(MainControl mc)
        {
            // Makes measured widths include trailing spaces, so autoResize leaves room for them on
            // the label.
            TrailingSpacesSF.FormatFlags |= StringFormatFlags.MeasureTrailingSpaces;
            this.m_Main = mc;
            InitializeInterface();
        }

        /// <summary>
        /// Builds the interface without a host control and without adding MeasureTrailingSpaces to
        /// the shared format.
        /// </summary>
        public frmMain()
        {
            InitializeInterface();
        }

        /// <summary>
        /// Like the MainControl constructor, and also keeps the file names that frmMain_Shown tries
        /// to open.
        /// </summary>
        public frmMain(MainControl mc, string[] args)
        {
            this.m_Args = args;
            TrailingSpacesSF.FormatFlags |= StringFormatFlags.MeasureTrailingSpaces;
            this.m_Main = mc;
            InitializeInterface();
        }
        #endregion

        /// <summary>
        /// Creates the default font, reads the legend words, creates the controls and the print
        /// document, selects the saved unit and fills the four color combo boxes. Setting the units
        /// data source and selection already runs cbUnits_SelectedIndexChanged, so m_PreviousUnit
        /// is cleared before InitializeComponent.
        /// </summary>
        private void InitializeInterface()
        {
            try
            {
                // A saved family without a bold face makes the constructor throw; the italic style
                // is tried instead.
                m_Font = new Font(Settings.Default.defaultFont, 10, FontStyle.Bold);
            }
            catch
            {
                m_Font = new Font(Settings.Default.defaultFont, 10, FontStyle.Italic);
            }
            // Reads the words now so they can be added to the combo boxes once InitializeComponent
            // has created them.
            loadLabelLegends();
            this.m_PreviousUnit = null;
            InitializeComponent();
            if (MonoSupport.IsRunningOnMono)
            {
                // On Mono the symbol list is drawn by lvSymbols_DrawItem, which paints the
                // selected tile with a translucent highlight.
                lvSymbols.OwnerDraw = true;
            }
            // The document starts in landscape on the preferred printer; Print and the preview
            // rebuild it through SetUpPrintDocument before use.
            this.m_PrintDocument = new PrintDocument();
            this.m_PrintDocument.PrintPage += this.m_PDoc_PrintPage;
            this.m_PrintDocument.BeginPrint += m_PrintDocument_BeginPrint;
            this.m_PrintDocument.EndPrint += this.m_PrintDocument_EndPrint;
            this.m_PrintDocument.DefaultPageSettings.Landscape = true;
            MonoSupport.AssignPreferredPrinter(this.m_PrintDocument.PrinterSettings, Settings.Default.preferredprinter);

            // The arrow wrap tab gets the same ANSI sizes and printer, so both tabs start from the
            // same settings.
            arrowWrap.PipeMarkerSizes = PipeMarkerSize.AnsiSizes;
            arrowWrap.InitializePrintDocument(Settings.Default.preferredprinter);

            // Binding the standard units selects the first one; the loop below then moves to the
            // saved unit by name, so the choice survives even if the unit objects differ between
            // runs.
            cbUnits.DataSource = MeasurementUnit.GetStandardUnits();
            if (oblavia.Properties.Settings.Default.defaultUnit != null)
            {
                foreach (MeasurementUnit unit in cbUnits.Items)
                {
                    if (String.Equals(unit.Name, oblavia.Properties.Settings.Default.defaultUnit.Name))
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
            // red fills fire quenching, yellow flammable, green other water and blue compressed
            // air; any other color is skipped. Index 0 of these combo boxes is treated as no
            // choice by cbColor_SelectedIndexChanged and resetCBText.
            foreach (ColorWord word in m_Words)
            {
                switch (word.Color)
                {
                    case "red":
                        cbFireQuenching.Items.Add(word.Word);
                        break;
                    case "yellow":
                        cbFlammable.Items.Add(word.Word);
                        break;
                    case "green":
                        cbOtherWater.Items.Add(word.Word);
                        break;
                    case "blue":
                        cbCompressedAir.Items.Add(word.Word);
                        break;
                }
            }
        }

        /// <summary>
        /// Clears the printing flag so later screen drawing uses the marker colors again; on Mono
        /// it also waits MonoSupport.PrintDelay after each job before the next Print call can
        /// begin.
        /// </summary>
        void m_PrintDocument_EndPrint(object sender, PrintEventArgs e)
        {
            m_IsPrinting = false;
            if (MonoSupport.IsRunningOnMono)
            {
                Thread.Sleep(MonoSupport.PrintDelay);
            }
        }

        /// <summary>
        /// Raised before the first page of each job, so each row job of a sign sets the flag again.
        /// </summary>
        void m_PrintDocument_BeginPrint(object sender, PrintEventArgs e)
        {
            m_IsPrinting = true;
        }

        /// <summary>
        /// Builds m_Words from pipeContents.xml in the startup folder; without that file the list
        /// stays empty and the color combo boxes get no words.
        /// </summary>
        private void loadLabelLegends()
        {
            string file = Path.Combine(Application.StartupPath, "pipeContents.xml");
            m_Words = new List<ColorWord>();
            if (File.Exists(file))
            {
                XmlTextReader reader = new XmlTextReader(file);
                // No resolver is set, so the reader fetches no external entities or schemas.
                reader.XmlResolver = null;
                while (reader.Read())
                {
                    // Every element except the root ColorCodes is one entry whose tag name is the
                    // color.
                    if (reader.NodeType == XmlNodeType.Element && reader.Name != "ColorCodes")
                    {
                        string color = reader.Name;
                        string word = String.Empty;
                        // The node after the start tag is taken as the word and upper-cased, so
                        // <red>water</red> gives color red and word WATER.
                        if (reader.Read())
                        {
                            word = reader.Value.ToUpperInvariant(); ;
                            m_Words.Add(new ColorWord(color, word));
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Calls print dialog then prints across multiple pages to achieve it being printed horizontally.
        /// </summary>
        public void Print()
        {
            // Tab 0 is the pipe marker, tab 1 the arrow wrap. The document is rebuilt before the
            // dialog so the dialog starts from the label's page size, orientation and zero
            // margins.
            if (tcPipeMarking.SelectedIndex == 0)
            {
                PrintDialog pDialog = new PrintDialog();
                pDialog.UseEXDialog = true;

                this.SetUpPrintDocument(this.m_PrintDocument.PrinterSettings.PrinterName);
                pDialog.Document = this.m_PrintDocument;
                pDialog.PrinterSettings.DefaultPageSettings.PaperSize = new PaperSize(this.m_PrintDocument.DefaultPageSettings.PaperSize.PaperName, this.m_PrintDocument.DefaultPageSettings.PaperSize.Width, this.m_PrintDocument.DefaultPageSettings.PaperSize.Height);
                pDialog.PrinterSettings.DefaultPageSettings.Landscape = this.m_PrintDocument.DefaultPageSettings.Landscape;
                pDialog.PrinterSettings.DefaultPageSettings.Margins.Left = this.m_PrintDocument.DefaultPageSettings.Margins.Left;
                pDialog.PrinterSettings.DefaultPageSettings.Margins.Top = this.m_PrintDocument.DefaultPageSettings.Margins.Top;
                pDialog.PrinterSettings.DefaultPageSettings.Margins.Right = this.m_PrintDocument.DefaultPageSettings.Margins.Right;
                pDialog.PrinterSettings.DefaultPageSettings.Margins.Bottom = this.m_PrintDocument.DefaultPageSettings.Margins.Bottom;

                // The first paper size of the current printer and its name are kept to tell, after
                // the dialog, whether another printer was picked.
                PaperSize defaultPriorType = this.m_PrintDocument.PrinterSettings.PaperSizes[0];
                string priorPrinterName = this.m_PrintDocument.PrinterSettings.PrinterName;
                if (pDialog.ShowDialog(this) == DialogResult.OK)
                {
                    // A valid printer chosen in the dialog becomes the saved preferred printer, as
                    // in SetUpPrintDocument.
                    if (this.m_PrintDocument.PrinterSettings.PrinterName != Settings.Default.preferredprinter && this.m_PrintDocument.PrinterSettings.IsValid)
                    {
                        Settings.Default.preferredprinter = this.m_PrintDocument.PrinterSettings.PrinterName;
                        if (MonoSupport.IsRunningOnMono)
                        {
                            Settings.Default.SaveMono();
                        }
                        else
                        {
                            Settings.Default.Save();
                        }
                    }
                    //if there was a change in printer, change the paper size
                    if (this.m_PrintDocument.PrinterSettings.PrinterName != priorPrinterName)
                    {
                        this.m_PrintDocument.DefaultPageSettings.PaperSize = this.m_PrintDocument.PrinterSettings.DefaultPageSettings.PaperSize;
                    }
                    //change paper size back if set on CUSTOM size pipe marking
                    if (defaultPriorType.Width == this.m_PrintDocument.PrinterSettings.PaperSizes[0].Width && defaultPriorType.Height == this.m_PrintDocument.PrinterSettings.PaperSizes[0].Height)
                    {
                        this.m_PrintDocument.DefaultPageSettings.PaperSize = this.m_PrintDocument.PrinterSettings.DefaultPageSettings.PaperSize;
                    }

                    // Printers that ExtendedPrint supports for this length print the label as
                    // pieces of the default maximum length. The loop runs one Print per row and
                    // then repeats all rows for each further copy: with 2 rows and 2 copies it
                    // prints rows 0, 1, 0 and 1, then m_SpecialCopies reaches 0 and it stops.
                    if (this.tcPipeMarking.SelectedIndex == 0 && ExtendedPrint.IsSupported(this.m_PrintDocument.PrinterSettings.PrinterName, this.m_DocWidth))
                    {
                        this.SetupPrintMaxLength(this.m_DocHeight, ExtendedPrint.DefaultMaxLength, ExtendedPrint.DefaultOverlap, this.m_PrintDocument.PrinterSettings);
                        //Send special code to printer for original and special driver to print continually
                        ExtendedPrint.ConfigureForExtendedPrint(this.m_PrintDocument.PrinterSettings);
                        do
                        {
                            this.m_PrintDocument.Print();
                        } while (this.m_PrintSignHasMoreRows || (this.m_SpecialCopies > 0 && --this.m_SpecialCopies > 0));
                        //end Send special code to printer for continual printing
                    }
                    else if (!MonoSupport.IsRunningOnMono && ExtendedPrint.IsPrinterSupported(this.m_PrintDocument.PrinterSettings.PrinterName))
                    {
                        // For these printers copies are separate jobs of one copy each; with 3
                        // copies the loop calls Print 3 times, as the pre-decrement goes 2, 1, 0.
                        this.m_SpecialCopies = this.m_PrintDocument.PrinterSettings.Copies;
                        this.m_PrintDocument.PrinterSettings.Copies = 1;
                        do
                        {
                            this.m_PrintDocument.Print();
                        } while (--this.m_SpecialCopies > 0);
                    }
                    else
                    {
                        this.m_PrintDocument.Print();
                    }
                }
                //if print document cancelled, can no longer print and need to refresh to restore
                else
                {
                    // A cancelled dialog gets the same paper size handling as an accepted one with
                    // an unchanged printer.
                    if (defaultPriorType.Width == this.m_PrintDocument.PrinterSettings.PaperSizes[0].Width && defaultPriorType.Height == this.m_PrintDocument.PrinterSettings.PaperSizes[0].Height)
                    {
                        this.m_PrintDocument.DefaultPageSettings.PaperSize = this.m_PrintDocument.PrinterSettings.DefaultPageSettings.PaperSize;
                    }
                }
            }
            else if (tcPipeMarking.SelectedIndex == 1)
            {
                arrowWrap.Print();
            }
        }

        /// <summary>
        /// Replaces m_PrintDocument with a new one for whole-label printing on the named printer:
        /// the saved or default printer, the landscape setting, a CUSTOM paper the size of the
        /// label, one copy and zero margins. Handlers attached to the old document are lost with
        /// it, which is why the whole-label handlers are attached here.
        /// </summary>
        private void SetUpPrintDocument(string printerName)
        {
            if (this.m_PrintDocument != null)
            { 
                this.m_PrintDocument.Dispose();
                this.m_PrintDocument = null;
            }
            this.m_PrintDocument = new PrintDocument();
            try
            {
                // A NullReferenceException here is only logged; the validity check below then
                // falls back to the default printer.
                this.m_PrintDocument.PrinterSettings.PrinterName = printerName;
            }
            catch (NullReferenceException)
            {
                ErrorLog.WriteToLog("Caught NullReference exception when attempting to set printer name.");
            }
            if (!this.m_PrintDocument.PrinterSettings.IsValid)
            {
                // A new PrintDocument uses the system default printer, so an unknown name is
                // replaced by that printer.
                this.m_PrintDocument.PrinterSettings.PrinterName = (new PrintDocument()).PrinterSettings.PrinterName;
            }
            if (this.m_PrintDocument.PrinterSettings.PrinterName != Settings.Default.preferredprinter && this.m_PrintDocument.PrinterSettings.IsValid)
            {
                Settings.Default.preferredprinter = this.m_PrintDocument.PrinterSettings.PrinterName;
                if (MonoSupport.IsRunningOnMono)
                {
                    Settings.Default.SaveMono();
                }
                else
                {
                    Settings.Default.Save();
                }
            }
            // The document is new, so these removals find nothing; the same sequence in the other
            // setups makes sure each handler is attached exactly once.
            this.UnregisterAllPrintPageHandlers();
            this.UnregisterAllQueryPageSettingsHandlers();
            this.m_PrintDocument.BeginPrint -= m_PrintDocument_BeginPrint;
            this.m_PrintDocument.EndPrint -= this.m_PrintDocument_EndPrint;
            this.m_PrintDocument.PrintPage += this.m_PDoc_PrintPage;
            this.m_PrintDocument.BeginPrint += m_PrintDocument_BeginPrint;
            this.m_PrintDocument.EndPrint += this.m_PrintDocument_EndPrint;
            // The job name shows the module name, followed by the open file name once a file is
            // loaded.
            if (string.Empty == this.m_filename)
            {
                this.m_PrintDocument.DocumentName = "DuraSuite - " + oblavia.PipeMarking.Properties.Resources.modulename;
            }
            else
            {
                this.m_PrintDocument.DocumentName = "DuraSuite - " + oblavia.PipeMarking.Properties.Resources.modulename + " - " + m_filename;
            }
            // On Mono with landscape checked neither branch applies and the new document keeps the
            // page default, so m_PDoc_PrintPage turns the label onto an upright page itself.
            if (!MonoSupport.IsRunningOnMono && this.rbLandscape.Checked)
            {
                this.m_PrintDocument.DefaultPageSettings.Landscape = true;
            }
            else if (this.rbPortrait.Checked)
            {
                this.m_PrintDocument.DefaultPageSettings.Landscape = false;
            }
            // PaperSize takes width then height, so the label length becomes the paper height: an
            // 800 by 200 label gives paper 200 wide and 800 tall, which landscape turns to 800 by
            // 200.
            this.m_PrintDocument.DefaultPageSettings.PaperSize =
                new PaperSize("CUSTOM", this.m_DocHeight, this.m_DocWidth);
            // Copies are always reset to 1 here; Print reads the dialog's copies after this point,
            // and QuickPrint's repeat loop therefore prints once.
            this.m_PrintDocument.PrinterSettings.Copies = 1;
            this.m_PrintDocument.DefaultPageSettings.PrinterSettings.Copies = 1;
            this.m_PrintDocument.DefaultPageSettings.Margins = new Margins(0, 0, 0, 0);
        }

        /// <summary>
        /// Uses the set printer name and previous configured settings to print the current sign.
        /// If the printer name isn't valid or configured or a problem with the current sign it won't work.
        /// </summary>
        public void QuickPrint()
        {
            // Prints with the current document and printer without a dialog. The extended path
            // keeps the document as it is and only sets up pieces; the other path first rebuilds
            // it as SetUpPrintDocument does.
            if (tcPipeMarking.SelectedIndex == 0)
            {
                if (ExtendedPrint.IsSupported(this.m_PrintDocument.PrinterSettings.PrinterName, this.m_DocWidth))
                {
                    this.SetupPrintMaxLength(this.m_DocHeight, ExtendedPrint.DefaultMaxLength, ExtendedPrint.DefaultOverlap, this.m_PrintDocument.PrinterSettings);
                    ExtendedPrint.ConfigureForExtendedPrint(this.m_PrintDocument.PrinterSettings);
                    do
                    {
                        this.m_PrintDocument.Print();
                    } while (this.m_PrintSignHasMoreRows || (this.m_SpecialCopies > 0 && --this.m_SpecialCopies > 0));
                }
                else
                {
                    SetUpPrintDocument(this.m_PrintDocument.PrinterSettings.PrinterName);

                    if (!MonoSupport.IsRunningOnMono && ExtendedPrint.IsPrinterSupported(this.m_PrintDocument.PrinterSettings.PrinterName))
                    {
                        this.m_SpecialCopies = this.m_PrintDocument.PrinterSettings.Copies;
                        this.m_PrintDocument.PrinterSettings.Copies = 1;
                        do
                        {
                            this.m_PrintDocument.Print();
                        } while (--this.m_SpecialCopies > 0);
                    }
                    else
                    {
                        this.m_PrintDocument.Print();
                    }
                }
            }
            else if (tcPipeMarking.SelectedIndex == 1)
            {
                arrowWrap.QuickPrint();
            }
        }

        /// <summary>
        /// Opens a print preview form with the current document.
        /// </summary>
        public void PrintPreview()
        {
            // Shows the pipe marker document in a preview form sized to the page plus 80 on each
            // side, shown at full zoom when that fits inside the parent and shrunk to the parent
            // otherwise. Extended printers are previewed as their pieces.
            if (tcPipeMarking.SelectedIndex == 0)
            {
                frmPrintPreview ppPreview = new frmPrintPreview();
                if (ExtendedPrint.IsSupported(this.m_PrintDocument.PrinterSettings.PrinterName, this.m_DocWidth))
                {
                    this.SetupPrintMaxLength(this.m_DocHeight, ExtendedPrint.DefaultMaxLength, ExtendedPrint.DefaultOverlap, this.m_PrintDocument.PrinterSettings);
                    ExtendedPrint.ConfigureForExtendedPrint(this.m_PrintDocument.PrinterSettings);
                    ppPreview.Document = this.m_PrintDocument;
                }
                else
                {
                    SetUpPrintDocument(this.m_PrintDocument.PrinterSettings.PrinterName);   
                    ppPreview.Document = this.m_PrintDocument;
                }
                // Landscape clamps width and height to the parent separately when the page plus
                // margin is too big.
                if (rbLandscape.Checked)
                {
                    ppPreview.Width = ppPreview.Document.DefaultPageSettings.Bounds.Width + 80;
                    ppPreview.Height = ppPreview.Document.DefaultPageSettings.Bounds.Height + 80;
                    if (ppPreview.Document.DefaultPageSettings.Bounds.Height + 80 < this.Parent.Height && ppPreview.Document.DefaultPageSettings.Bounds.Width + 80 < this.Parent.Width)
                    {
                        ppPreview.PrintPreviewControl.Zoom = 1;
                    }
                    else
                    {
                        if (ppPreview.Document.DefaultPageSettings.Bounds.Width + 80 > this.Parent.Width)
                        {
                            ppPreview.Width = this.Parent.Width;
                        }
                        if (ppPreview.Document.DefaultPageSettings.Bounds.Height + 80 > this.Parent.Height)
                        {
                            ppPreview.Height = this.Parent.Height;
                        }
                    }
                }
                else
                {
                    // Portrait clamps only the height and then keeps the page's aspect ratio: a
                    // 200 by 800 page in a 600 high parent gives height 600 and width 200 / 800 *
                    // 600 = 150.
                    ppPreview.Width = ppPreview.Document.DefaultPageSettings.Bounds.Width + 80;
                    ppPreview.Height = ppPreview.Document.DefaultPageSettings.Bounds.Height + 80;
                    if (ppPreview.Document.DefaultPageSettings.Bounds.Height + 80 < this.Parent.Height && ppPreview.Document.DefaultPageSettings.Bounds.Width + 80 < this.Parent.Width)
                    {
                        ppPreview.PrintPreviewControl.Zoom = 1;
                    }
                    else
                    {
                        if (ppPreview.Document.DefaultPageSettings.Bounds.Height + 80 > this.Parent.Height)
                        {
                            ppPreview.Height = this.Parent.Height;
                        }
                        ppPreview.Width = Convert.ToInt32(((float)ppPreview.Document.DefaultPageSettings.Bounds.Width / ppPreview.Document.DefaultPageSettings.Bounds.Height) * ppPreview.Height);
                    }
                }
                // A page of zero size shows a message instead of the dialog.
                // The preview swaps in its own print controller (Mono keeps it), so the one that
                // prints is put back for the signs printed on this document after the preview.
                PrintController printController = ppPreview.Document.PrintController;
                if (ppPreview.Document.DefaultPageSettings.Bounds.Width > 0 && ppPreview.Document.DefaultPageSettings.Bounds.Height > 0)
                    ppPreview.ShowDialog();
                else
                    MessageBox.Show(Localizable.NothingToPrint, oblavia.Localizable.PrintPreviewError);
                ppPreview.Document.PrintController = printController;
            }
            else if (tcPipeMarking.SelectedIndex == 1)
            {
                arrowWrap.PrintPreview();
            }
        }

        /// <summary>
        /// Print document object's print page event that draws the graphics and labels. Handles all pages that are being printed.
        /// </summary>
        /// <param name="sender">Object that sent the event.</param>
        /// <param name="e">Print page event arguments that contains needed information.</param>
        private void m_PDoc_PrintPage(object sender, PrintPageEventArgs e)
        {
            // Draws the whole label on one page. When the page is upright but the label is
            // landscape, the translate and turn map a label point (x, y) to page point (y, page
            // height - x), so the label runs up the page from the bottom edge.
            m_IsPreview = ((PrintDocument)sender).PrintController.IsPreview;
            if (MonoSupport.IsRunningOnMono && !m_IsPreview)
            {
                MonoSupport.PrintInPoints(e.Graphics);
            }
            if (!e.PageSettings.Landscape && this.rbLandscape.Checked)
            {
                e.Graphics.TranslateTransform(0, e.PageBounds.Height, MatrixOrder.Prepend);
                e.Graphics.RotateTransform(-90, MatrixOrder.Prepend);
            }
            // The host offsets are added after the turn, so they shift the label in its own
            // coordinates.
            e.Graphics.TranslateTransform(m_Main.XOffset, m_Main.YOffset);
            // Mono's print surface draws fonts at 96/100 of their size, so there the font is
            // sized from m_FontSize / 96 inches, as on screen and on the sign pages.
            double fontUnits = (MonoSupport.IsRunningOnMono && !m_IsPreview) ? 96 : 100;
            if (this.rbLandscape.Checked)
            {
                // GetFontInInches replaces both the font and the vertical offset for the printer's
                // graphics; the screen values are kept and restored after drawing so the preview
                // is unchanged.
                Font fontBefore = this.m_Font;
                int offsetBefore = m_VerticalFontOffset;
                m_Font = FontSupport.GetFontInInches(e.Graphics, this.m_Font, this.m_FontSize / fontUnits, ref m_VerticalFontOffset);
                DrawLabelLandscape(e.Graphics, 1);
                m_Font = fontBefore;
                m_VerticalFontOffset = offsetBefore;
            }
            else
            {
                Font fontBefore = this.m_Font;
                int offsetBefore = m_VerticalFontOffset;
                m_Font = FontSupport.GetFontInInches(e.Graphics, m_Font, m_FontSize / fontUnits, ref m_VerticalFontOffset);
                DrawLabelPortrait(e.Graphics, 1);
                m_Font = fontBefore;
                m_VerticalFontOffset = offsetBefore;
            }
            // Cleared so screen painting after the job is not treated as preview.
            m_IsPreview = false;
        }
        /// <summary>
        /// Shows print sign dialog if on pipe marking tab and configures printing.
        /// </summary>
        public void PrintSign()
        {
            // Asks for supply size and method, then prints the sign as letter pages or max-length
            // pieces; the arrow wrap tab has its own dialog.
            if (this.tcPipeMarking.SelectedTab == tpPipeMarker)
            {
                frmSupplySize frmSS = new frmSupplySize();
                frmSS.PrinterSettings.DefaultPageSettings.Landscape = this.rbLandscape.Checked;
                // Starts with a supply width equal to the label height, so one row covers the
                // label unless the user narrows it.
                frmSS.NewWidth = this.m_DocHeight;
                frmSS.DocHeight = this.m_DocHeight;
                frmSS.DocWidth = this.m_DocWidth;
                // The dialog receives the two setup methods and can call them to set up the
                // document for the sizes entered.
                frmSS.SetupPrintLetter = new frmSupplySize.SetupPrintSignDelegate(this.SetupPrintLetter);
                frmSS.SetupPrintMaxLength = new frmSupplySize.SetupPrintSignDelegate(this.SetupPrintMaxLength);
                //overwrite default values with the special settings for continually printed labels
                if (ExtendedPrint.IsPrinterSupported(frmSS.PrinterSettings.PrinterName))
                {
                    frmSS.NewLength = ExtendedPrint.DefaultMaxLength;
                    frmSS.NewOverlap = ExtendedPrint.DefaultOverlap;
                }
                if (frmSS.ShowDialog() == DialogResult.OK)
                {
                    if (frmSS.PrinterSettings != null)
                    {
                        Settings.Default.preferredprinter = frmSS.PrinterSettings.PrinterName;
                        if (MonoSupport.IsRunningOnMono)
                        {
                            Settings.Default.SaveMono();
                        }
                        else
                        {
                            Settings.Default.Save();
                        }
                    }
                    // Letter printing returns null when pipe wrap is on, and then nothing is
                    // printed. Both branches repeat Print per row and per copy as in Print.
                    if (frmSS.Method == frmSupplySize.SignPrintMethod.Letter)
                    {
                        PrintDocument printSign = SetupPrintLetter(frmSS.NewWidth, frmSS.NewLength, frmSS.NewOverlap, frmSS.PrinterSettings);
                        if (printSign != null)
                        {
                            do
                            {
                                printSign.Print();
                            } while (this.m_PrintSignHasMoreRows || (this.m_SpecialCopies > 0 && --this.m_SpecialCopies > 0));
                        }
                    }
                    else
                    {
                        PrintDocument printSign = SetupPrintMaxLength(frmSS.NewWidth, frmSS.NewLength, frmSS.NewOverlap, frmSS.PrinterSettings);
                        do
                        {
                            printSign.Print();
                        } while (this.m_PrintSignHasMoreRows || (this.m_SpecialCopies > 0 && --this.m_SpecialCopies > 0));
                    }
                }
            }
            else if (this.tcPipeMarking.SelectedTab == tpArrowWrap)
            {
                arrowWrap.PrintSign();
            }
        }

        /// <summary>
        /// Sets up max-length piece printing when the row and column counts are not needed.
        /// </summary>
        public PrintDocument SetupPrintMaxLength(int width, int length, int overlap, PrinterSettings settings)
        {
            int rows;
            int cols;
            return SetupPrintMaxLength(width, length, overlap, settings, out rows, out cols);
        }

        /// <summary>
        /// Sets up m_PrintDocument to print the label as pieces at most length long and width wide,
        /// with overlap repeated at each join, and returns it with the row and column counts. Every
        /// piece is printed by PrintSignMaxLength, one row per Print call on a real printer.
        /// </summary>
        public PrintDocument SetupPrintMaxLength(int width, int length, int overlap, PrinterSettings settings, out int rows, out int cols)
        {
            this.m_PrintDocument.PrinterSettings.PrinterName = settings.PrinterName;
            this.m_PrintDocument.PrinterSettings.PrintRange = settings.PrintRange;
            // Copies are moved to m_SpecialCopies and the document prints one copy per job,
            // because the callers repeat whole rows for each copy.
            this.m_SpecialCopies = settings.Copies;
            this.m_PrintDocument.PrinterSettings.Copies = 1;
            if (!this.m_PrintDocument.PrinterSettings.IsValid)
            {
                this.m_PrintDocument.PrinterSettings.PrinterName = (new PrintDocument()).PrinterSettings.PrinterName;
            }
            if (this.m_PrintDocument.PrinterSettings.PrinterName != Settings.Default.preferredprinter && this.m_PrintDocument.PrinterSettings.IsValid)
            {
                Settings.Default.preferredprinter = this.m_PrintDocument.PrinterSettings.PrinterName;
                if (MonoSupport.IsRunningOnMono)
                {
                    Settings.Default.SaveMono();
                }
                else
                {
                    Settings.Default.Save();
                }
            }
            // Leaves exactly one PrintPage and one QueryPageSettings handler for this mode,
            // whatever was attached before.
            this.UnregisterAllPrintPageHandlers();
            this.UnregisterAllQueryPageSettingsHandlers();
            m_PrintDocument.BeginPrint -= m_PrintDocument_BeginPrint;
            m_PrintDocument.EndPrint -= m_PrintDocument_EndPrint;
            this.m_PrintDocument.PrintPage += this.PrintSignMaxLength;
            m_PrintDocument.BeginPrint += m_PrintDocument_BeginPrint;
            m_PrintDocument.EndPrint += m_PrintDocument_EndPrint;
            this.m_PrintDocument.QueryPageSettings += this.PrintSignMaxLengthPageSettings;
            if (string.Empty == this.m_filename)
            {
                this.m_PrintDocument.DocumentName = "DuraSuite - " + oblavia.PipeMarking.Properties.Resources.modulename;
            }
            else
            {
                this.m_PrintDocument.DocumentName = "DuraSuite - " + oblavia.PipeMarking.Properties.Resources.modulename + " - " + m_filename;
            }
            // numLabels counts the pieces after the first, and the spare or missing length is
            // shared among all of them. Label 1000, length 400, overlap 50: ceil(600 / 350) = 2,
            // extraNeeded = 1000 - 1100 = -100, extraLength = -100 / 3 = -33, printLength = 367. A
            // label of 300 gives 0 pieces after the first and printLength 300.
            int numLabels = (int)Math.Ceiling((double)(m_DocWidth - length) / (length - overlap));
            int extraNeeded = m_DocWidth - (length + (length - overlap) * numLabels);
            //if more space is available then extra size
            int extraLength = extraNeeded / (numLabels+1);
            int printLength = length + extraLength;
            this.m_SupplyHeight = printLength; 
            this.m_SupplyWidth = width;
            this.m_PrintSignOverlap = overlap;
            // The pieces run along the label's length (m_DocWidth) and stack across its height.
            int workingHeight = this.m_DocHeight;
            int workingWidth = this.m_DocWidth;
            if (this.rbLandscape.Checked)
            {
                // Landscape counts ceil(m_DocWidth / printLength) columns and ceil(m_DocHeight /
                // width) rows. Portrait computes the same two quotients and assigns them the other
                // way round.
                this.m_NumColumns = (int)Math.Ceiling((double)workingWidth / this.m_SupplyHeight);
                // With the 367 pieces above, a 1000 long label needs ceil(1000 / 367) = 3 columns;
                // a label height of 300 on 200 wide supply needs ceil(1.5) = 2 rows.
                this.m_NumRows = (int)Math.Ceiling((double)workingHeight / this.m_SupplyWidth);
            }
            else
            {
                this.m_NumRows = (int)Math.Ceiling((double)workingWidth / this.m_SupplyHeight);
                this.m_NumColumns = (int)Math.Ceiling((double)workingHeight / this.m_SupplyWidth);
            }
            this.m_SupplyHeight = printLength;
            if (MonoSupport.IsRunningOnMono)
            {
                // Mono turns only the first page by the document's setting, so every piece is
                // printed upright and PrintMaxLengthPart turns the label onto it.
                this.m_PrintDocument.DefaultPageSettings.Landscape = false;
            }
            // Each piece's paper is the supply width across and printLength along, in hundredths
            // of an inch, with zero margins so drawing starts at the paper corner.
            this.m_PrintDocument.DefaultPageSettings.PaperSize = new PaperSize("DS_SignPrint", width, printLength);
            this.m_PrintDocument.DefaultPageSettings.Margins = new Margins(0, 0, 0, 0);
            // Cursors start at the first piece so the next Print begins the sign from its start.
            this.m_CurrentPrintRow = 0;
            this.m_CurrentPrintCol = 0;
            rows = this.m_NumRows;
            cols = this.m_NumColumns;
            return this.m_PrintDocument;
        }

        /// <summary>
        /// Leaves every page with the document's default settings, so all pieces use the paper set
        /// in SetupPrintMaxLength.
        /// </summary>
        private void PrintSignMaxLengthPageSettings(object sender, QueryPageSettingsEventArgs e)
        {
        }

        /// <summary>
        /// Prints one piece and moves the cursors. Landscape walks the columns of a row and then
        /// the next row, portrait walks rows first. In a preview every row goes into one job; on a
        /// printer each row ends the job and sets m_PrintSignHasMoreRows, so 3 columns and 2 rows
        /// become two jobs of 3 pages. After the last piece both cursors return to 0.
        /// </summary>
        private void PrintSignMaxLength(object sender, PrintPageEventArgs e)
        {
            m_IsPreview = ((PrintDocument)sender).PrintController.IsPreview;
            if (this.rbLandscape.Checked)
            {
                this.PrintMaxLengthPart(sender, e);
                this.m_CurrentPrintCol++;
                if (this.m_CurrentPrintCol < this.m_NumColumns)
                {
                    e.HasMorePages = true;
                }
                else
                {
                    this.m_CurrentPrintRow++;
                    if (this.m_CurrentPrintRow < this.m_NumRows)
                    {
                        this.m_CurrentPrintCol = 0;
                        if (m_IsPreview)
                        {
                            e.HasMorePages = true;
                        }
                        else
                        {
                            this.m_PrintSignHasMoreRows = true;
                            e.HasMorePages = false;
                        }
                    }
                    else
                    {
                        this.m_PrintSignHasMoreRows = false;
                        e.HasMorePages = false;
                        this.m_CurrentPrintRow = 0;
                        this.m_CurrentPrintCol = 0;
                    }
                }
            }
            else
            {
                this.PrintMaxLengthPart(sender, e);
                this.m_CurrentPrintRow++;
                if (this.m_CurrentPrintRow < this.m_NumRows)
                {
                    e.HasMorePages = true;
                }
                else
                {
                    this.m_CurrentPrintCol++;
                    if (this.m_CurrentPrintCol < this.m_NumColumns)
                    {
                        this.m_CurrentPrintRow = 0;
                        if (m_IsPreview)
                        {
                            e.HasMorePages = true;
                        }
                        else
                        {
                            this.m_PrintSignHasMoreRows = true;
                            e.HasMorePages = false;
                        }
                    }
                    else
                    {
                        this.m_PrintSignHasMoreRows = false;
                        e.HasMorePages = false;
                        this.m_CurrentPrintCol = 0;
                        this.m_CurrentPrintRow = 0;
                    }
                }
            }
            m_IsPreview = false;
        }

        /// <summary>
        /// Draws the part of the label that falls on the current piece by shifting the label under
        /// the page, inside a saved graphics state that is restored at the end.
        /// </summary>
        private void PrintMaxLengthPart(object sender, PrintPageEventArgs e)
        {
            GraphicsState sRestore = e.Graphics.Save();
            if (MonoSupport.IsRunningOnMono && !m_IsPreview)
            {
                MonoSupport.PrintInPoints(e.Graphics);
            }
            if (this.rbLandscape.Checked)
            {
                // The piece length is the page's long side; an upright page is turned first so the
                // label runs along its height.
                int pieceLength = e.PageBounds.Width;
                if (e.PageBounds.Height > e.PageBounds.Width)
                {
                    // Upright pieces (as Mono prints them) get the label turned onto them, as
                    // m_PDoc_PrintPage does.
                    e.Graphics.TranslateTransform(0, e.PageBounds.Height, MatrixOrder.Prepend);
                    e.Graphics.RotateTransform(-90, MatrixOrder.Prepend);
                    pieceLength = e.PageBounds.Height;
                }
                double roundingError = ExtendedPrint.CalculateRoundingError(e.PageSettings.PrinterSettings.PrinterName, pieceLength);
                // Each column moves the label left by one piece length less the overlap, so
                // adjacent pieces repeat m_PrintSignOverlap of the label. The ExtendedPrint
                // rounding error is taken off the piece length before stepping.
                e.Graphics.TranslateTransform(-1 * ((pieceLength - (float)roundingError) * this.m_CurrentPrintCol - this.m_PrintSignOverlap * this.m_CurrentPrintCol),
                    -1 * (this.m_SupplyWidth * this.m_CurrentPrintRow));
                DrawLabelLandscape(e.Graphics, 1);
            }
            else
            {
                // Portrait pieces stack along the label's length starting at its bottom. Label
                // 1000, page 367, overlap 50: row 0 shifts by -633 and shows 633 to 1000, row 1 by
                // -316 and shows 316 to 683, row 2 by 1 and shows the top.
                double roundingError = ExtendedPrint.CalculateRoundingError(e.PageSettings.PrinterSettings.PrinterName, e.PageBounds.Height);
                float row = this.m_CurrentPrintRow;
                float heightTranslation = (e.PageBounds.Height - (float)roundingError) * (row + 1);
                float overLapTranslation = this.m_PrintSignOverlap * row;
                // Columns step across by the full page width with no overlap.
                e.Graphics.TranslateTransform(-1 * (this.m_CurrentPrintCol * e.PageBounds.Width), 
                    -this.m_DocWidth + heightTranslation - overLapTranslation);
                DrawLabelPortrait(e.Graphics, 1);
            }
            e.Graphics.Restore(sRestore);
        }

        /// <summary>
        /// Sets up letter printing when the row and column counts are not needed.
        /// </summary>
        public PrintDocument SetupPrintLetter(int width, int length, int overlap, PrinterSettings settings)
        {
            int rows = 0;
            int cols = 0;
            return SetupPrintLetter(width, length, overlap, settings, out rows, out cols);
        }

        /// <summary>
        /// Sets up m_PrintDocument to print one character per page, each page as wide as the supply
        /// and as long as the widest letter allows, and returns it with the counts; with pipe wrap
        /// it warns and returns null with both counts 0.
        /// </summary>
        public PrintDocument SetupPrintLetter(int width, int length, int overlap, PrinterSettings settings, out int rows, out int cols)
        {
            if (this.cbPipeWrap.Checked)
            {
                MessageBox.Show(Localizable.PrintSignPerLetterWrapError, Localizable.PrintSignError, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                rows = 0;
                cols = 0;
                return null;
            }
            this.m_SupplyWidth = width;
            this.m_PrintDocument.PrinterSettings.PrinterName = settings.PrinterName;
            this.m_PrintDocument.PrinterSettings.PrintRange = settings.PrintRange;
            this.m_PrintDocument.DefaultPageSettings.Margins = new Margins(0, 0, 0, 0);
            this.m_SpecialCopies = settings.Copies;
            this.m_PrintDocument.PrinterSettings.Copies = 1;
            if (!this.m_PrintDocument.PrinterSettings.IsValid)
            {
                this.m_PrintDocument.PrinterSettings.PrinterName = (new PrintDocument()).PrinterSettings.PrinterName;
            }
            if (this.m_PrintDocument.PrinterSettings.PrinterName != Settings.Default.preferredprinter && this.m_PrintDocument.PrinterSettings.IsValid)
            {
                Settings.Default.preferredprinter = this.m_PrintDocument.PrinterSettings.PrinterName;
                if (MonoSupport.IsRunningOnMono)
                {
                    Settings.Default.SaveMono();
                }
                else
                {
                    Settings.Default.Save();
                }
            }
            this.UnregisterAllPrintPageHandlers();
            this.UnregisterAllQueryPageSettingsHandlers();
            this.m_PrintDocument.PrintPage += this.PrintSignLetter;
            this.m_PrintDocument.QueryPageSettings += this.PrintSignLetterPageSettings;
            if (string.Empty == this.m_filename)
            {
                this.m_PrintDocument.DocumentName = "DuraSuite - " + oblavia.PipeMarking.Properties.Resources.modulename;
            }
            else
            {
                this.m_PrintDocument.DocumentName = "DuraSuite - " + oblavia.PipeMarking.Properties.Resources.modulename + " - " + m_filename;
            }
            this.m_LetterSize = new SizeF(0, 0);
            // Each character is measured alone with the shared format, and the widest one sets
            // m_LetterSize for all pages; an empty text leaves it at zero.
            for (int i = 0; i < txtText.Text.Length; i++)
            {
                SizeF curSize = this.CreateGraphics().MeasureString(Convert.ToString(txtText.Text[i], CultureInfo.InvariantCulture), this.m_Font, 0, TrailingSpacesSF);
                if (curSize.Width > this.m_LetterSize.Width)
                {
                    this.m_LetterSize = curSize;
                }
            }
            if (MonoSupport.IsRunningOnMono)
            {
                // The factors below allow for the 1/6 em that GDI+ measures at either end of a
                // letter; Mono measures without it, so it is added and the letter fits its page.
                this.m_LetterSize.Width += this.m_Font.SizeInPoints * 96f / 72f / 3f;
            }
            // The test is case-sensitive, so only an uppercase W raises the fraction to 0.8.
            if (!txtText.Text.Contains("W"))
            {
                this.m_CharacterShrink = 0.7f;
            }
            else
            {
                this.m_CharacterShrink = 0.8f;
            }
            this.m_PrintDocument.PrinterSettings.Copies = 1;
            // Rows are rounded up: label height 300 on supply width 200 gives 1 with remainder
            // 100, so 2 rows.
            this.m_MaxPrintRows = this.m_DocHeight / this.m_SupplyWidth;
            if (this.m_DocHeight % this.m_SupplyWidth > 0)
            {
                m_MaxPrintRows++;
            }
            // With an arrow chosen each row gets a blank page before and after the letters;
            // without one, one extra column is counted because PrintLetterPart skips index 0 by
            // moving to index 1. For "AB" that is 4 pages with an arrow and 2 without.
            if (this.lvSymbols.SelectedItems.Count > 0 && this.lvSymbols.SelectedItems[0].Index > 0)
            {
                this.m_NumColumns = txtText.Text.Length + 2;
            }
            else
            {
                this.m_NumColumns = txtText.Text.Length + 1;
            }
            // Both cursors start at the first page of the first row.
            this.m_CurrentPrintRow = 0;
            this.m_LetterIndex = 0;
            if (MonoSupport.IsRunningOnMono)
            {
                // Mono keeps the document's paper for every page whatever QueryPageSettings sets,
                // so the letter page is the document's paper from the start.
                this.m_PrintDocument.DefaultPageSettings.Landscape = false;
                this.PrintSignLetterPageSettings(this.m_PrintDocument, new QueryPageSettingsEventArgs(this.m_PrintDocument.DefaultPageSettings));
            }
            // Without an arrow the reported column count is the text length, which is the number
            // of pages each row actually prints.
            rows = this.m_MaxPrintRows;
            if (this.lvSymbols.SelectedItems.Count > 0 && this.lvSymbols.SelectedItems[0].Index > 0)
            {
                cols = this.m_NumColumns;
            }
            else
            {
                cols = this.txtText.Text.Length;
            }
            return this.m_PrintDocument;
        }

        /// <summary>
        /// Sets the paper of each letter page: supply width across, and along the supply the widest
        /// letter width times m_CharacterShrink in landscape or the letter height times 0.75 in
        /// portrait. A 120 wide widest letter with fraction 0.8 gives a page 96 long.
        /// </summary>
        private void PrintSignLetterPageSettings(object sender, QueryPageSettingsEventArgs e)
        {
            int paperHeight = 0;
            if (this.rbLandscape.Checked)
            {
                paperHeight = Convert.ToInt32(this.m_LetterSize.Width * this.m_CharacterShrink);
            }
            else
            {
                paperHeight = Convert.ToInt32(this.m_LetterSize.Height * 0.75);
            }

            e.PageSettings.PaperSize = new PaperSize("LetterSize", this.m_SupplyWidth, paperHeight);
        }

        /// <summary>
        /// Prints the current page and handles moving across the document. Moves down the rows and then across to make sure pages print in a consistent order.
        /// </summary>
        /// <param name="sender">Object that sent the event.</param>
        /// <param name="e">Event arguments for print page event. Contains needed graphics context.</param>
        public void PrintSignLetter(object sender, PrintPageEventArgs e)
        {
            // Prints one letter page and moves along the row; at the row's end the next row starts
            // in the same job for a preview, or in the next Print call on a printer through
            // m_PrintSignHasMoreRows. After the last row both cursors return to 0.
            m_IsPreview = ((PrintDocument)sender).PrintController.IsPreview;
            this.PrintLetterPart(sender, e);

            this.m_LetterIndex++;
            if (this.m_LetterIndex < this.m_NumColumns)
            {
                e.HasMorePages = true;
            }
            else
            {
                this.m_CurrentPrintRow++;
                if (this.m_CurrentPrintRow < this.m_MaxPrintRows)
                {
                    this.m_LetterIndex = 0;
                    if (m_IsPreview)
                    {
                        e.HasMorePages = true;
                    }
                    else
                    {
                        this.m_PrintSignHasMoreRows = true;
                        e.HasMorePages = false;
                    }
                }
                else
                {
                    e.HasMorePages = false;
                    this.m_PrintSignHasMoreRows = false;
                    this.m_CurrentPrintRow = 0;
                    this.m_LetterIndex = 0;
                }
            }
            m_IsPreview = false;
        }

        /// <summary>
        /// Prints the current page.
        /// </summary>
        /// <param name="sender">Object that sent the event.</param>
        /// <param name="e">Event arguments for print page event. Contains needed graphics context.</param>
        public void PrintLetterPart(object sender, PrintPageEventArgs e)
        {
            // Mono hands every page the same Graphics, so its state is put back after each letter.
            GraphicsState sRestore = e.Graphics.Save();
            // Each letter page is printed with its own translation: landscape rows move up by the
            // supply width and portrait rows move left by it.
            if (MonoSupport.IsRunningOnMono && !m_IsPreview)
            {
                MonoSupport.PrintInPoints(e.Graphics);
            }
            if (MonoSupport.IsRunningOnMono && this.rbLandscape.Checked && e.PageBounds.Width > e.PageBounds.Height)
            {
                // A page that Mono hands over across the supply gets the letter turned onto it,
                // as m_PDoc_PrintPage does.
                e.Graphics.TranslateTransform(0, e.PageBounds.Height, MatrixOrder.Prepend);
                e.Graphics.RotateTransform(-90, MatrixOrder.Prepend);
            }
            if (this.m_Main != null)
            {
                e.Graphics.TranslateTransform(this.m_Main.XOffset, this.m_Main.YOffset);
            }
            if (this.rbLandscape.Checked)
            {
                e.Graphics.TranslateTransform(0, -1 * this.m_SupplyWidth * this.m_CurrentPrintRow);
            }
            else
            {
                e.Graphics.TranslateTransform(-1 * this.m_SupplyWidth * this.m_CurrentPrintRow, 0);
            }

            Point curPoint = new Point();
            StringFormat sf = new StringFormat();
            sf.Alignment = StringAlignment.Center;
            sf.LineAlignment = StringAlignment.Center;
            curPoint.X = 0;
            curPoint.Y = 0;
            // Without an arrow the index is bumped past 0 here, and PrintSignLetter's own
            // increment then carries on from the bumped value.
            if (this.m_LetterIndex == 0 || this.m_LetterIndex == this.txtText.Text.Length + 1)
            {
                if (!(this.lvSymbols.SelectedItems.Count > 0 && this.lvSymbols.SelectedItems[0].Index > 0))
                {
                    //always need to offset if the arrows aren't printing
                    this.m_LetterIndex++;
                }
            }
            // Index i draws character i - 1 in landscape; pages 0 and text length + 1 draw nothing
            // here.
            if (this.m_LetterIndex != 0 && this.m_LetterIndex < this.txtText.Text.Length + 1)
            {
                if (this.rbLandscape.Checked)
                {
                    // Each narrower letter is centred within the widest width, and the page is
                    // moved left by half the width the shrink fraction cut off. Widest 120,
                    // fraction 0.8 and a letter 100 wide give about -12.5 + 10 = -2.5 before
                    // rounding.
                    int offset = Convert.ToInt32(this.m_VerticalFontOffset * (m_IsPrinting ? 1.0416666f : 1f));
                    curPoint.X = Convert.ToInt32(((this.m_LetterSize.Width * (1 - this.m_CharacterShrink) * 0.5f) * -1.0416667f)
                        + (this.m_LetterSize.Width - this.CreateGraphics().MeasureString(Convert.ToString(this.txtText.Text[this.m_LetterIndex - 1]), this.m_Font, 0, TrailingSpacesSF).Width) / 2);
                    // Letters are centred across the label height by the font size, lifted by the
                    // font's vertical offset and by 1.5 percent of the font size.
                    curPoint.Y = Convert.ToInt32((this.m_DocHeight - m_FontSize) / 2) - offset - Convert.ToInt32((float)m_FontSize * .015f);
                    e.Graphics.DrawString(Convert.ToString(this.txtText.Text[this.m_LetterIndex - 1]), this.m_Font, Brushes.Black, curPoint);
                }
                else
                {
                    // Portrait pages take the letters from the end of the text, so page 1 gets the
                    // last letter, each centred in a box as wide as the label height.
                    curPoint.Y = Convert.ToInt32((e.PageSettings.PaperSize.Height - m_FontSize) / 2) + Convert.ToInt32((e.PageBounds.Height - m_LetterSize.Height) / 2);
                    Rectangle printBounds = new Rectangle(curPoint, new Size(this.m_DocHeight, Convert.ToInt32(this.m_LetterSize.Height)));
                    e.Graphics.DrawString(Convert.ToString(this.txtText.Text[this.txtText.Text.Length - m_LetterIndex]), this.m_Font, Brushes.Black, printBounds, sf);
                }
            }
            e.Graphics.Restore(sRestore);
        }

        #region Events

        /// <summary>
        /// Prepares the symbol list with its blank first entry, starts loading arrows, fills the
        /// ANSI sizes and selects the first of each combo box. Selecting diameter 0 runs
        /// setANSIISize, so the label starts at the first standard size.
        /// </summary>
        private void frmMain_Load(object sender, EventArgs e)
        {
            this.m_LastCheckedSizeOption = this.rbLabelToText;
            //bind arrows then load them
            if (MonoSupport.IsRunningOnMono)
            {
                lvSymbols.TileSize = new Size(TILE_SIZE, TILE_SIZE);
            }
            else
            {
                lvSymbols.TileSize = new Size(36, 36);
            }
            m_IconImageList = new ImageList();
            m_IconImageList.ImageSize = new Size(TILE_SIZE, TILE_SIZE);
            m_IconImageList.ColorDepth = ColorDepth.Depth32Bit;
            // The blank bitmap goes in at index 0 of m_Arrows, the image list and lvSymbols alike,
            // so later arrows keep matching indices across all three.
            m_Arrows = new List<SvgImage>();
            Image img = new Bitmap(TILE_SIZE, TILE_SIZE);
            lvSymbols.Items.Add(Localizable.NoArrow, 0);
            m_Arrows.Add((SvgImage)img);
            m_IconImageList.Images.Add("Blank", img);
            // When files are given on start the arrows must exist before frmMain_Shown opens them:
            // Mono loads them here on the UI thread, Windows uses the worker and waits for its
            // signal for up to ten seconds.
            if (MonoSupport.IsRunningOnMono && m_Args != null && m_Args.Length > 0)
            {
                loadArrows();
            }
            else
            {
                bgwLoadArrows.RunWorkerAsync();
                if (m_Args != null && m_Args.Length > 0)
                {
                    m_Waiter.WaitOne(10 * 1000, false);
                }
            }
            addANSIISizes();
            this.cbDiameter.SelectedIndex = 0;
            // Passing null moves all four color combo boxes to their first entry.
            this.resetCBText(null);
        }

        /// <summary>
        /// Fills the ANSII combo box with selections. Updates the display name.
        /// </summary>
        private void addANSIISizes()
        {
            // Binds the ANSI size list and shows each entry's PipeDiameterInch value.
            cbDiameter.DataSource = PipeMarkerSize.AnsiSizes;
            cbDiameter.DisplayMember = "PipeDiameterInch";
        }

        private void cbDiameter_SelectedIndexChanged(object sender, EventArgs e)
        {
            setANSIISize();
        }

        /// <summary>
        /// Sets the width, label height, and font size. Sets these based on the pipe marker size.
        /// </summary>
        private void setANSIISize( )
        {
            // Takes length, font and height from the chosen ANSI size, multiplied by 100. With
            // pipe wrap the height is three font heights, so a 1.25 inch font gives 375; otherwise
            // it is the size's label height. Font size is rounded to whole hundredths.
            int valueIndex = this.cbDiameter.SelectedIndex;
            if (valueIndex != -1)
            {
                this.m_DocWidth = Convert.ToInt32(((PipeMarkerSize)this.cbDiameter.SelectedItem).MinLength * 100);
                this.m_FontSize = Convert.ToInt32(((PipeMarkerSize)this.cbDiameter.SelectedItem).FontHeightInches * 100);
                if (this.cbPipeWrap.Checked)
                {
                    this.m_DocHeight = Convert.ToInt32(((PipeMarkerSize)this.cbDiameter.SelectedItem).FontHeightInches * 100 * 3);
                }
                else
                {
                    this.m_DocHeight = Convert.ToInt32(((PipeMarkerSize)this.cbDiameter.SelectedItem).LabelHeightInches * 100);
                }
                // autoResize may lengthen the label beyond the size's minimum; the text boxes are
                // then rewritten in the current unit, which runs their TextChanged handlers.
                this.autoResize(this.CreateGraphics());
                this.convertFontToCurrentUnit();
                this.convertHeightToCurrentUnit();
                this.convertWidthToCurrentUnit();
            }
        }

        /// <summary>
        /// Refreshes the current label and resizes the panel if label is auto resizing.
        /// </summary>
        /// <param name="sender">Object that sent the event.</param>
        /// <param name="e">Event arguments for text changed event.</param>
        private void txtText_TextChanged(object sender, EventArgs e)
        {
            // Any text change returns both tabs to black on white; cbColor_SelectedIndexChanged
            // sets the text before the colors so its colors are not undone here.
            m_MarkerForeColor = arrowWrap.WrapForeColor = Color.Black;
            m_MarkerBackColor = arrowWrap.WrapBackColor = Color.White;
            this.autoResize(this.CreateGraphics());
            this.pnlPreview.Refresh();
        }

        /// <summary>
        /// Determines new label size from words provided, keeps the same font and height, and resets the length of the label.
        /// </summary>
        /// <param name="g">Graphics control to use for measurments.</param>
        private void autoResize(Graphics g)
        {
            // Only label-to-text mode sizes the label; the other modes leave m_DocWidth as
            // entered. The result is the text's measured length plus room for arrows, and never
            // less than the chosen ANSI size's minimum length.
            if (this.rbLabelToText.Checked)
            {
                int offset = 0;
                // Arrow room is one font height with pipe wrap or one label height without, and
                // doubled when arrows are on both ends: label height 200 with both arrows adds
                // 400.
                if (this.lvSymbols.SelectedItems.Count > 0)
                {
                    if (this.lvSymbols.SelectedItems[0].Index > 0)
                    {
                        if (this.cbPipeWrap.Checked)
                        {
                            offset = m_Font.Height;
                        }
                        else
                        {
                            offset = m_DocHeight;
                        }
                    }
                    if (this.rbBoth.Checked)
                    {
                        offset *= 2;
                    }
                }
                if (this.rbLandscape.Checked)
                {
                    // A text measured 500 wide gives about 521 after scaling, 921 with the two
                    // arrows above, and 3 more with pipe wrap.
                    SizeF curSize = g.MeasureString(this.txtText.Text, this.m_Font, 0, TrailingSpacesSF);
                    if (this.cbPipeWrap.Checked)
                    {
                        m_DocWidth = Convert.ToInt32((curSize.Width * 1.0416666f) + offset + 3f);
                    }
                    else
                    {
                        m_DocWidth = Convert.ToInt32((curSize.Width * 1.0416666f) + offset);
                    }
                }
                else
                {
                    if (MonoSupport.IsRunningOnMono)
                    {
                        // Portrait measures the letters stacked; Mono measures on the screen
                        // graphics and scales, Windows measures on the printer's measurement
                        // graphics without scaling.
                        SizeF curSize = MeasureText.MeasureVerticalText(g, this.txtText.Text, this.m_Font, MeasureTextMethod.VerticalMethod3, VCHAR_SPACING);
                        m_DocWidth = Convert.ToInt32((curSize.Height * 1.0416666f) + offset);
                    }
                    else
                    {
                        SizeF curSize = MeasureText.MeasureVerticalText(this.m_PrintDocument.PrinterSettings.CreateMeasurementGraphics(), this.txtText.Text, this.m_Font, MeasureTextMethod.VerticalMethod2, VCHAR_SPACING);
                        m_DocWidth = Convert.ToInt32(curSize.Height + offset);
                    }
                }
                int comboSelection = this.cbDiameter.SelectedIndex;
                // Index 0 has no minimum applied; for other sizes a 12 inch minimum lifts a 921
                // label to 1200.
                if (comboSelection > 0 && ((PipeMarkerSize)this.cbDiameter.SelectedItem).MinLength * 100 > m_DocWidth)
                {
                    m_DocWidth = Convert.ToInt32(((PipeMarkerSize)this.cbDiameter.SelectedItem).MinLength * 100);
                }
                // Writing the length text runs txtLength_TextChanged, which reads the length back
                // and calls this method again.
                this.convertWidthToCurrentUnit();
            }
        }

        public void refreshLabel()
        {
            this.pnlPreview.Refresh();
        }

        /// <summary>
        /// Draws the label using the class member variables as configuration.
        /// </summary>
        /// <param name="g">Graphics control to draw with.</param>
        /// <param name="ratio">Ratio for previewing and printing.</param>
        private void DrawLabel(Graphics g, float ratio)
        {
            // Draws the label when each side is below 34100 and the area below 50,000,000 square
            // hundredths; larger labels get a message and a zero side clears the surface to white.
            if (m_DocHeight > 0 && m_DocWidth > 0 && m_DocHeight < 34100 && m_DocWidth < 34100 && m_DocHeight * m_DocWidth < 50000000)
            {
                try
                {
                    if (this.rbLandscape.Checked)
                    {
                        DrawLabelLandscape(g, ratio);
                    }
                    else
                    {
                        DrawLabelPortrait(g, ratio);
                    }
                }
                catch (Exception e)
                {
                    StringFormat sf = new StringFormat();
                    sf.LineAlignment = StringAlignment.Center;
                    sf.Alignment = StringAlignment.Center;
                    MessageBox.Show(e.StackTrace, e.Message);
                    g.Clear(Color.White);
                    g.DrawString("Label Sizes Greater than 5,000 Square Inches or More Than 342 Inches on a Side Cannot Be Displayed", new Font("arial", 30), Brushes.Black, this.pnlPreview.ClientRectangle, sf);
                }
            }
            else if (m_DocHeight > 0 && m_DocWidth > 0)
            {
                StringFormat sf = new StringFormat();
                sf.LineAlignment = StringAlignment.Center;
                sf.Alignment = StringAlignment.Center;
                g.Clear(Color.White);
                try
                {
                    // The message is scaled by the label size over the panel size so it still
                    // fills the panel after the paint transform.
                    g.ScaleTransform(m_DocWidth / this.pnlPreview.ClientRectangle.Width, m_DocHeight / this.pnlPreview.ClientRectangle.Height);
                    g.DrawString(Localizable.LabelTooLargeError, new Font("arial", 30), Brushes.Black, this.pnlPreview.ClientRectangle, sf);
                }
                catch (Exception e)
                {
                    if(!MonoSupport.IsRunningOnMono)
                    {
                        MessageBox.Show(string.Format(CultureInfo.CurrentCulture, Localizable.MonoSupplyWidthExceptionFormatted, e.Message));
                    }
                    else
                    {
                        g.Clear(Color.White);
                    }
                }
            }
            else
            {
                g.Clear(Color.White);
            }
        }

        /// <summary>
        /// Draws the text stretched across destRect's width at unchanged height: measured 400 wide
        /// into a 600 wide box scales by 1.5. The graphics state is saved and restored so the
        /// stretch does not reach later drawing.
        /// </summary>
        private void DrawText(Graphics g, string text, Font font, Brush brush, RectangleF destRect)
        {
            GraphicsState sRestore = g.Save();
            SizeF textSize = g.MeasureString(text, font);
            g.TranslateTransform(destRect.X, destRect.Y, MatrixOrder.Prepend);
            g.ScaleTransform(destRect.Width / textSize.Width, 1f, MatrixOrder.Prepend);
            if (MonoSupport.IsRunningOnMono)
            {
                if (this.rbLabelToText.Checked)
                {
                    g.Clip = new Region(new RectangleF(0, 0, destRect.Width, destRect.Height));
                }
                else
                {
                    g.ResetClip();
                }
            }
            g.DrawString(text, font, brush, 0, 0);
            g.Restore(sRestore);
        }

        /// <summary>
        /// Centres the text across destRect's width with its top at destRect.Y; the box height is
        /// not used.
        /// </summary>
        private void DrawTextCentered(Graphics g, string text, Font font, Brush brush, RectangleF destRect)
        {
            GraphicsState sRestore = g.Save();
            SizeF textSize = g.MeasureString(text, font);
            {
                g.TranslateTransform(destRect.X + (destRect.Width - textSize.Width) / 2, destRect.Y, MatrixOrder.Prepend);
            }
            g.DrawString(text, font, brush, 0, 0);
            g.Restore(sRestore);
        }

        /// <summary>
        /// Draws landscape label.
        /// </summary>
        /// <param name="g">Graphics to draw with.</param>
        /// <param name="ratio">Ratio for previewing and printing.</param>
        private void DrawLabelLandscape(Graphics g, float ratio)
        {
            // Draws a landscape label in label units, scaled by ratio when it is not 1.
            GraphicsState sRestore = g.Save();
            if (ratio != 1)
            {
                g.ScaleTransform(ratio, ratio, MatrixOrder.Prepend);
            }

            int sampleHeight = 0;
            Brush brush = null;
            Brush bkgrnd = null;
            ColorMap[] customMap = null;
            // On screen, or when full color printing is set, the marker colors are used and the
            // arrow map turns the image's white into the back color and black into the fore color.
            // Plain printing uses black on white, paints no background and leaves arrows unmapped.
            if(!m_IsPrinting || oblavia.Properties.Settings.Default.PrintFullColor)
            {
                brush = new SolidBrush(this.m_MarkerForeColor);
                bkgrnd = new SolidBrush(this.m_MarkerBackColor);
                customMap = new ColorMap[]
                    {
                        new ColorMap() { OldColor = Color.White, NewColor = this.m_MarkerBackColor },
                        new ColorMap() { OldColor = Color.Black, NewColor = this.m_MarkerForeColor }
                    };
                g.FillRectangle(bkgrnd, new RectangleF(0, 0, this.m_DocWidth, this.m_DocHeight));
            }
            else
            {
                brush = new SolidBrush(Color.Black);
                bkgrnd = new SolidBrush(Color.White);
            }

            // Pipe wrap prints a band of text one font height high along one edge and a copy
            // turned round along the other, with arrows in the corners.
            if (cbPipeWrap.Checked)
            {
                if (lvSymbols.SelectedItems.Count > 0 && lvSymbols.SelectedItems[0].Index > 0)
                {
                    // Wrap arrows are one font height square less the margin. Left or both places
                    // them at the left end of both bands, right or both at the right end, each 10
                    // in from the corner.
                    sampleHeight = m_Font.Height;
                    if (rbBoth.Checked || rbLeft.Checked)
                        g.DrawImage(this.m_Arrows[lvSymbols.SelectedItems[0].ImageIndex], new Rectangle(10, 10, sampleHeight - VCHAR_SPACING, sampleHeight - VCHAR_SPACING), customMap);
                    if (rbBoth.Checked || rbLeft.Checked)
                        g.DrawImage(this.m_Arrows[lvSymbols.SelectedItems[0].ImageIndex], new Rectangle(10, m_DocHeight - sampleHeight + 10, sampleHeight - VCHAR_SPACING, sampleHeight - VCHAR_SPACING), customMap);
                    if (rbBoth.Checked || rbRight.Checked)
                        g.DrawImage(this.m_Arrows[lvSymbols.SelectedItems[0].ImageIndex], new Rectangle(m_DocWidth - (sampleHeight - 10), 10, sampleHeight - VCHAR_SPACING, sampleHeight - VCHAR_SPACING), customMap);
                    if (rbBoth.Checked || rbRight.Checked)
                        g.DrawImage(this.m_Arrows[lvSymbols.SelectedItems[0].ImageIndex], new Rectangle(m_DocWidth - (sampleHeight - 10), m_DocHeight - sampleHeight + 10, sampleHeight - VCHAR_SPACING, sampleHeight - VCHAR_SPACING), customMap);
                }
                
                PointF curPoint = PointF.Empty;
                SizeF sizeOfString = g.MeasureString(txtText.Text, m_Font, 0, TrailingSpacesSF);
                if (rbBoth.Checked || rbRight.Checked)
                    curPoint.X = 0f;
                else if (rbLeft.Checked)
                    curPoint.X = sampleHeight;
                // With the top pipe option the first band sits at the bottom edge, so after the
                // half turn its copy lands on the top edge.
                if (this.cbTopPipe.Checked)
                {
                    curPoint.Y = m_DocHeight - m_Font.Height;
                }
                else
                {
                    curPoint.Y = 0;
                }
                // Text-to-label stretches both copies across the space between the arrows;
                // label-to-text centres them.
                if (this.rbTextToLabel.Checked)
                {
                    if (txtText.Text != string.Empty)
                    {
                        if (rbBoth.Checked || rbLeft.Checked)
                        {
                            curPoint.X = sampleHeight;
                        }
                        else
                        {
                            curPoint.X = 0f;
                        }
                        if (rbBoth.Checked)
                            DrawText(g, txtText.Text, m_Font, brush, new RectangleF(curPoint, new SizeF(m_DocWidth - sampleHeight * 2, sizeOfString.Height)));
                        else
                            DrawText(g, txtText.Text, m_Font, brush, new RectangleF(curPoint, new SizeF(m_DocWidth - sampleHeight, sizeOfString.Height)));
                        // Rotating and then shifting by the full label size maps each point (x, y)
                        // to (m_DocWidth - x, m_DocHeight - y). The second copy therefore appears
                        // upside down at the opposite edge.
                        g.RotateTransform(180f);
                        g.TranslateTransform(-1 * this.m_DocWidth, -1 * this.m_DocHeight);
                        if (rbLeft.Checked)
                            curPoint.X = 0f;
                        else if (rbRight.Checked)
                            curPoint.X = sampleHeight;

                        if (rbBoth.Checked)
                            DrawText(g, txtText.Text, m_Font, brush, new RectangleF(curPoint, new SizeF(m_DocWidth - sampleHeight * 2, sizeOfString.Height)));
                        else
                            DrawText(g, txtText.Text, m_Font, brush, new RectangleF(curPoint, new SizeF(m_DocWidth - sampleHeight, sizeOfString.Height)));
                    }
                }
                else
                {
                    if (rbBoth.Checked)
                        DrawTextCentered(g, txtText.Text, m_Font, brush, new RectangleF(curPoint, new SizeF(m_DocWidth, m_Font.Height)));
                    else
                    {
                        // With one arrow the text is centred in the length left over beside it and
                        // drawn in a box as wide as itself.
                        curPoint.X += (m_DocWidth - sampleHeight - g.MeasureString(txtText.Text, m_Font, 0, TrailingSpacesSF).Width) / 2;
                        DrawTextCentered(g, txtText.Text, m_Font, brush, new RectangleF(curPoint, new SizeF(sizeOfString.Width, m_Font.Height)));
                    }
                    g.RotateTransform(180f);
                    g.TranslateTransform(-1 * this.m_DocWidth, -1 * this.m_DocHeight);
                    if (rbLeft.Checked)
                        curPoint.X = 0f;
                    else if (rbRight.Checked)
                        curPoint.X = sampleHeight;
                    if (rbBoth.Checked)
                        DrawTextCentered(g, txtText.Text, m_Font, brush, new RectangleF(curPoint, new SizeF(m_DocWidth, m_Font.Height)));
                    else
                    {
                        curPoint.X += (m_DocWidth - sampleHeight - g.MeasureString(txtText.Text, m_Font, 0, TrailingSpacesSF).Width) / 2;
                        DrawTextCentered(g, txtText.Text, m_Font, brush, new RectangleF(curPoint, new SizeF(sizeOfString.Width, m_Font.Height)));
                    }
                }

            }
            else
            {
                // Without pipe wrap each arrow is a square as tall as the label less the margin:
                // label height 200 gives a 180 square at 10 from the left end, or 190 from the
                // right end.
                if (lvSymbols.SelectedItems.Count > 0 && lvSymbols.SelectedItems[0].Index > 0)
                {
                    sampleHeight = m_DocHeight;
                    if (rbBoth.Checked || rbLeft.Checked)
                        g.DrawImage(this.m_Arrows[lvSymbols.SelectedItems[0].ImageIndex], new Rectangle(10, 10, sampleHeight - VCHAR_SPACING, sampleHeight - VCHAR_SPACING), customMap);
                    if (rbBoth.Checked || rbRight.Checked)
                        g.DrawImage(this.m_Arrows[lvSymbols.SelectedItems[0].ImageIndex], new Rectangle(m_DocWidth - (sampleHeight - 10), 10, sampleHeight - VCHAR_SPACING, sampleHeight - VCHAR_SPACING), customMap);
                }
                PointF curPoint = PointF.Empty;
                // The text is centred vertically by the height of the letter M, and the font's
                // vertical offset is taken off; both are scaled while printing.
                GlyphMetrics gmM = MeasureText.MeasureCharacter(g, 'M', m_Font, FontSupport.MeasureMethod);
                float correction = gmM.Height * (m_IsPrinting ? 1.0416666f : 1f);
                curPoint.Y = ((float)m_DocHeight - correction) / 2 - m_VerticalFontOffset * (m_IsPrinting ? 1.0416666f : 1f);
                if (rbBoth.Checked || rbLeft.Checked)
                    curPoint.X = sampleHeight;
                else
                    curPoint.X = 0;
                // The host offsets are added to the text position only; the arrows are drawn
                // without them.
                curPoint.Y += m_Main.YOffset;
                curPoint.X += m_Main.XOffset;
                if (txtText.Text != string.Empty)
                {
                    if (rbTextToLabel.Checked)
                    {
                        SizeF textSize = g.MeasureString(txtText.Text, m_Font, 0, TrailingSpacesSF);
                        if (rbBoth.Checked)
                        {
                            // Text is stretched only when some length is left between the arrows;
                            // otherwise nothing is drawn.
                            if (m_DocWidth - (sampleHeight * 2) > 0)
                                DrawText(g, txtText.Text, m_Font, brush, new RectangleF(curPoint, new SizeF(m_DocWidth - sampleHeight * 2, textSize.Height)));
                        }
                        else
                        {
                            if (m_DocWidth - (sampleHeight) > 0)
                                DrawText(g, txtText.Text, m_Font, brush, new RectangleF(curPoint, new SizeF(m_DocWidth - sampleHeight, textSize.Height)));
                        }
                    }
                    else
                    {
                        // Label-to-text centres the text in the length left beside the arrows.
                        RectangleF bounds = RectangleF.Empty;
                        if (rbBoth.Checked)
                            bounds = new RectangleF(curPoint, new SizeF(m_DocWidth - 2 * sampleHeight, m_DocHeight));
                        else
                            bounds = new RectangleF(curPoint, new SizeF(m_DocWidth - sampleHeight, m_DocHeight));
                        DrawTextCentered(g, txtText.Text, m_Font, brush, bounds);
                    }
                }
            }
            bkgrnd.Dispose();
            brush.Dispose();
            g.Restore(sRestore);
        }

        /// <summary>
        /// Draw a portrait style label.
        /// </summary>
        /// <param name="g">Graphics to draw with.</param>
        /// <param name="ratio">Ratio for previewing and printing.</param>
        private void DrawLabelPortrait(Graphics g, float ratio)
        {
            // Draws the label standing up: m_DocHeight wide and m_DocWidth tall, letters stacked
            // one per line, arrows at the top and bottom ends.
            GraphicsState sRestore = g.Save();
            if (ratio != 1)
            {
                g.ScaleTransform(ratio, ratio, MatrixOrder.Prepend);
            }
            Brush brush = null;
            Brush backgroundBrush = null;
            ColorMap[] customMap = null;
            if (!m_IsPrinting || oblavia.Properties.Settings.Default.PrintFullColor )
            {
                brush = new SolidBrush(this.m_MarkerForeColor);
                backgroundBrush = new SolidBrush(this.m_MarkerBackColor);
                customMap = new ColorMap[]
                    {
                        new ColorMap() { OldColor = Color.White, NewColor = this.m_MarkerBackColor },
                        new ColorMap() { OldColor = Color.Black, NewColor = this.m_MarkerForeColor }
                    };
                g.FillRectangle(backgroundBrush, new Rectangle(0,0,this.m_DocHeight,this.m_DocWidth));
            }
            else
            {
                brush = new SolidBrush(Color.Black);
                backgroundBrush = new SolidBrush(Color.White);
            }

            // Windows and Mono measure letters by different methods, the same ones autoResize
            // uses, so drawn and measured heights agree.
            MeasureTextMethod method;
            if (!MonoSupport.IsRunningOnMono)
            {
                method = MeasureTextMethod.VerticalMethod2;
            }
            else
            {
                method = MeasureTextMethod.VerticalMethod3;
            }
            PointF curPoint = PointF.Empty;
            int sampleHeight = 0;

            if (cbPipeWrap.Checked)
            {
                if (lvSymbols.SelectedItems.Count > 0 && lvSymbols.SelectedItems[0].Index > 0)
                {
                    
                    sampleHeight = m_Font.Height;
                   
                    // In portrait the left option is shown as Top and right as Bottom, so these
                    // place the wrap arrows in both top corners or both bottom corners.
                    if (rbBoth.Checked || rbLeft.Checked) // Need Left for the all conditions ONLY
                        g.DrawImage(this.m_Arrows[lvSymbols.SelectedItems[0].ImageIndex], new Rectangle(10, 10, sampleHeight - VCHAR_SPACING, sampleHeight - VCHAR_SPACING), customMap);
                    if (rbBoth.Checked || rbLeft.Checked) // Need Left for the all conditions ONLY
                        g.DrawImage(this.m_Arrows[lvSymbols.SelectedItems[0].ImageIndex], new Rectangle(m_DocHeight - (sampleHeight - 10), 10, sampleHeight - VCHAR_SPACING, sampleHeight - VCHAR_SPACING), customMap);
                    if (rbBoth.Checked || rbRight.Checked) // Need Right for the all conditions ONLY
                        g.DrawImage(this.m_Arrows[lvSymbols.SelectedItems[0].ImageIndex], new Rectangle(10, m_DocWidth - (sampleHeight - 10), sampleHeight - VCHAR_SPACING, sampleHeight - VCHAR_SPACING), customMap);
                    if (rbBoth.Checked || rbRight.Checked) // Need Right for the all conditions ONLY
                        g.DrawImage(this.m_Arrows[lvSymbols.SelectedItems[0].ImageIndex], new Rectangle(m_DocHeight - (sampleHeight - 10), m_DocWidth - (sampleHeight - 10), sampleHeight - VCHAR_SPACING, sampleHeight - VCHAR_SPACING), customMap);
                }
                SizeF textSize = MeasureText.MeasureVerticalText(g, this.txtText.Text, m_Font, method, VCHAR_SPACING);
                // Text starts centred in the length the arrows leave free. Label 1000, arrow 200
                // and text 400: top arrow starts at (1000 + 200 - 400) / 2 = 400, both at 200 +
                // 200 = 400, bottom only at 200, none at 300.
                if (lvSymbols.SelectedItems.Count > 0 && lvSymbols.SelectedItems[0].Index != 0)
                {
                    if (rbLeft.Checked)
                        curPoint.Y = (m_DocWidth + sampleHeight - textSize.Height) / 2f;
                    else if (rbBoth.Checked)
                        curPoint.Y = sampleHeight + (m_DocWidth - sampleHeight * 2 - textSize.Height) / 2f;
                    else
                        curPoint.Y = (m_DocWidth - sampleHeight - textSize.Height) / 2f;
                }
                else
                {
                    curPoint.Y = (m_DocWidth - textSize.Height) / 2f;
                }
                // Spaces advance by the height of '['. Other letters are moved up by the gap
                // between ascent and ink top so the ink starts at curPoint, then down by that gap
                // plus glyph height and spacing, a net step of glyph height plus 20.
                foreach (char c in txtText.Text)
                {
                    if (char.IsWhiteSpace(c))
                    {
                        GlyphMetrics gmSpace = MeasureText.MeasureCharacter(g, '[', m_Font, method);
                        curPoint.Y += gmSpace.Height;
                    }
                    else
                    {
                        GlyphMetrics gm = MeasureText.MeasureCharacter(g, c, m_Font, method);
                        curPoint.Y -= (gm.Ascent - gm.HorizontalBearingY);
                        // Pipe wrap draws each letter twice, centred in the left and right halves
                        // of the label width.
                        DrawTextCentered(g, c.ToString(CultureInfo.InvariantCulture), m_Font, brush, new RectangleF(curPoint, new SizeF(m_DocHeight / 2f, gm.Height)));
                        DrawTextCentered(g, c.ToString(CultureInfo.InvariantCulture), m_Font, brush, new RectangleF(new PointF(m_DocHeight / 2f, curPoint.Y), new SizeF(m_DocHeight / 2f, gm.Height)));
                        curPoint.Y += gm.Height + (gm.Ascent - gm.HorizontalBearingY) + VCHAR_SPACING;
                    }
                }
            }
            else
            {
                if (lvSymbols.SelectedItems.Count > 0 && lvSymbols.SelectedItems[0].Index > 0)
                {
                    sampleHeight = m_DocHeight;
                    if (rbBoth.Checked || rbLeft.Checked) // Need Left for the all conditions ONLY
                        g.DrawImage(this.m_Arrows[lvSymbols.SelectedItems[0].ImageIndex], new Rectangle(10, 10, sampleHeight - VCHAR_SPACING, sampleHeight - VCHAR_SPACING), customMap);
                    if (rbBoth.Checked || rbRight.Checked) // Need Right for the all conditions ONLY
                        g.DrawImage(this.m_Arrows[lvSymbols.SelectedItems[0].ImageIndex], new Rectangle(10, m_DocWidth - (sampleHeight - 10), sampleHeight - VCHAR_SPACING, sampleHeight - VCHAR_SPACING), customMap);
                }
                
                SizeF textSize = MeasureText.MeasureVerticalText(g, this.txtText.Text, m_Font, method, VCHAR_SPACING);
                if (lvSymbols.SelectedItems.Count > 0 && lvSymbols.SelectedItems[0].Index != 0)
                {
                    if (rbLeft.Checked)
                        curPoint.Y = (m_DocWidth + sampleHeight - textSize.Height) / 2f;
                    else if (rbBoth.Checked)
                        curPoint.Y = sampleHeight + (m_DocWidth - sampleHeight * 2 - textSize.Height) / 2f;
                    else
                        curPoint.Y = (m_DocWidth - sampleHeight - textSize.Height) / 2f;
                }
                else
                {
                    curPoint.Y = (m_DocWidth - textSize.Height) / 2f;
                }
                foreach (char c in txtText.Text)
                {
                    if (char.IsWhiteSpace(c))
                    {
                        GlyphMetrics gmSpace = MeasureText.MeasureCharacter(g, '[', m_Font, method);
                        curPoint.Y += gmSpace.Height;
                    }
                    else
                    {
                        GlyphMetrics gm = MeasureText.MeasureCharacter(g, c, m_Font, method);
                        curPoint.Y -= (gm.Ascent - gm.HorizontalBearingY);
                        DrawTextCentered(g, c.ToString(CultureInfo.InvariantCulture), m_Font, brush, new RectangleF(curPoint, new SizeF(m_DocHeight, gm.Height)));
                        curPoint.Y += gm.Height + (gm.Ascent - gm.HorizontalBearingY) + VCHAR_SPACING;
                    }
                }
            }
            backgroundBrush.Dispose();
            brush.Dispose();
            g.Restore(sRestore);
        }
        #endregion

        /// <summary>
        /// Rebuilds the font from the new height, then resizes and redraws.
        /// </summary>
        private void txtFontHeight_TextChanged(object sender, EventArgs e)
        {
            this.setFontHeight();
            this.autoResize(this.CreateGraphics()); 
            this.pnlPreview.Refresh();
        }

        /// <summary>
        /// Reads the font height in the current unit; an empty, unparsable or non-positive value
        /// changes nothing. Otherwise m_FontSize is converted to hundredths of an inch and the font
        /// is rebuilt for the form's graphics at m_FontSize / 96 inches.
        /// </summary>
        private void setFontHeight()
        {
            double fontHeight = 0.0;
            double.TryParse(this.txtFontHeight.Text, out fontHeight);
            if (fontHeight > 0)
            {
                int unitSelection = this.cbUnits.SelectedIndex;
                if (unitSelection != -1)
                {
                    convertFontHeight((MeasurementUnit)this.cbUnits.SelectedItem);
                }
                try
                {
                    this.m_Font = FontSupport.GetFontInInches(this.CreateGraphics(), this.m_Font, this.m_FontSize / 96, ref m_VerticalFontOffset);
                }
                catch (Exception ex)
                {
                    throw ex;
                }
            }
        }
        /// <summary>
        /// Updates the document length and auto sizes ( if configured ).
        /// </summary>
        /// <param name="sender">Object that sent the event.</param>
        /// <param name="e">Event arguments for text changed event.</param>
        private void txtLength_TextChanged(object sender, EventArgs e)
        {
            // The entered length is read even in label-to-text mode, where autoResize then
            // replaces it with the fitted length.
            int unitSelection = this.cbUnits.SelectedIndex;
            if (unitSelection != -1)
            {
                convertWidth((MeasurementUnit)this.cbUnits.SelectedItem);
            }
            this.autoResize(this.CreateGraphics());
            this.pnlPreview.Refresh();
        }

        /// <summary>
        /// Updates the units of measurement.
        /// </summary>
        /// <param name="sender">Object that sent the event.</param>
        /// <param name="e">Event arguments for index changed event.</param>
        private void cbUnits_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Reads each text box in the unit it was written in, then rewrites it in the new unit.
            // A value still at zero is read in the first unit instead. With a previous unit of 72
            // per inch, a height of 3 becomes 3 / 72 * 100, about 4.17, stored as 4.
            int unitSelection = this.cbUnits.SelectedIndex;
            if (unitSelection != -1)
            {
                this.lblConversion.Text = ((MeasurementUnit)this.cbUnits.SelectedItem).GetPointsPerInchText();
                if (this.m_DocHeight == 0)
                {
                    this.convertHeight((MeasurementUnit)cbUnits.Items[0]);
                }
                else if (null != m_PreviousUnit)
                {
                    convertHeight(m_PreviousUnit);
                }
                if (this.m_DocWidth == 0)
                {
                    this.convertWidth((MeasurementUnit)cbUnits.Items[0]);
                }
                else if (null != m_PreviousUnit)
                {
                    convertWidth(m_PreviousUnit);
                }
                if (this.m_FontSize == 0)
                {
                    this.convertFontHeight((MeasurementUnit)cbUnits.Items[0]);
                }
                else if (null != m_PreviousUnit)
                {
                    this.convertFontHeight(m_PreviousUnit);
                }
                this.convertFontToCurrentUnit();
                this.convertHeightToCurrentUnit();
                this.convertWidthToCurrentUnit();
                // The new unit is remembered only after the boxes are rewritten, so the next
                // change reads them in this one.
                m_PreviousUnit = (MeasurementUnit)this.cbUnits.SelectedItem;
            }
        }

        /// <summary>
        /// Performs the conversion to points for the height member variable using the MeasurementUnit passed to it.
        /// </summary>
        /// <param name="mUnit">MeasurementUnit object which defines how many points are in one of that unit.</param>
        /// <returns>True if conversion succeeded. False if conversion failed.</returns>
        private bool convertHeight(MeasurementUnit mUnit)
        {
            // Divides the entered height by the unit's PointsPerInch and multiplies by 100, taking
            // the absolute value; unparsable text gives 0. Conversion rounds to the nearest whole
            // hundredth, and a value too large for an int leaves m_DocHeight unchanged and returns
            // false.
            if (this.cbUnits.SelectedIndex != -1)
            {
                float newHeight;
                float.TryParse(this.txtHeight.Text, out newHeight);
                newHeight = Math.Abs(newHeight) / mUnit.PointsPerInch * 100;
                try
                {
                    this.m_DocHeight = Convert.ToInt32(newHeight);
                }
                catch
                {
                    return false;
                }
                return true;
            }
            return false;
        }

        /// <summary>
        /// Performs a conversion from points to the units defined in measurement units and updates the display text box for height.
        /// </summary>
        /// <returns>True if conversion succeeded. False if conversion failed.</returns>
        private bool convertHeightToCurrentUnit()
        {
            if (this.cbUnits.SelectedIndex != -1)
            {
                try
                {
                    // This is the inverse of convertHeight: 200 with PointsPerInch 25.4 shows
                    // 50.8, written with the current culture that convertHeight parses in.
                    this.txtHeight.Text = (((float)this.m_DocHeight / 100) * ((MeasurementUnit)this.cbUnits.SelectedItem).PointsPerInch).ToString(CultureInfo.CurrentCulture);
                }
                catch
                {
                    return false;
                }
                return true;
            }
            return false;
        }

        /// <summary>
        /// Performs the conversion to points for the width member variable using the MeasurementUnit passed to it.
        /// </summary>
        /// <param name="mUnit">MeasurementUnit object which defines how many points are in one of that unit.</param>
        /// <returns>True if conversion succeeded. False if conversion failed.</returns>
        private bool convertWidth(MeasurementUnit mUnit)
        {
            // Same conversion as convertHeight for the length box into m_DocWidth.
            if (this.cbUnits.SelectedIndex != -1)
            {
                float newWidth;
                float.TryParse(this.txtLength.Text, out newWidth);
                newWidth = Math.Abs(newWidth) / mUnit.PointsPerInch * 100;
                try
                {
                    this.m_DocWidth = Convert.ToInt32(newWidth);
                }
                catch
                {
                    return false;
                }
                return true;
            }
            return false;
        }

        /// <summary>
        /// Performs a conversion from points to the units defined in measurement units and updates the display text box for width.
        /// </summary>
        /// <returns>True if conversion succeeded. False if conversion failed.</returns>
        private bool convertWidthToCurrentUnit()
        {
            if (this.cbUnits.SelectedIndex != -1)
            {
                try
                {
                    // Shows the length in the current unit with the current culture, the culture
                    // convertWidth parses with.
                    this.txtLength.Text = (((float)this.m_DocWidth / 100) * ((MeasurementUnit)this.cbUnits.SelectedItem).PointsPerInch).ToString(CultureInfo.CurrentCulture);
                }
                catch
                {
                    return false;
                }
                return true;
            }
            return false;
        }

        /// <summary>
        /// Performs the conversion to points for the height font member variable using the MeasurementUnit passed to it.
        /// </summary>
        /// <param name="mUnit">MeasurementUnit object which defines how many points are in one of that unit.</param>
        /// <returns>True if conversion succeeded. False if conversion failed.</returns>
        private bool convertFontHeight(MeasurementUnit mUnit)
        {
            // Same conversion for the font height, kept as a double without rounding, so
            // m_FontSize can hold fractions of a hundredth.
            if (this.cbUnits.SelectedIndex != -1)
            {
                float newFont;
                float.TryParse(this.txtFontHeight.Text, out newFont);
                newFont = Math.Abs(newFont) / mUnit.PointsPerInch * 100;
                try
                {
                    this.m_FontSize = Convert.ToDouble(newFont);
                }
                catch
                {
                    return false;
                }
                return true;
            }
            return false;
        }

        /// <summary>
        /// Performs a conversion from points to the units defined in measurement units and updates the display text box for font height.
        /// </summary>
        /// <returns>True if conversion succeeded. False if conversion failed.</returns>
        private bool convertFontToCurrentUnit()
        {
            if (this.cbUnits.SelectedIndex != -1)
            {
                try
                {
                    this.txtFontHeight.Text = (((float)this.m_FontSize / 100) * ((MeasurementUnit)this.cbUnits.SelectedItem).PointsPerInch).ToString(CultureInfo.CurrentCulture);
                }
                catch
                {
                    return false;
                }
                return true;
            }
            return false;
        }

        /// <summary>
        /// Calls auto resize if autoresize is called for.
        /// </summary>
        /// <param name="sender">Object that sent the event.</param>
        /// <param name="e">EventArgs for index changed event.</param>
        private void lvSymbols_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Choosing or clearing an arrow changes the room autoResize keeps for it.
            this.autoResize(this.CreateGraphics());
            this.pnlPreview.Refresh();
        }

        private void txtHeight_TextChanged(object sender, EventArgs e)
        {
            // In label-to-text mode a new height also changes the arrow room and so the fitted
            // length.
            int unitSelection = this.cbUnits.SelectedIndex;
            if (unitSelection != -1)
            {
                convertHeight((MeasurementUnit)this.cbUnits.SelectedItem);
            }
            this.autoResize(this.CreateGraphics());
            this.pnlPreview.Refresh();
        }

        #region Paint events        

        /// <summary>
        /// Clears the panel and scales the label onto it. Landscape stretches each axis separately:
        /// label 1200 by 200 in a 600 by 150 panel scales by 0.5 and 0.75. Portrait uses one scale,
        /// panel height over label length, and centres horizontally: label 1000 by 200 in a 600 by
        /// 300 panel scales by 0.3 and shifts by 270 plus the panel's Left.
        /// </summary>
        private void pnlPreview_Paint(object sender, PaintEventArgs e)
        {
            e.Graphics.Clear(Color.Black);
            if (MonoSupport.IsRunningOnMono && this.rbLandscape.Checked && this.m_DocWidth > 0 && this.m_DocHeight > 0)
            {
                // libgdiplus spaces letters by the wrong axis when the two scales differ, so under
                // Mono the label is drawn at one scale on a bitmap that is then stretched.
                float scale = (float)this.pnlPreview.Height / this.m_DocHeight;
                using (Bitmap bmp = new Bitmap(Math.Max(1, (int)(this.m_DocWidth * scale)), Math.Max(1, this.pnlPreview.Height)))
                using (Graphics bg = Graphics.FromImage(bmp))
                {
                    bg.ScaleTransform(scale, scale);
                    this.DrawLabel(bg, 1);
                    e.Graphics.DrawImage(bmp, this.pnlPreview.ClientRectangle);
                }
            }
            else if (this.m_DocWidth > 0 && this.m_DocHeight > 0)
            {
                if (this.rbLandscape.Checked)
                {
                    e.Graphics.ScaleTransform((float)this.pnlPreview.Width / this.m_DocWidth, (float)this.pnlPreview.Height / this.m_DocHeight);
                }
                else
                {
                    e.Graphics.TranslateTransform(((float)this.pnlPreview.Width - (float)this.m_DocHeight * this.pnlPreview.Height / this.m_DocWidth) / 2 + this.pnlPreview.Left, 0);
                    e.Graphics.ScaleTransform((float)this.pnlPreview.Height / this.m_DocWidth, (float)this.pnlPreview.Height / this.m_DocWidth);
                }
            }
            // Mono landscape was already drawn through the bitmap above.
            if (!MonoSupport.IsRunningOnMono || !this.rbLandscape.Checked)
            {
                this.DrawLabel(e.Graphics, 1);
            }
            // Landscape shows the two axis scales; portrait shows the label's width-to-length
            // ratio and the common scale.
            if (this.rbLandscape.Checked)
            {
                this.lblScaledRatio.Text = String.Format("{0:0.000}:{1:0.000}", Math.Round((this.pnlPreview.Width / (double)this.m_DocWidth), 3), Math.Round((this.pnlPreview.Height / (double)this.m_DocHeight), 3));
            }
            else
            {
                this.lblScaledRatio.Text = String.Format("{0:0.000}:{1:0.000}", Math.Round((this.m_DocHeight / (double)this.m_DocWidth), 3), Math.Round((this.pnlPreview.Height / (double)this.m_DocWidth), 3));
            }
        }
        #endregion

        #region Click Events

        /// <summary>
        /// Both orientation radio buttons use this handler, so one change runs it twice, once for
        /// each button. Portrait is refused in text-to-label mode and the landscape button is
        /// checked again. The arrow options are renamed for the orientation, the document's
        /// orientation follows the buttons, and the label is resized and redrawn.
        /// </summary>
        private void rbPortrait_CheckedChanged(object sender, EventArgs e)
        {
            if (this.rbPortrait.Checked)
            {
                if (!this.rbTextToLabel.Checked)
                {
                    this.rbLeft.Text = Localizable.Top;
                    this.rbRight.Text = Localizable.Bottom;
                    //set orientation based on current configuration
                    this.m_PrintDocument.DefaultPageSettings.Landscape = this.rbLandscape.Checked;
                    this.m_PrintDocument.PrinterSettings.DefaultPageSettings.Landscape = this.rbLandscape.Checked;
                    this.autoResize(this.CreateGraphics());
                    this.pnlPreview.Refresh();
                }
                else
                {
                    MessageBox.Show(Localizable.AutoSizeToLabelNoPortrait);
                    this.rbPortrait.Checked = false;
                    this.rbLandscape.Checked = true;
                }
                this.cbTopPipe.Visible = false;
            }
            else
            {
                this.rbLeft.Text = Localizable.Left;
                this.rbRight.Text = Localizable.Right;
                //set orientation based on current configuration
                this.m_PrintDocument.DefaultPageSettings.Landscape = this.rbLandscape.Checked;
                this.m_PrintDocument.PrinterSettings.DefaultPageSettings.Landscape = this.rbLandscape.Checked;
                this.autoResize(this.CreateGraphics());
                this.pnlPreview.Refresh();
                // The top pipe option applies only to landscape pipe wrap labels.
                this.cbTopPipe.Visible = this.cbPipeWrap.Checked;
            }
        }

        /// <summary>
        /// Index 0 means no word, so a first-entry selection does nothing. Moving the other combo
        /// boxes to 0 does not run this handler again past that test.
        /// </summary>
        private void cbColor_SelectedIndexChanged(object sender, EventArgs e)
        {
            if ((sender as ComboBox).SelectedIndex > 0)
            {
                this.resetCBText(sender as ComboBox);
                // The text is set before the colors because txtText_TextChanged resets both colors
                // to black on white.
                this.txtText.Text = (sender as ComboBox).SelectedItem.ToString();
                this.txtText.Focus();
                if (sender == this.cbFlammable)
                {
                    // The marker takes the combo box's own designer colors, and the arrow wrap tab
                    // gets the same pair.
                    this.m_MarkerForeColor = arrowWrap.WrapForeColor = cbFlammable.ForeColor;
                    this.m_MarkerBackColor = arrowWrap.WrapBackColor = cbFlammable.BackColor;
                }
                else if (sender == this.cbFireQuenching)
                {
                    this.m_MarkerForeColor = arrowWrap.WrapForeColor = cbFireQuenching.ForeColor;
                    this.m_MarkerBackColor = arrowWrap.WrapBackColor = cbFireQuenching.BackColor;
                }
                else if (sender == this.cbOtherWater)
                {
                    this.m_MarkerForeColor = arrowWrap.WrapForeColor = cbOtherWater.ForeColor;
                    this.m_MarkerBackColor = arrowWrap.WrapBackColor = cbOtherWater.BackColor;
                }
                else if (sender == this.cbCompressedAir)
                {
                    this.m_MarkerForeColor = arrowWrap.WrapForeColor = cbCompressedAir.ForeColor;
                    this.m_MarkerBackColor = arrowWrap.WrapBackColor = cbCompressedAir.BackColor;
                }
                else if (sender == this.cbToxicCorrosive)
                {
                    this.m_MarkerForeColor = arrowWrap.WrapForeColor = cbToxicCorrosive.ForeColor;
                    this.m_MarkerBackColor = arrowWrap.WrapBackColor = cbToxicCorrosive.BackColor;
                }
                else if (sender == this.cbCombustable)
                {
                    this.m_MarkerForeColor = arrowWrap.WrapForeColor = cbCombustable.ForeColor;
                    this.m_MarkerBackColor = arrowWrap.WrapBackColor = cbCombustable.BackColor;
                }
                pnlPreview.Invalidate();
            }
        }

        /// <summary>
        /// Sets all the combo boxes back to first selection
        /// </summary>
        /// <param name="current">Combo box not to update</param>
        private void resetCBText(ComboBox current)
        {
            // Moves every color combo box except current to its first entry; each must hold at
            // least one item, as setting index 0 on an empty list throws.
            if (this.cbCompressedAir != current)
            {
                this.cbCompressedAir.SelectedIndex = 0;
            }
            if (this.cbFireQuenching != current)
            {
                this.cbFireQuenching.SelectedIndex = 0;
            }
            if (this.cbOtherWater != current)
            {
                this.cbOtherWater.SelectedIndex = 0;
            }
            if (this.cbFlammable != current)
            {
                this.cbFlammable.SelectedIndex = 0;
            }
        }

        /// <summary>
        /// With an ANSI size chosen, setANSIISize recomputes the height for wrap or non-wrap.
        /// Otherwise wrapping sets the font to a third of the label height (300 gives 100) and
        /// keeps the old size, which unwrapping puts back.
        /// </summary>
        private void cbPipeWrap_CheckedChanged(object sender, EventArgs e)
        {
            if (this.cbDiameter.SelectedIndex > 0)
            {
                this.setANSIISize();
                this.pnlPreview.Refresh();
            }
            else
            {
                if (this.cbPipeWrap.Checked)
                {
                    this.m_NonPipeWrapHeight = this.m_FontSize;
                    this.m_FontSize = m_DocHeight / 3.0;
                    this.convertFontToCurrentUnit();
                }
                else
                {
                    this.m_FontSize = this.m_NonPipeWrapHeight;
                    this.convertFontToCurrentUnit();
                }
                this.autoResize(this.CreateGraphics()); 
                this.pnlPreview.Refresh();
            }
            this.cbTopPipe.Visible = this.cbPipeWrap.Checked && this.rbLandscape.Checked;
        }

        private void cbTopPipe_CheckedChanged(object sender, EventArgs e)
        {
            this.pnlPreview.Refresh();
        }

        #endregion

        /// <summary>
        /// Puts the whole pipe marker tab back to its defaults.
        /// </summary>
        private void btnReset_Click(object sender, EventArgs e)
        {
            Reset();
        }

        /// <summary>
        /// Resets the entire user interface.
        /// </summary>
        private void Reset()
        {
            // Label-to-text is checked before setANSIISize so the size is fitted; the remaining
            // steps return orientation, arrows, colors, unit and diameter to their first choices
            // and clear the open file name from the job name.
            this.rbLabelToText.Checked = true;
            setANSIISize();
            this.txtText.Clear();
            this.cbTopPipe.Checked = false;
            this.rbLabelToText.Checked = true;
            this.rbLandscape.Checked = true;
            this.rbBoth.Checked = true;
            this.lvSymbols.SelectedIndices.Clear();
            this.cbFlammable.SelectedIndex = 0;
            this.cbFireQuenching.SelectedIndex = 0;
            this.cbOtherWater.SelectedIndex = 0;
            this.cbCompressedAir.SelectedIndex = 0;
            this.cbUnits.SelectedIndex = 0;
            this.cbDiameter.SelectedIndex = 0;
            this.m_filename = string.Empty;
            this.pnlPreview.Refresh();
        }

        /// <summary>
        /// Writes the tab's control states as XML under a Specifications root and on success
        /// remembers the path; any failure is swallowed and returns false. Text boxes are written
        /// after the other controls so, on Open, entered lengths, heights and text override what
        /// the radio and combo handlers computed while loading.
        /// </summary>
        private bool Save(string fileName)
        {
            bool bRtn = false;
            XmlWriter pipeWriter = XmlWriter.Create(fileName);
            try
            {
                pipeWriter.WriteStartDocument();
                pipeWriter.WriteStartElement("Specifications");
                RecurseNonText(this.tpPipeMarker, pipeWriter);
                RecurseText(this.tpPipeMarker, pipeWriter);
                pipeWriter.WriteEndElement();
                pipeWriter.WriteEndDocument();
                bRtn = true;
                m_CurrentLabelFileName = fileName;
            }
            catch (Exception)
            {
            }
            finally
            {
                if (pipeWriter != null)
                {
                    pipeWriter.Close();
                }
            }
            return bRtn;
        }

        /// <summary>
        /// Visits the tab's controls and, for containers such as the group boxes, their direct
        /// children only; deeper nesting is not visited.
        /// </summary>
        private void RecurseNonText(Control parent, XmlWriter pipeWriter)
        {
            foreach (Control c in parent.Controls)
            {
                if (c.HasChildren)
                {
                    foreach (Control n in c.Controls)
                    {
                        writeControlNonText(pipeWriter, n);
                    }
                }
                else
                {
                    writeControlNonText(pipeWriter, c);
                }
            }
        }

        private void RecurseText(Control parent, XmlWriter pipeWriter)
        {
            foreach (Control c in parent.Controls)
            {
                if (c.HasChildren)
                {
                    foreach (Control n in c.Controls)
                    {
                        writeControlText(pipeWriter, n);
                    }
                }
                else
                {
                    writeControlText(pipeWriter, c);
                }
            }
        }

        /// <summary>
        /// Matches exact types, so subclasses are skipped. Only checked radio buttons are written,
        /// check boxes always, combo boxes and the symbol list only with a selection; each element
        /// is named after its control.
        /// </summary>
        private void writeControlNonText(XmlWriter pipeWriter, Control c)
        {
            if (c.GetType() == typeof(RadioButton))
            {
                if ((c as RadioButton).Checked)
                {
                    pipeWriter.WriteElementString(c.Name, (c as RadioButton).Checked.ToString());
                }
            }
            else if (c.GetType() == typeof(CheckBox))
            {
                pipeWriter.WriteElementString(c.Name, (c as CheckBox).Checked.ToString());
            }
            else if (c.GetType() == typeof(ComboBox))
            {
                if ((c as ComboBox).SelectedIndex >= 0)
                {
                    pipeWriter.WriteElementString(c.Name, (c as ComboBox).SelectedIndex.ToString(CultureInfo.InvariantCulture));
                }
            }
            else if (c.GetType() == typeof(ListView))
            {
                if ((c as ListView).SelectedIndices.Count > 0)
                {
                    pipeWriter.WriteElementString(c.Name, (c as ListView).SelectedIndices[0].ToString(CultureInfo.InvariantCulture));
                }
            }
        }

        private void writeControlText(XmlWriter pipeWriter, Control c)
        {
            if (c.GetType() == typeof(TextBox))
            {
                pipeWriter.WriteElementString(c.Name, (c as TextBox).Text);
            }
        }

        /// <summary>
        /// Saves the file in the existing location.
        /// If the file doesn't currently exist it calls SaveAs to save the file.
        /// </summary>
        /// <returns>True if file was saved, false if file wasn't saved.</returns>
        public bool Save()
        {
            // Saves over the remembered file while it still exists, otherwise asks for a name.
            if (!String.IsNullOrEmpty(m_CurrentLabelFileName) && File.Exists(m_CurrentLabelFileName))
            {
                return Save(m_CurrentLabelFileName);
            }
            else
            {
                return SaveAs();
            }
        }

        public bool SaveAs()
        {
            bool bRtn = false;
            // Offers only .pmlx and adds that extension when none is typed.
            SaveFileDialog SFD = new SaveFileDialog();
            SFD.ValidateNames = true;
            SFD.DefaultExt = "pmlx";
            SFD.AddExtension = true;
            SFD.Filter = Localizable.PipeMarkerFormatDescription + "|*.pmlx";
            if (SFD.ShowDialog() == DialogResult.OK)
            {
                bRtn = Save(SFD.FileName);
            }
            return bRtn;
        }

        public bool Open()
        {
            OpenFileDialog OFD = new OpenFileDialog();
            OFD.ValidateNames = true;
            OFD.DefaultExt = "pmlx";
            OFD.AddExtension = true;
            OFD.Filter = Localizable.PipeMarkerFormatDescription +"|*.pmlx";
            bool bRtn = false;
            if (OFD.ShowDialog() == DialogResult.OK)
            {
                bRtn = Open(OFD.FileName);
            }
            return bRtn;
        }

        /// <summary>
        /// Resets the form, then sets each control named by an element to the element's text.
        /// MoveToContent stops on the root, so the loop's first Read moves past it. An element
        /// naming no control makes Find return an empty array; the index throws and the catch
        /// returns false with the controls read so far already changed.
        /// </summary>
        private bool Open(string filename)
        {
            bool bRtn = false;
            this.Reset();//need to reset for any blanks in the file
            // The name only has to contain .pmlx somewhere.
            if (File.Exists(filename) && filename.Contains(".pmlx"))
            {
                XmlReader pipeReader = XmlReader.Create(filename);
                try
                {
                    pipeReader.MoveToContent();
                    while (pipeReader.Read())
                    {
                        if (pipeReader.NodeType == XmlNodeType.Element)
                        {
                            string name = pipeReader.Name;
                            string value = string.Empty;
                            if (pipeReader.Read())
                            {
                                value = pipeReader.Value;
                                Control c = this.tpPipeMarker.Controls.Find(name, true)[0];
                                // Setting a saved radio button checks it and unchecks its group,
                                // which is why only checked buttons are stored.
                                if (c.GetType() == typeof(RadioButton))
                                {
                                    (c as RadioButton).Checked = value == "True";
                                }
                                else if (c.GetType() == typeof(CheckBox))
                                {
                                    (c as CheckBox).Checked = value == "True";
                                }
                                else if (c.GetType() == typeof(ComboBox))
                                {
                                    (c as ComboBox).SelectedIndex = Convert.ToInt32(value, CultureInfo.InvariantCulture);
                                }
                                else if (c.GetType() == typeof(ListView))
                                {
                                    (c as ListView).SelectedIndices.Add(Convert.ToInt32(value, CultureInfo.InvariantCulture));
                                }
                                else if (c.GetType() == typeof(TextBox))
                                {
                                    (c as TextBox).Text = value;
                                }
                            }
                        }
                    }
                    this.m_filename = Path.GetFileName(filename);
                    m_CurrentLabelFileName = filename;
                    bRtn = true;
                }
                catch
                {
                }
                finally
                {
                    if (pipeReader != null)
                    {
                        pipeReader.Close();
                    }
                }
            }
            return bRtn;
        }

        /// <summary>
        /// Fits the label to its text at once and remembers this option.
        /// </summary>
        private void rbLabelToText_CheckedChanged(object sender, EventArgs e)
        {
            if (this.rbLabelToText.Checked)
            {
                autoResize(this.CreateGraphics());
                this.m_LastCheckedSizeOption = this.rbLabelToText;
                this.pnlPreview.Refresh();
            }
        }

        private void rbTextToLabel_CheckedChanged(object sender, EventArgs e)
        {
            // Text-to-label is refused in portrait, and the previous size option is checked again.
            // In landscape the ANSI size is applied again, since the label no longer follows its
            // text.
            if (this.rbTextToLabel.Checked)
            {
                if (!this.rbPortrait.Checked)
                {
                    if (this.cbDiameter.SelectedIndex > 0)
                    {
                        this.setANSIISize();
                    }
                    this.pnlPreview.Refresh();
                    this.m_LastCheckedSizeOption = this.rbTextToLabel;
                }
                else
                {
                    MessageBox.Show(Localizable.AutoSizeToLabelNoPortrait);
                    this.rbTextToLabel.Checked = false;
                    if (this.m_LastCheckedSizeOption != null)
                    {
                        this.m_LastCheckedSizeOption.Checked = true;
                    }
                }
            }
        }

        /// <summary>
        /// With no size option the label keeps its size; only the preview is redrawn.
        /// </summary>
        private void rbNone_CheckedChanged(object sender, EventArgs e)
        {
            this.m_LastCheckedSizeOption = this.rbNone;
            this.pnlPreview.Refresh();
        }

        /// <summary>
        /// Switching between one and two arrows changes the room autoResize keeps at the ends.
        /// </summary>
        private void rbRight_CheckedChanged(object sender, EventArgs e)
        {
            autoResize(this.CreateGraphics());
            this.pnlPreview.Refresh();
        }

        private void rbBoth_CheckedChanged(object sender, EventArgs e)
        {
            autoResize(this.CreateGraphics());
            this.pnlPreview.Refresh();
        }

        private void rbLeft_CheckedChanged(object sender, EventArgs e)
        {
            autoResize(this.CreateGraphics());
            this.pnlPreview.Refresh();
        }

        /// <summary>
        /// Opens the first file given on start that loads; later names are tried only if earlier
        /// ones fail.
        /// </summary>
        private void frmMain_Shown(object sender, EventArgs e)
        {
            if (this.m_Args != null)
            {
                foreach (string filename in this.m_Args)
                {
                    if (this.Open(filename))
                    {
                        break;
                    }
                }
            }
        }

        /// <summary>
        /// Removes all print page event handlers to configure new printer settings.
        /// </summary>
        private void UnregisterAllPrintPageHandlers()
        {
            // Removing a delegate that is not attached does nothing, so these calls work whatever
            // mode was set up before.
            this.m_PrintDocument.PrintPage -= m_PDoc_PrintPage;
            this.m_PrintDocument.PrintPage -= this.PrintSignLetter;
            this.m_PrintDocument.PrintPage -= this.PrintSignMaxLength;
        }

        private void UnregisterAllQueryPageSettingsHandlers()
        {
            this.m_PrintDocument.QueryPageSettings -= this.PrintSignLetterPageSettings;
            this.m_PrintDocument.QueryPageSettings -= this.PrintSignMaxLengthPageSettings;
        }

        /// <summary>
        /// On Mono the selected and focused tile is drawn as its image stretched to the bounds
        /// under a highlight at alpha 96; all other tiles use default drawing.
        /// </summary>
        private void lvSymbols_DrawItem(object sender, DrawListViewItemEventArgs e)
        {
            if ((e.State & ListViewItemStates.Selected) == ListViewItemStates.Selected &&
                (e.State & ListViewItemStates.Focused) == ListViewItemStates.Focused)
            {
                e.DrawDefault = false;
                Color highlight = Color.FromArgb(96, SystemColors.Highlight);
                Brush shadow = new SolidBrush(highlight);
                e.Graphics.DrawImage(e.Item.ImageList.Images[e.Item.ImageIndex], e.Bounds);
                e.Graphics.FillRectangle(shadow, e.Bounds);
            }
            else
            {
                e.DrawDefault = true;
            }
        }

        /// <summary>
        /// Runs on the worker thread. Each file in modules/Arrows under the startup folder is read
        /// as an SVG and rendered on a white 30 by 30 thumbnail. The SVG is appended to m_Arrows
        /// here, and the name and thumbnail go through ReportProgress to the UI thread, which
        /// handles them in order so indices stay matched.
        /// </summary>
        private void bgwLoadArrows_DoWork(object sender, DoWorkEventArgs e)
        {
            if (!e.Cancel)
            {
                string[] files = null;
                string path = Path.Combine(Path.Combine(Application.StartupPath, "modules"), "Arrows");
                if (Directory.Exists(path))
                {
                    files = Directory.GetFiles(path);
                }
                foreach (string file in files)
                {
                    string name = Path.GetFileNameWithoutExtension(file);
                    SvgImage svg = new SvgImage(file);
                    Image img = new Bitmap(TILE_SIZE,TILE_SIZE);
                    using (Graphics g = Graphics.FromImage(img))
                    {
                        g.Clear(Color.White);
                        SvgImageGraphicsExtensions.DrawImage(g, svg, 0, 0, img.Width, img.Height);
                    }
                    m_Arrows.Add(svg);
                    bgwLoadArrows.ReportProgress(0, new object[] { name, img });
                }
            }
            // Set even when no file was read, so a waiting frmMain_Load returns at once.
            m_Waiter.Set();
        }

        private void bgwLoadArrows_ProgressChanged(object sender, ProgressChangedEventArgs e)
        {
            // Adds the thumbnail and then an item pointing at the image just added, so item, image
            // and arrow share one index.
            object[] data = (object[])e.UserState;
            m_IconImageList.Images.Add((string)data[0], (Image)data[1]);
            lvSymbols.Items.Add((string)data[0], m_IconImageList.Images.Count - 1);
            lvSymbols.LargeImageList = m_IconImageList;
            lvSymbols.SmallImageList = m_IconImageList;
            lvSymbols.Refresh();
        }

        /// <summary>
        /// Same loading as the worker but entirely on the UI thread, used on Mono when files were
        /// given on start.
        /// </summary>
        private void loadArrows()
        {
            string[] files = null;
            string path = Path.Combine(Path.Combine(Application.StartupPath, "modules"), "Arrows");
            if (Directory.Exists(path))
            {
                files = Directory.GetFiles(path);
            }
            foreach (string file in files)
            {
                string name = Path.GetFileNameWithoutExtension(file);
                SvgImage svg = new SvgImage(file);
                Image img = new Bitmap(TILE_SIZE,TILE_SIZE);
                using (Graphics g = Graphics.FromImage(img))
                {
                    g.Clear(Color.White);
                    SvgImageGraphicsExtensions.DrawImage(g, svg, 0, 0, img.Width, img.Height);
                }
                m_Arrows.Add(svg);
                m_IconImageList.Images.Add(name, img);
                lvSymbols.Items.Add(name, m_IconImageList.Images.Count - 1);
                lvSymbols.LargeImageList = m_IconImageList;
                lvSymbols.SmallImageList = m_IconImageList;
                lvSymbols.Refresh();
            }
        }

        /// <summary>
        /// Owner-draws one combo box entry in the combo box's fore color without wrapping; a
        /// negative index has no entry and draws nothing.
        /// </summary>
        private void cbColor_DrawItem(object sender, DrawItemEventArgs e)
        {
            ComboBox cb = sender as ComboBox;
            if (cb == null)
            {
                return;
            }

            if (e.Index < 0)
            {
                return;
            }
            e.DrawBackground();

            StringFormat sf = new StringFormat(StringFormatFlags.NoWrap);
            Brush brush = new SolidBrush((sender as ComboBox).ForeColor);
            e.Graphics.DrawString(cb.Items[e.Index].ToString(), cb.Font, brush, e.Bounds, sf);
            e.DrawFocusRectangle();
            brush.Dispose();
        }

        /// <summary>
        /// Named MessageBox, so each MessageBox.Show call in this class goes to this proxy, created
        /// from this form on first use.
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
    }
}
