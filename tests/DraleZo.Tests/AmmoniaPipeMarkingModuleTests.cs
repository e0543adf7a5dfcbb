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
    /// The shell's jobs on the real ammonia pipe-marking module (013, IIAR): the base label with
    /// its component and bands, the templates, the edited lists, printing and the sign.
    /// </summary>
    public class AmmoniaPipeMarkingModuleTests : PipeModuleTestBase
    {
        /// <summary>The lists the module writes back to the data folder on closing, as they were.</summary>
        private static readonly string[] s_Lists = { "apm_comp.cfg", "apm_mark.cfg" };
        private readonly string[] m_Kept = s_Lists.Select(Keep).ToArray();

        private static string Keep(string list)
        {
            // The module keeps its lists in the data folder, which the start command makes.
            Directory.CreateDirectory(PathSupport.DuraSuiteDataPath);
            string file = Path.Combine(PathSupport.DuraSuiteDataPath, list);
            return File.Exists(file) ? File.ReadAllText(file) : null;
        }

        public override void Dispose()
        {
            base.Dispose();
            for (int i = 0; i < s_Lists.Length; i++)
            {
                string file = Path.Combine(PathSupport.DuraSuiteDataPath, s_Lists[i]);
                if (m_Kept[i] == null)
                    File.Delete(file);
                else
                    File.WriteAllText(file, m_Kept[i]);
            }
        }

        public AmmoniaPipeMarkingModuleTests() : base("oblavia.AmmoniaPipeMarking.dll", "Ammonia Pipe Marking", new string[0])
        {
            ListBox components = Control<ListBox>("lbComponents");
            if (components.Items.Count == 0)
            {
                components.Items.Add("AA\tAnhydrous Ammonia");
            }
        }

        private int Field(string name)
        {
            return Control<int>(name);
        }

        /// <summary>A pipe marker for anhydrous ammonia on 1 1/2" - 2" pipe.</summary>
        private void MakeBaseLabel()
        {
            ListBox components = Control<ListBox>("lbComponents");
            components.SelectedIndex = components.Items.Cast<string>().ToList().FindIndex(i => i.StartsWith("AA\t"));
            Control<ComboBox>("cbDiameter").SelectedIndex = 2;
            Shell.Pump(() => false, 300);
        }

        [Fact]
        public void BaseLabelTakesTheIiarSizeComponentAndBandWidth()
        {
            MakeBaseLabel();
            // 1 1/2" - 2": an 8 inch body with 3/4 inch letters on a 1 1/2 inch label, bands of 3/4.
            Assert.Equal(new[] { 800, 75, 150, 75 }, new[] { Field("m_BodyWidth"), Field("m_FontSize"), Field("m_DocHeight"), Field("m_BandWidth") });
            TextBox bandWidth = Control<TextBox>("txtBandWidth");
            bandWidth.Text = "1";
            Assert.Equal(100, Field("m_BandWidth"));
            // Below the IIAR least width the user is warned; answering No puts it back.
            bandWidth.Text = "0.25";
            Call(Module.MainForm, "txtBandWidth_Leave", bandWidth, EventArgs.Empty);
            Shell.Pump(() => m_Boxes.Count > 0, 3000);
            Assert.Single(m_Boxes);
            Assert.Equal(75, Field("m_BandWidth"));
        }

        [Fact]
        public void QuickPrintPrintsTheMarkerOnItsPage()
        {
            MakeBaseLabel();
            PrintedPdf pdf = Printed(() => Click("btnPrint_Click"), p => IsLabel(p) && p.Pages.Count == 1);
            // The page is the label: 1.5 inches high, the 8 inch body and its arrow long.
            SizeF page = pdf.Pages[0];
            Assert.Equal(Field("m_DocWidth") * 0.72f, Math.Max(page.Width, page.Height), 0);
            // The letters are drawn as outlines under Mono, so the page is read as pixels: the
            // marker lies inside it and its letters are 3/4 inch high at 100 dpi.
            using (Bitmap bitmap = pdf.Render())
            {
                AssertInside(bitmap);
                Assert.InRange(LetterHeight(bitmap), 70, 80);
            }
        }

        [Fact]
        public void LegendKeepsClearOfTheBands()
        {
            MakeBaseLabel();
            PrintedPdf pdf = Printed(() => Click("btnPrint_Click"), p => IsLabel(p) && p.Pages.Count == 1);
            using (Bitmap bitmap = pdf.Render())
            {
                // The dark pixels of each line across the marker; a band's two edges are lines
                // dark nearly all the way across.
                bool across = bitmap.Width > bitmap.Height;
                int length = across ? bitmap.Width : bitmap.Height, height = across ? bitmap.Height : bitmap.Width;
                int[] dark = Enumerable.Range(0, length).Select(i => Enumerable.Range(0, height)
                    .Count(j => (across ? bitmap.GetPixel(i, j) : bitmap.GetPixel(j, i)).GetBrightness() < 0.5f)).ToArray();
                List<int[]> edges = new List<int[]>();
                for (int i = 0; i < length; i++)
                    if (dark[i] > height * 4 / 5)
                    {
                        if (edges.Count > 0 && edges[edges.Count - 1][1] == i - 1)
                            edges[edges.Count - 1][1] = i;
                        else
                            edges.Add(new[] { i, i });
                    }
                // The state band and the pressure band, with blank paper outside each.
                Assert.Equal(4, edges.Count);
                for (int band = 0; band < edges.Count; band += 2)
                    Assert.Equal(new[] { 0, 0 }, new[] { dark[edges[band][0] - 1], dark[edges[band + 1][1] + 1] });
            }
        }

        [Fact]
        public void PrintAndPrintPreviewUseTheMarkerDocument()
        {
            MakeBaseLabel();
            PrintDocument shown = null;
            Shell.Answer<oblavia.frmPrintPreview>(preview =>
            {
                shown = preview.Document;
                preview.Close();
            });
            Click("printPreviewToolStripMenuItem_Click");
            Shell.Pump(() => shown != null);
            Assert.Same(Control<PrintDocument>("m_PrintDocument"), shown);

            Answer("DialogForm", dialog => dialog.DialogResult = DialogResult.OK);
            PrintedPdf pdf = Printed(() => Click("printToolStripMenuItem_Click"), p => IsLabel(p) && p.Pages.Count == 1);
            using (Bitmap bitmap = pdf.Render())
            {
                AssertInside(bitmap);
            }
            Assert.Empty(m_Boxes);
        }

        [Fact]
        public void TemplatePrintsTheChosenBand()
        {
            MakeBaseLabel();
            TabControl steps = Control<TabControl>("tcSteps");
            steps.SelectedTab = Control<TabPage>("tabTemplates");
            Shell.Pump(() => Control<PictureBox>("pbVapor").Image != null);
            Control<RadioButton>("rbTemplatePressure").Checked = true;
            // The band prints on a page as high as the label and as wide as the band.
            PrintedPdf pdf = Printed(() => Click("btnPrint_Click"), p => Math.Min(p.Pages[0].Width, p.Pages[0].Height) == 54);
            Assert.Equal(108f, Math.Max(pdf.Pages[0].Width, pdf.Pages[0].Height));
            using (Bitmap bitmap = pdf.Render())
            {
                AssertInside(bitmap);
            }
        }

        [Fact]
        public void EditedComponentListIsShownAndKept()
        {
            Answer("frmEditComponentsList", dialog =>
            {
                TextBox lines = (TextBox)dialog.Controls.Find("txtLines", false)[0];
                Assert.Contains("AA\tAnhydrous Ammonia", lines.Lines);
                lines.Text = "AA\tAnhydrous Ammonia\r\n\r\nHTD\tHot Gas Defrost";
                dialog.DialogResult = DialogResult.OK;
            });
            Call(Module.MainForm, "btnEditCompList_Click", null, EventArgs.Empty);
            Shell.Pump(() => Control<ListBox>("lbComponents").Items.Count == 2, 3000);
            Assert.Equal(new[] { "AA\tAnhydrous Ammonia", "HTD\tHot Gas Defrost" }, Control<ListBox>("lbComponents").Items.Cast<string>());

            Control<RadioButton>("rbMarkerComp").Checked = true;
            Answer("frmEditMarkerBodyList", dialog =>
            {
                ((TextBox)dialog.Controls.Find("txtLines", false)[0]).Text = "COMPRESSOR";
                dialog.DialogResult = DialogResult.OK;
            });
            Call(Module.MainForm, "btnEditCompList_Click", null, EventArgs.Empty);
            Shell.Pump(() => Control<ListBox>("lbMarkers").Items.Count == 1, 3000);
            Assert.Equal(new[] { "COMPRESSOR" }, Control<ListBox>("lbMarkers").Items.Cast<string>());
        }

        [Fact]
        public void SignIsPrintedInPiecesNoLongerThanTheSupply()
        {
            MakeBaseLabel();
            AnswerSignInPieces(150, 600, 20);
            PrintedPdf pdf = Printed(() => Click("printSignToolStripMenuItem_Click"), p => p.Pages.Count > 1 && IsLabel(p));
            int length = Field("m_DocWidth");
            // Pieces of at most 6 inches that overlap by 0.2 cover the marker.
            int pieces = pdf.Pages.Count;
            Assert.True(600 * (pieces - 1) - 20 * (pieces - 2) < length);
            Assert.All(pdf.Pages, p => Assert.Equal(108f, Math.Min(p.Width, p.Height)));
            Assert.All(pdf.Pages, p => Assert.True(Math.Max(p.Width, p.Height) <= 600 * 0.72f));
            using (Bitmap first = pdf.Render())
            {
                Assert.False(PipeMarkingModuleTests.Ink(first).IsEmpty);
            }
        }

        private static bool IsLabel(PrintedPdf pdf)
        {
            return pdf.Words.Count == 0 && Math.Min(pdf.Pages[0].Width, pdf.Pages[0].Height) == 108;
        }

        /// <summary>The drawing keeps clear of the page edges.</summary>
        private static void AssertInside(Bitmap bitmap)
        {
            Rectangle ink = PipeMarkingModuleTests.Ink(bitmap);
            Assert.True(ink.Left > 0 && ink.Top > 0 && ink.Right < bitmap.Width && ink.Bottom < bitmap.Height, ink + " on " + bitmap.Size);
        }

        /// <summary>
        /// The height of the letters: the longest run of dark pixels across the marker within its
        /// first quarter, where the component abbreviation stands.
        /// </summary>
        private static int LetterHeight(Bitmap bitmap)
        {
            bool across = bitmap.Width > bitmap.Height;
            int length = across ? bitmap.Width : bitmap.Height, height = across ? bitmap.Height : bitmap.Width;
            int top = height, bottom = -1;
            for (int i = 0; i < length / 8; i++)
                for (int j = 0; j < height; j++)
                {
                    Color c = across ? bitmap.GetPixel(i, j) : bitmap.GetPixel(j, bitmap.Height - 1 - i);
                    if (c.GetBrightness() < 0.5f)
                    {
                        top = Math.Min(top, j);
                        bottom = Math.Max(bottom, j);
                    }
                }
            return bottom - top + 1;
        }
    }
}
