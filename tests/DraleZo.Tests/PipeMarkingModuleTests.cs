/*
 * Drives the real pipe-marking module inside the shell by reflection: it sets the module window's
 * controls, calls its click handlers, and then checks three things, the private size fields the
 * module derives, the PDFs it prints to the PDF queue and the pixels of those PDFs rendered at 100
 * dpi. MakeMarker and Field put the window into a known state and read its int fields. Every print
 * test arms its dialog answers before the click, because the click opens a modal loop that returns
 * only once the dialog is answered. Several tests end by asserting that m_Boxes is empty, which
 * means the message-box watch of the base recorded no box.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Printing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using oblavia;
using Xunit;

namespace DraleZo.Tests
{
    /// <summary>
    /// The shell's jobs on the real pipe-marking module (018, ANSI/ASME A13.1) and its Arrow Wrap
    /// tab, and the sizing rules they rest on.
    /// </summary>
    public class PipeMarkingModuleTests : PipeModuleTestBase
    {
        /// <summary>
        /// xUnit uses this constructor; the empty argument list makes the base answer the module
        /// picker with "Pipe Marking" instead of opening a file.
        /// </summary>
        public PipeMarkingModuleTests() : this(new string[0])
        {
        }

        /// <summary>
        /// With arguments, the base leaves the module picker unanswered and the shell opens
        /// whatever the arguments name.
        /// </summary>
        protected PipeMarkingModuleTests(string[] args) : base("oblavia.PipeMarking.dll", "Pipe Marking", args)
        {
        }

        private Form MainForm { get { return Module.MainForm; } }

        /// <summary>
        /// The cast unboxes the field's value, so it throws if the field is not an int.
        /// </summary>
        private int Field(string name)
        {
            return Control<int>(name);
        }

        /// <summary>Types the legend and picks the A13.1 size for 1 1/2" - 2" pipe, with no arrows.</summary>
        private void MakeMarker(string legend)
        {
            Control<TextBox>("txtText").Text = legend;
            Control<ComboBox>("cbDiameter").SelectedIndex = 2;
            // The condition is never true, so this just runs the window's events for 300 ms and
            // lets the derived size fields catch up before they are read.
            Shell.Pump(() => false, 300);
        }

        [Fact]
        public void MarkerTakesLegendColourSizeArrowsOrientationAndWrap()
        {
            ComboBox flammable = Control<ComboBox>("cbFlammable");
            Assert.Equal("FLAMMABLE", flammable.Items[0]);
            // Choosing an entry copies its text into the legend and the combo's back colour into
            // both the marker and the arrow wrap.
            flammable.SelectedItem = "NATURAL GAS";
            Assert.Equal("NATURAL GAS", Control<TextBox>("txtText").Text);
            Assert.Equal(flammable.BackColor, Control<Color>("m_MarkerBackColor"));
            Assert.Equal(flammable.BackColor, Control<ArrowWrap>("arrowWrap").WrapBackColor);

            // Index 2 is the 1 1/2" - 2" row: a label 1.5 inches high with letters 0.75 high.
            Control<ComboBox>("cbDiameter").SelectedIndex = 2;
            Assert.Equal("1.5", Control<TextBox>("txtHeight").Text);
            Assert.Equal("0.75", Control<TextBox>("txtFontHeight").Text);

            ListView arrows = Control<ListView>("lvSymbols");
            // The arrow list fills in from background workers, so the test waits until the third
            // entry has arrived before reading it.
            Shell.Pump(() => arrows.Items.Count > 2);
            Assert.Equal(new[] { "No Arrow", "arrow", "double-arrow" }, arrows.Items.Cast<ListViewItem>().Select(i => i.Text));
            // The length with no arrows, the baseline for the arrow-cell sum below.
            int lengthWithout = Field("m_DocWidth");
            arrows.Items[1].Selected = true;
            Shell.Pump(() => false, 300);
            // Label to text: two arrow cells, each as long as the label is high, are added.
            Assert.Equal(lengthWithout + 2 * Field("m_DocHeight"), Field("m_DocWidth"));

            // In portrait the left/right choice is relabelled as top.
            Control<RadioButton>("rbPortrait").Checked = true;
            Assert.Equal("Top", Control<RadioButton>("rbLeft").Text);
            Control<CheckBox>("cbPipeWrap").Checked = true;
            // Pipe wrap: the label is three letters high, for a copy on each side of the pipe.
            Assert.Equal(3 * Control<double>("m_FontSize"), Field("m_DocHeight"));
            Assert.Empty(m_Boxes);
        }

        [Fact]
        public void DiameterSetsTheA13MarkerSize()
        {
            Control<TextBox>("txtText").Text = "AIR";
            Control<ComboBox>("cbDiameter").SelectedIndex = 4;
            // AnsiSizes[4] is the table row behind combo index 4.
            PipeMarkerSize size = PipeMarkerSize.AnsiSizes[4];
            Assert.Equal("8\" - 10\"", size.PipeDiameterInch);
            // A short legend keeps the least length of the colour field.
            Assert.Equal(new[] { 2400, 500, 250 }, new[] { Field("m_DocWidth"), Field("m_DocHeight"), (int)Control<double>("m_FontSize") });
            Control<TextBox>("txtText").Text = "AIR AIR AIR AIR AIR AIR AIR AIR AIR";
            // A long legend grows past the least length, so 2400 is a floor and not a fixed
            // length.
            Assert.True(Field("m_DocWidth") > 2400);
            // The custom size holds no least length.
            Control<ComboBox>("cbDiameter").SelectedIndex = 0;
            Control<TextBox>("txtText").Text = "AIR";
            // With index 0 the short legend alone sets the length, well under the 8 inches of
            // index 2.
            Assert.True(Field("m_DocWidth") < 800);
        }

        [Fact]
        public void QuickPrintPrintsTheMarkerAtItsLetterHeight()
        {
            MakeMarker("AIR");
            // The predicate picks this test's PDF out of any other new files in the queue folder.
            PrintedPdf pdf = Printed(() => Click("btnPrint_Click"), p => p.Words.Contains("AIR"));
            Assert.Equal(new[] { "AIR" }, pdf.Words);
            Assert.Empty(pdf.Outside);
            // 1 1/2" - 2" pipe: a label 1.5 inches high and at least 8 long.
            SizeF page = pdf.Pages[0];
            // PDF sizes are in points, 72 to the inch: 1.5 inches is 108 and 8 inches is 576. Min
            // and max are compared because the page may come out turned.
            Assert.Equal(new[] { 108f, 576f }, new[] { Math.Min(page.Width, page.Height), Math.Max(page.Width, page.Height) });
            // At 100 dpi a pixel is 1/100 inch: the capitals are 0.75 inch high.
            using (Bitmap bitmap = pdf.Render())
            {
                Rectangle ink = Ink(bitmap);
                // 0.75 inch is 75 pixels; the range allows one pixel of rounding either way.
                Assert.InRange(Math.Min(ink.Width, ink.Height), 74, 76);
            }
        }

        /// <summary>The bounds of the dark pixels.</summary>
        internal static Rectangle Ink(Bitmap bitmap)
        {
            // The bounds start inverted, with left and top at the far edge and right and bottom at
            // -1, so the first dark pixel sets all four. With no dark pixel the result has a
            // negative width.
            int left = bitmap.Width, top = bitmap.Height, right = -1, bottom = -1;
            for (int y = 0; y < bitmap.Height; y++)
                for (int x = 0; x < bitmap.Width; x++)
                    if (bitmap.GetPixel(x, y).GetBrightness() < 0.5f)
                    {
                        left = Math.Min(left, x); right = Math.Max(right, x);
                        top = Math.Min(top, y); bottom = Math.Max(bottom, y);
                    }
            // Right and bottom are the last dark pixel indices; the +1 turns them into exclusive
            // edges, so Width counts pixels.
            return Rectangle.FromLTRB(left, top, right + 1, bottom + 1);
        }

        [Fact]
        public void PrintAsksForThePrinterThenPrints()
        {
            MakeMarker("STEAM");
            // Mono shows the print dialog on a CommonDialog form.
            Answer("DialogForm", dialog => dialog.DialogResult = DialogResult.OK);
            // Waiting for one page holding STEAM keeps an earlier or unrelated PDF from being
            // taken.
            PrintedPdf pdf = Printed(() => Click("printToolStripMenuItem_Click"), p => p.Pages.Count == 1 && p.Words.Contains("STEAM"));
            Assert.Equal(new[] { "STEAM" }, pdf.Words);
            Assert.Empty(pdf.Outside);
        }

        [Fact]
        public void PrintPreviewShowsTheMarker()
        {
            MakeMarker("STEAM");
            PrintDocument shown = null;
            // The preview opens modally from the click, so it is answered by a timer armed first.
            // Closing the preview lets the click return.
            Shell.Answer<frmPrintPreview>(preview =>
            {
                shown = preview.Document;
                preview.Close();
            });
            Click("printPreviewToolStripMenuItem_Click");
            Shell.Pump(() => shown != null);
            // The preview shows the window's own print document, the same instance.
            Assert.Same(Control<PrintDocument>("m_PrintDocument"), shown);
            // PaperSize is in hundredths of an inch: 1.5 by 8 inches, as in the quick print.
            Assert.Equal(new[] { 150, 800 }, new[] { shown.DefaultPageSettings.PaperSize.Width, shown.DefaultPageSettings.PaperSize.Height });
            Assert.Empty(m_Boxes);
        }

        [Fact]
        public void SignIsPrintedInPiecesNoLongerThanTheSupply()
        {
            MakeMarker("STEAM");
            // A 1 inch label height, which comes out as 72 points below.
            Control<TextBox>("txtHeight").Text = "1";
            // The supply is 1 inch wide, each piece is at most 3 inches long and neighbouring
            // pieces overlap by 0.2 inch.
            AnswerSignInPieces(100, 300, 20);
            PrintedPdf pdf = Printed(() => Click("printSignToolStripMenuItem_Click"), p => p.Pages.Count > 1 && p.Words.Contains("STEAM"));
            // 8 inches in pieces of at most 3 that share 0.2: three pieces of 2.8 inches.
            Assert.Equal(3, pdf.Pages.Count);
            Assert.All(pdf.Pages, p => Assert.Equal(72f, Math.Min(p.Width, p.Height)));
            // 2.8 inches is 201.6 points.
            Assert.All(pdf.Pages, p => Assert.InRange(Math.Max(p.Width, p.Height), 201f, 202f));
            // The legend, in the middle of the marker, lies across the middle piece, cut where
            // it runs over the piece edges.
            Assert.Equal(new[] { "S", "STEAM", "M" }, pdf.Words);
            Assert.Empty(m_Boxes);
        }

        [Fact]
        public void PrintSignAfterAPreviewPrints()
        {
            MakeMarker("STEAM");
            Control<TextBox>("txtHeight").Text = "1";
            // The preview is closed as soon as it appears; it has already used the print document
            // that the sign print uses next.
            Shell.Answer<frmPrintPreview>(preview => preview.Close());
            Click("printPreviewToolStripMenuItem_Click");
            AnswerSignInPieces(100, 300, 20);
            PrintedPdf pdf = Printed(() => Click("printSignToolStripMenuItem_Click"), p => p.Pages.Count > 1 && p.Words.Contains("STEAM"));
            Assert.Equal(3, pdf.Pages.Count);
        }

        [Fact]
        public void SignInPiecesPrintsEveryRowOfTheMarker()
        {
            Control<TextBox>("txtText").Text = "HFOUR AIR";
            Control<ComboBox>("cbDiameter").SelectedIndex = 4;
            Shell.Pump(() => false, 300);
            // A 5 inch marker with 2 1/2 inch letters on 3 inch supply: each row is its own job,
            // and the letters run across both rows.
            AnswerSignInPieces(300, 1200, 50);
            List<string> rows = new List<string>();
            Printed(() => Click("printSignToolStripMenuItem_Click"), p =>
            {
                // 216 points is the 3 inch supply width. Each distinct file that wide counts as
                // one row's job, and the wait ends once both rows have been seen.
                if (Math.Min(p.Pages[0].Width, p.Pages[0].Height) == 216f && !rows.Contains(p.File))
                    rows.Add(p.File);
                return rows.Count == 2;
            });
            foreach (string row in rows)
                using (Bitmap bitmap = new PrintedPdf(row).Render())
                {
                    // Ink gives a positive width only when the page holds a dark pixel, so an
                    // empty row fails here.
                    Assert.True(Ink(bitmap).Width > 0, row);
                }
        }

        [Fact]
        public void SignPerLetterPrintsEachLetterWholeAtItsHeight()
        {
            MakeMarker("AIR");
            Answer("frmSupplySize", dialog =>
            {
                // The dialog type comes from the module DLL, so the nested enum value is found by
                // its name and set by reflection.
                Set(dialog, "Method", Enum.Parse(dialog.GetType().GetNestedType("SignPrintMethod"), "Letter"));
                // A supply 1.5 inches wide.
                Set(dialog, "NewWidth", 150);
                Call(dialog, "btnOK_Click", null, EventArgs.Empty);
            });
            // The Letter method prints one page per letter, so AIR gives three pages.
            PrintedPdf pdf = Printed(() => Click("printSignToolStripMenuItem_Click"), p => p.Pages.Count == 3);
            // Each page (drawn turned, as the PDF asks) holds its whole letter upright, 3/4 inch
            // high across the supply.
            for (int page = 1; page <= 3; page++)
                using (Bitmap bitmap = pdf.Render(page))
                {
                    Rectangle ink = Ink(bitmap);
                    Assert.InRange(ink.Height, 74, 76);
                    // Ink clear of both side edges means no letter was cut off.
                    Assert.True(ink.Left > 0 && ink.Right < bitmap.Width, page + ": " + ink + " on " + bitmap.Size);
                }
        }

        [Fact]
        public void SignSplitRules()
        {
            MakeMarker("STEAM");
            int rows, cols;
            object form = MainForm;
            // The last two entries stand for the ref parameters; Invoke writes the rows and
            // columns back into this array.
            object[] args = { 100, 300, 20, new PrinterSettings(), 0, 0 };
            form.GetType().GetMethod("SetupPrintMaxLength", new[] { typeof(int), typeof(int), typeof(int), typeof(PrinterSettings), typeof(int).MakeByRefType(), typeof(int).MakeByRefType() }).Invoke(form, args);
            rows = (int)args[4];
            cols = (int)args[5];
            // 800 long on 300 pieces overlapping by 20: three pieces of 280, one row on a 150
            // high label with a 100 wide supply takes two rows.
            Assert.Equal(new[] { 2, 3 }, new[] { rows, cols });
            // 280 is the piece length: three pieces overlapping by 20 cover 3 * 280 - 2 * 20 =
            // 800.
            Assert.Equal(280, Field("m_SupplyHeight"));

            ArrowWrap wrap = Control<ArrowWrap>("arrowWrap");
            args = new object[] { 100, 120, 10, new PrinterSettings(), 0, 0 };
            typeof(ArrowWrap).GetMethod("SetupPrintMaxLength", new[] { typeof(int), typeof(int), typeof(int), typeof(PrinterSettings), typeof(int).MakeByRefType(), typeof(int).MakeByRefType() }).Invoke(wrap, args);
            int wrapLength = (int)Shell.Field(wrap, "m_WrapLength");
            int piece = (int)Shell.Field(wrap, "m_SupplyHeight");
            // As few pieces of at most 120 as cover the wrap when each overlaps the last by 10.
            int pieces = (int)args[4];
            // The count of pieces, each of the length found and overlapping the last by 10, covers
            // the whole wrap.
            Assert.True(piece <= 120 && piece * pieces - 10 * (pieces - 1) >= wrapLength);
            // One piece fewer, even at the full 120, would fall short, so the count is the least
            // that covers the wrap.
            Assert.True(120 * (pieces - 1) - 10 * (pieces - 2) < wrapLength);
        }

        [Fact]
        public void SaveWritesTheMarkerAndTheCommandLineOpensIt()
        {
            // A unique name in the temp folder; the file is created empty so that the save has a
            // name to write to.
            string file = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") + ".pmlx");
            File.WriteAllText(file, "");
            try
            {
                MakeMarker("CHILLED WATER");
                // A marker already saved under a name is saved there again, with no dialog.
                MainForm.GetType().GetField("m_CurrentLabelFileName", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).SetValue(MainForm, file);
                Click("btnSave_Click");
                string saved = File.ReadAllText(file);
                Assert.Contains("<txtText>CHILLED WATER</txtText>", saved);
                Assert.Contains("<cbDiameter>2</cbDiameter>", saved);
                // The window is closed before a second shell opens the file from its command line.
                m_Shell.Dispose();

                using (Shell shell = new Shell(new[] { file }))
                {
                    // Gives the new shell time to load the module and read the file.
                    Shell.Pump(() => false, 1500);
                    // The shell's status text is the message shown if no module was opened.
                    Assert.True(shell.Get<IMainControl>("activeModule") != null, shell.Status);
                    Form opened = shell.Get<IMainControl>("activeModule").MainForm;
                    Assert.Equal("CHILLED WATER", ((TextBox)Shell.Field(opened, "txtText")).Text);
                    Assert.Equal(2, ((ComboBox)Shell.Field(opened, "cbDiameter")).SelectedIndex);
                }
            }
            finally
            {
                // Deleted even when an assertion fails.
                File.Delete(file);
            }
        }

        [Fact]
        public void ArrowWrapPrintsItsArrowsAndItsSignPerArrow()
        {
            TabControl tabs = Control<TabControl>("tcPipeMarking");
            // Tab index 1 is the Arrow Wrap.
            tabs.SelectedIndex = 1;
            ArrowWrap wrap = Control<ArrowWrap>("arrowWrap");
            ListView arrows = (ListView)Shell.Field(wrap, "lvArrows");
            // The wrap's arrow list also fills in from background workers.
            Shell.Pump(() => arrows.Items.Count > 1);
            arrows.Items.Cast<ListViewItem>().Single(i => i.Text == "arrow").Selected = true;
            ((ComboBox)Shell.Field(wrap, "cbPipeDiameter")).SelectedIndex = 3;
            Shell.Pump(() => false, 300);
            // The wrap's own derived values, read after it has recomputed: the number of arrows
            // and the wrap size in hundredths of an inch.
            int count = (int)Shell.Field(wrap, "m_ArrowCount");
            int width = (int)Shell.Field(wrap, "m_WrapWidth"), length = (int)Shell.Field(wrap, "m_WrapLength");

            // The wrap prints no text, so a PDF with no words is taken as this one.
            PrintedPdf pdf = Printed(() => Click("btnPrint_Click"), p => p.Words.Count == 0);
            // A hundredth of an inch is 0.72 points; each page side must match the wrap within a
            // point.
            Assert.InRange(pdf.Pages[0].Width - width * 0.72f, -1f, 1f);
            Assert.InRange(pdf.Pages[0].Height - length * 0.72f, -1f, 1f);
            using (Bitmap bitmap = pdf.Render())
            {
                Rectangle ink = Ink(bitmap);
                // Ink clear of all four edges means the arrows fit on the page.
                Assert.True(ink.Left > 0 && ink.Right < bitmap.Width && ink.Top > 0 && ink.Bottom < bitmap.Height, ink.ToString());
            }

            Shell.Answer<frmArrowWrapSign>(dialog =>
            {
                // Letter means one page per arrow, so the page count equals m_ArrowCount.
                dialog.Method = frmArrowWrapSign.SignPrintMethod.Letter;
                Call(dialog, "btnOK_Click", null, EventArgs.Empty);
            });
            // The width check passes over the PDF from the quick print above.
            pdf = Printed(() => Click("printSignToolStripMenuItem_Click"), p => p.Pages.Count > 1 && p.Words.Count == 0 && Math.Abs(p.Pages[0].Width - width * 0.72f) < 1);
            Assert.Equal(count, pdf.Pages.Count);
            // On paper narrower than the wrap, each column of arrows is a job of its own, and the
            // print ends after the last one.
            int narrow = width / 2 + 1;
            Shell.Answer<frmArrowWrapSign>(dialog =>
            {
                dialog.Method = frmArrowWrapSign.SignPrintMethod.Letter;
                dialog.NewWidth = narrow;
                Call(dialog, "btnOK_Click", null, EventArgs.Empty);
            });
            // Pages as wide as the narrow paper tell this print apart from the earlier ones.
            pdf = Printed(() => Click("printSignToolStripMenuItem_Click"), p => p.Words.Count == 0 && Math.Abs(p.Pages[0].Width - narrow * 0.72f) < 1);
            Assert.Equal(count, pdf.Pages.Count);
            Assert.Empty(m_Boxes);
        }
    }
}
