using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing.Printing;
using System.Drawing;
using oblavia.Ghs.Core;
using EditModule;
using System.Threading;

namespace oblavia.Ghs.Osha {
    /// <summary>
    /// Encapsulates the print functionality for an OSHA-based GHS label.
    /// </summary>
    internal class GhsPrintDocument:PrintDocument {
        /// <summary>
        /// Scale applied to the graphics before the template draws itself; the same factor is used
        /// on Mono and elsewhere, only the mechanism differs.
        /// </summary>
        private const float PRINT_SCALE = 1.0416666f;

        #region Private fields
            private cPanel m_Template = null;
            private PointF m_PageOffset = PointF.Empty;
            private bool m_IsExtended = false;
            private GhsLabel m_Label = null;
        #endregion

        #region Public fields
            /// <summary>
            /// Should specify 800x1200 (or 1200x800) template.
            /// </summary>
            public cPanel Template {
                get { return m_Template; } set { m_Template = value; }
            }

            /// <summary>
            /// Acts as a page offset when printing the normal portion of the label. Note that there is
            /// no respective pageOffset parameter for extended labels.
            /// </summary>
            public PointF PageOffset {
                get { return m_PageOffset; } set { m_PageOffset = value; }
            }

            /// <summary>
            /// Returns true if we are printing extended label.
            /// </summary>
            public bool IsExtended {
                get { return m_IsExtended; } set { m_IsExtended = value; }
            }

            /// <summary>
            /// Gets/sets the label to print.
            /// </summary>
            public GhsLabel Label {
                get { return m_Label; } set { m_Label = value; }
            }
        #endregion

        #region Validation routines
            #region Public fields
                /// <summary>
                /// Contains the objects needed to determine whether the label
                /// will safely print.
                /// </summary>
                public class ValidationEventArgs:CancelEventArgs {
                    #region Private fields
                        private ValidationSeverity m_Severity = ValidationSeverity.None;
                        private string[] m_InvalidElements = null;
                    #endregion

                    #region Public fields
                        /// <summary>
                        /// Gets the warning severity.
                        /// </summary>
                        public ValidationSeverity Severity {
                            get { return m_Severity; }
                            internal set { m_Severity = value; }
                        }

                        /// <summary>
                        /// Gets elements (ie. object names) deemed invalid.
                        /// </summary>
                        public string[] InvalidElements {
                            get { return m_InvalidElements; }
                            internal set { m_InvalidElements = value; }
                        }
                    #endregion
                }

                /// <summary>
                /// Defines what happens when a label contains invalid elements.
                /// </summary>
                /// <remarks>
                /// As all elements are currently inspected on all levels, the following order is
                /// used.
                /// 
                /// 1. Text that may be missing some statements.
                /// 2. Deviating text from what is supposed to be on the label.
                /// 3. Insufficient hazard symbols exist on the label.
                /// </remarks>
                public enum ValidationSeverity {
                    None,
                    MajorText,
                    MinorText,
                    InsufficientSymbols
                }
            #endregion

            #region Event delegates
                /// <summary>
                /// Represents the method that will handle the Validating event of a label watcher object.
                /// </summary>
                /// <param name="sender">        
                /// The source of the event.  
                /// </param>
                /// <param name="e">
                /// A CancelEventArgs that contains the event data.
                /// </param>
                public delegate void ValidationEventHandler(object sender, ValidationEventArgs e);
            #endregion

            #region Events
                public event ValidationEventHandler Validating;
            #endregion

            #region Protected methods
                /// <summary>
                /// Raises the Validating event.
                /// </summary>
                /// <param name="e"></param>
                protected virtual void OnValidating(ValidationEventArgs e) {
                    if (Validating != null) {
                        Validating(this, e);
                    }
                }
            #endregion
        #endregion

        #region Constructors/Destructor
            /// <param name="label">
            /// The label to print.
            /// 
            /// A PrintDocument compatible control containing the visual design of the label.
            /// </param>
            /// <param name="template"></param>
            public GhsPrintDocument(GhsLabel label, cPanel template)
                : this(label, template, PointF.Empty) {}
            /// <param name="label"></param>
            /// <param name="template"></param>
            /// <param name="pageOffset"> 
            /// Specifies how many units the entire label should be offset by before
            /// printing. Can be used to align blind printers. Units are in handles
            /// (AKA hundredths of an inch). 
            /// 
            /// This should be done because the printers do not print like a
            /// flatbed or inkjet printer, and actually start text and images
            /// slightly further down the page than other types of printers.
            /// </param>
            public GhsPrintDocument(GhsLabel label, cPanel template, PointF pageOffset) {
                // Both label and template are required, because the page setup below reads the
                // template size and the document name reads the label's product name.
                if(label == null) {
                    throw new ArgumentNullException("label");
                }
                if (template == null) {
                    throw new ArgumentNullException("template");
                }

                this.Label = label;
                this.Template = template;
                this.PageOffset = pageOffset;

                // Configure print assets
                MonoSupport.AssignPreferredPrinter(PrinterSettings, Properties.Settings.Default.preferredprinter);
                // On Mono the page always stays portrait and the paper is given as the short side
                // by the long side; a wide template is rotated at print time instead.
                if (MonoSupport.IsRunningOnMono) {
                    this.DefaultPageSettings.Landscape = false;
                    if (m_Template.PrintHeight > m_Template.PrintWidth) {
                        this.DefaultPageSettings.PaperSize = new PaperSize("CUSTOM", m_Template.PrintSize.Width, m_Template.PrintSize.Height);
                    } else {
                        this.DefaultPageSettings.PaperSize = new PaperSize("CUSTOM", m_Template.PrintSize.Height, m_Template.PrintSize.Width);
                    }
                }
                else {
                    // Elsewhere the paper is always short side by long side, and Landscape is set
                    // when the template is wider than it is tall. A 1200x800 template gives
                    // 800x1200 paper in landscape.
                    if (m_Template.PrintHeight > m_Template.PrintWidth) {
                        this.DefaultPageSettings.Landscape = false;
                        DefaultPageSettings.PaperSize = new PaperSize("CUSTOM", m_Template.PrintSize.Width, m_Template.PrintSize.Height);
                    }
                    else {
                        this.DefaultPageSettings.Landscape = true;
                        DefaultPageSettings.PaperSize = new PaperSize("CUSTOM", m_Template.PrintSize.Height, m_Template.PrintSize.Width);
                    }
                }
                // Zero margins let the template, together with PageOffset, decide placement on the
                // page.
                this.DefaultPageSettings.Margins = new Margins(0, 0, 0, 0);

                this.PrinterSettings.Copies = 1;

                this.DocumentName = "DuraSuite - " + Properties.Resources.modulename + " - " + m_Label.ProductName;
                BeginPrint += new PrintEventHandler(GhsPrintDocument_BeginPrint);
                QueryPageSettings += new QueryPageSettingsEventHandler(GhsPrintDocument_QueryPageSettings);
                PrintPage += new PrintPageEventHandler(GhsPrintDocument_PrintPage);
                EndPrint += new PrintEventHandler(GhsPrintDocument_EndPrint);
            }

            /// <summary>
            /// On Mono the end of the job is delayed by MonoSupport.PrintDelay before returning.
            /// </summary>
            private void GhsPrintDocument_EndPrint(object sender, PrintEventArgs e) {
                if (MonoSupport.IsRunningOnMono) {
                    Thread.Sleep(MonoSupport.PrintDelay);
                }
            }
        #endregion

        #region Event handlers
            /// <summary>
            /// On Mono, real print output is drawn in points (MonoSupport.PrintInPoints) and preview
            /// keeps the default. A wide template is rotated -90 degrees and shifted down by the page
            /// height, so it lands on the portrait page.
            /// </summary>
            private void GhsPrintDocument_PrintPage(object sender, PrintPageEventArgs e) {
                if (MonoSupport.IsRunningOnMono) {
                    PrintDocument pd = sender as PrintDocument;
                    if (!pd.PrintController.IsPreview) {
                        MonoSupport.PrintInPoints(e.Graphics);
                    }
                    if(m_Template.PrintWidth >= m_Template.PrintHeight ) { e.Graphics.TranslateTransform( 0f, e.PageBounds.Height ); e.Graphics.RotateTransform( -90f ); }
                }

                // The offset is applied after any Mono rotation, so it is measured in the
                // template's own axes.
                e.Graphics.TranslateTransform(m_PageOffset.X,
                                              m_PageOffset.Y);

                if (m_IsExtended) {
                    PrintExtended();
                } else {
                    PrintNormal(e);
                }
            }

            private void GhsPrintDocument_QueryPageSettings(object sender, QueryPageSettingsEventArgs e) {
                
            }

            /// <summary>
            /// Validation runs once per job. A Validating handler that sets Cancel stops the whole
            /// job before any page prints.
            /// </summary>
            private void GhsPrintDocument_BeginPrint(object sender, PrintEventArgs e) {
                ValidationEventArgs vea = new ValidationEventArgs();
                CheckPrintElementsFit(vea);
                OnValidating(vea);
                e.Cancel = vea.Cancel;
            }
        #endregion

        #region Private methods
            /// <summary>
            /// On Windows, PageScale scales the page units; on Mono the scale goes through a
            /// transform instead. The template must implement iPrintableControl or the cast throws.
            /// </summary>
            private void PrintNormal(PrintPageEventArgs ppea) {
                if (!MonoSupport.IsRunningOnMono) {
                    ppea.Graphics.PageScale = PRINT_SCALE;
                } else {
                    ppea.Graphics.ScaleTransform(PRINT_SCALE, PRINT_SCALE);
                }
                ((iPrintableControl)m_Template).Print(ppea.Graphics);
            }

            private void PrintExtended() {
                throw new NotImplementedException("Extended print not supported for GHS modules.");
            }

            /// <summary>
            /// Logs required statements, and actual statements not found on a label.
            /// </summary>
            /// <param name="vea"></param>
            public void CheckPrintElementsFit(ValidationEventArgs vea) {
                string[] invalidElmts = IsAnyTruncated(new string[] {
                    "Hazard Statements", "Precautionary Statements", "Supplemental Info", 
                    "First Aid Measures", "Fire Fighting Measures"
                });

                if (invalidElmts.Length > 0) {
                    vea.Severity = ValidationSeverity.MajorText;
                    vea.InvalidElements = invalidElmts;
                    return;
                }

                // The following should all *ideally* fit on the label, though it's not
                // imperative they all be to print.
                invalidElmts = IsAnyTruncated(new string[] {
                    "Product Identifier", "UN Number", "CAS Number", "Signal Word",
                    "Supplier Identification", "First Aid Measures", "Fire Fighting Measures"
                });

                if (invalidElmts.Length > 0) {
                    vea.Severity = ValidationSeverity.MinorText;
                    vea.InvalidElements = invalidElmts;
                    return;
                }

                // Each cPictureBox on the template counts as one symbol slot. The foreach cast
                // throws if any control does not implement iPrintableControl.
                int symbols = 0;
                foreach (iPrintableControl control in m_Template.Controls) {
                    if (control is cPictureBox) {
                        ++symbols;
                    }
                }

                // The label needs more symbols than the template has slots, for example 4 symbols
                // against 3 picture boxes.
                if (vea.Severity == ValidationSeverity.None &&
                    m_Label.HazardSymbols.Count > symbols) {
                    vea.Severity = ValidationSeverity.InsufficientSymbols;
                }
            }

            /// <summary>
            /// Returns the display names of the fields whose controls report truncation. Names with
            /// no matching control are skipped; a matching control that is not a
            /// cTransparentLabelBase throws on the cast.
            /// </summary>
            private string[] IsAnyTruncated(string[] names) {
                List<string> truncated = new List<string>();

                string name;
                foreach (string displayName in names) {
                    // Control names carry no spaces.
                    name = displayName.Replace(" ", string.Empty);

                    if (m_Template.Controls[name] != null && 
                        ((cTransparentLabelBase) m_Template.Controls[name]).IsTruncated
                    ) {
                        truncated.Add(displayName);
                    }
                }

                return truncated.ToArray();
            }
        #endregion
    }
}
