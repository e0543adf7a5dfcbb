/*
 * Runs the GHS International module through the shell, building on GhsModuleTestBase for starting
 * the shell, reopening databases, adding products, pressing handlers, answering dialogs and
 * capturing printed output. Most tests start from a fresh database the module creates, seeded with
 * Acetone EU and optionally Toluene EU. They then work the module's public operations (modes,
 * save, delete, search, the print variants, export) and the form's private controls and dialogs.
 * Results are checked as SQL rows, as text extracted from printed PDFs, and as pixels of rendered
 * pages. The Answer override lets one test decline the offer to create the database while every
 * other box keeps the base answer.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using oblavia;
using oblavia.DraleZo;
using oblavia.Ghs.Core;
using Xunit;

namespace DraleZo.Tests
{
    /// <summary>
    /// The GHS International module's jobs through the shell, with the real module from bin/modules
    /// (and the Label Designer it lays labels out with) on a chemicals.db that the module's own
    /// creation path makes in a temporary folder. Message boxes are noted and answered Yes (or OK),
    /// unless a test answers the offer to create the database itself.
    /// </summary>
    public class GhsInternationalModuleTests : GhsModuleTestBase
    {
        /// <summary>
        /// Answer given to the create-database question; a test sets it to No before Start and back
        /// to Yes before reopening.
        /// </summary>
        private DialogResult m_Create = DialogResult.Yes;

        /// <summary>
        /// Passes the module file, its display name and a supplier to the base class.
        /// </summary>
        public GhsInternationalModuleTests()
            : base("oblavia.GHS.International.dll", "GHS International", new GhsSupplier { Name = "EuroChem GmbH", Address1 = "Hafenstrasse 1", City = "Hamburg", Country = "Germany", EmergencyPhone = "+49 40 112" })
        {
            // No database has been opened before.
            Setting("databaseHistory", null);
        }

        protected override DialogResult Answer(string text, MessageBoxButtons buttons)
        {
            // Matched only by the suffix of the box text; every other box gets the base class's
            // answer.
            return text.EndsWith("does not exist. Create it?") ? m_Create : base.Answer(text, buttons);
        }

        /// <summary>The text a Label Designer element prints.</summary>
        private static string Text(object element) { return (string)element.GetType().GetProperty("PrintText").GetValue(element); }

        /// <summary>Starts the shell on a new database holding Acetone EU (and Toluene EU when asked).</summary>
        private void StartWithProducts(bool toluene = false)
        {
            // Start creates the database through the module, answering Yes to the create offer.
            Start();
            Product(Db, "Acetone EU", "1090", "67-64-1", "200-662-2", 4, 12);
            if (toluene)
                Product(Db, "Toluene EU", "1294", "108-88-3", "203-625-9", 5);
            // Reopening makes the module pick up the products that were written through Db after
            // it opened.
            Reopen(m_Db);
        }

        [Fact]
        public void LoadCreatesTheDatabaseAndOpensItForTheEu()
        {
            Start();
            // The creation offer must have been shown with the exact path.
            Assert.Contains("The database " + m_Db + " does not exist. Create it?", m_Boxes);
            // Seed counts returned as one row: 11 hazard symbols, 2 competent authorities and 17
            // hazard categories.
            Assert.Equal("11|2|17", Sqlite("SELECT (SELECT count(*) FROM HazardSymbol), (SELECT count(*) FROM CompetentAuthority), (SELECT count(*) FROM HazardCategory)"));
            Assert.Equal(m_Db, Module.DatabaseFile);
            Assert.Equal("EU", Db.CompetentAuthority.Name);
            Assert.Equal(0, Module.RecordTotal);
            Assert.True(Form.Enabled);
        }

        [Fact]
        public void WithoutADatabaseTheModuleLoadsWithAnEmptyDatabaseHistory()
        {
            // Declines creation, so the module loads without any database.
            m_Create = DialogResult.No;
            Start();
            Assert.Same(Module, m_Shell.Get<IMainControl>("activeModule"));
            Assert.Empty(Module.DatabaseHistory);
            Assert.False(File.Exists(m_Db));
            // With no database the form stays disabled.
            Assert.False(Form.Enabled);
            m_Create = DialogResult.Yes;
            // Accepting the offer now adds that path, and only that path, to the history.
            Reopen(Path.Combine(m_Dir, "second.db"));
            Assert.Equal(new[] { Path.Combine(m_Dir, "second.db") }, Module.DatabaseHistory);
        }

        [Fact]
        public void ConnectionStringOpensADatabaseOnAPostgreSqlServer()
        {
            Start();
            // The tool prints a connection string for a server it starts.
            string cs = Shell.Run(Path.Combine(Repo, "tools", "ghs-postgres"), "");
            // "Servername=" is 11 characters long, so Substring(11) keeps the value, which is
            // later passed back to stop the server.
            string dir = cs.Split(';').Single(p => p.StartsWith("Servername=")).Substring(11);
            try
            {
                Reopen(cs);
                Assert.Equal(cs, Module.DatabaseFile);
                Assert.Equal("OdbcGhsDatabase", Db.GetType().Name);
                Assert.Equal("EU", Db.CompetentAuthority.Name);
                Product(Db, "Ethanol EU", "1170", "64-17-5", "200-578-6", 4, 12);
                // Reopening re-reads the product written through the ODBC connection.
                Reopen(cs);
                Assert.Equal(1, Module.RecordTotal);
                Assert.Equal("Ethanol EU", Label.ProductName);
                Assert.Equal(new[] { "Flammable", "Exclamation" }, Label.HazardSymbols.Select(s => s.Name));
            }
            finally
            {
                // Runs even when an assertion fails, so the server is always stopped.
                Shell.Run(Path.Combine(Repo, "tools", "ghs-postgres"), "stop " + dir);
            }
        }

        [Fact]
        public void BrowseAndSearchByNameUnCasAndEcNumber()
        {
            StartWithProducts(toluene: true);
            Assert.Equal("Acetone EU", Label.ProductName);
            Module.GoToNextRecord();
            Assert.Equal("Toluene EU", Label.ProductName);
            Module.GoToFirstRecord();
            Assert.Equal("Acetone EU", Label.ProductName);
            // The indices are used as name, UN, CAS and EC searches, in that order.
            string[] types = Module.SearchTypes;
            // SearchDatabase returns the matching values of the searched column and moves the
            // label to the first match.
            Assert.Equal(new[] { "Toluene EU" }, Module.SearchDatabase("Tol", types[0]));
            Assert.Equal("Toluene EU", Label.ProductName);
            Assert.Equal(new[] { "1090" }, Module.SearchDatabase("109", types[1]));
            Assert.Equal("Acetone EU", Label.ProductName);
            Assert.Equal(new[] { "108-88-3" }, Module.SearchDatabase("108-", types[2]));
            Assert.Equal(new[] { "200-662-2" }, Module.SearchDatabase("200-6", types[3]));
            Assert.Equal("Acetone EU", Label.ProductName);
            Module.ClearSearchResults();
            // Clearing the search brings back the full list of two products.
            Assert.Equal(2, Module.RecordTotal);
        }

        [Fact]
        public void NewEditSaveAndDeleteAProduct()
        {
            StartWithProducts();
            // Saved under a search that it does not match, the new label is still the one shown.
            Module.SearchDatabase("Ace", Module.SearchTypes[0]);
            Assert.True(Module.SetMode(DisplayMode.New));
            Control<TextBox>("txtName").Text = "Methanol EU";
            Control<TextBox>("txtCASNumber").Text = "67-56-1";
            Control<TextBox>("txtECNumber").Text = "200-659-6";
            Control<TextBox>("txtSupplemental").Text = "Contains methanol.";
            // Picks the first supplier in the list.
            Control<ComboBox>("cmbSuppliers").SelectedIndex = 0;
            Assert.True(Module.SaveRecord());
            Assert.Equal("Methanol EU", Label.ProductName);
            // One joined row checks product, supplier and translated fields together.
            Assert.Equal("Methanol EU|67-56-1|200-659-6|EuroChem GmbH|Contains methanol.", Sqlite("SELECT ProductName, CASNumber, ECNumber, SupplierName, SupplementalInformation FROM Product JOIN Supplier USING (SupplierId) JOIN ProductT USING (ProductId) WHERE ProductName = 'Methanol EU'"));
            // The new row is in the module's list with its EC number, so a search finds it.
            Assert.Equal(new[] { "200-659-6" }, Module.SearchDatabase("200-659", Module.SearchTypes[3]));
            Assert.True(Module.SetMode(DisplayMode.Edit));
            Control<TextBox>("txtUNNumber").Text = "1230";
            Assert.True(Module.SaveRecord());
            Assert.Equal("1230", Sqlite("SELECT UNNumber FROM Product WHERE ProductName = 'Methanol EU'"));
            // Deletes the current record, Methanol EU, after the confirmation box.
            Assert.True(Module.DeleteRecord());
            Assert.Contains("Delete \"Methanol EU\"?", m_Boxes);
            Assert.Equal("Acetone EU", Sqlite("SELECT ProductName FROM Product"));
        }

        [Fact]
        public void HazardCategoriesPrecautionsAndSupplierAreEditedInTheirDialogs()
        {
            StartWithProducts();
            Assert.True(Module.SetMode(DisplayMode.Edit));
            // Answers the hazard categories dialog before the click that opens it.
            Shell.Answer<frmGhsHazardCategories>(dialog =>
            {
                ListView list = (ListView)Shell.Field(dialog, "lvHazards");
                // Waits until all 17 categories are listed before checking H336.
                Shell.Pump(() => list.Items.Count == 17);
                list.Items.Cast<ListViewItem>().Single(i => ((GhsHazardCategory)i.Tag).HazardStatement.Code == "H336").Checked = true;
                Press(dialog, "btnOK_Click");
            });
            Click("btnEditHazards_Click");
            Assert.Contains("May cause drowsiness or dizziness", Control<TextBox>("txtHazardStatements").Text);
            Shell.Answer<frmPrecautionaryStatements>(dialog =>
            {
                DataGridView rows = (DataGridView)Shell.Field(dialog, "dgvStatements");
                // Makes the P210 row current before pressing Add.
                rows.CurrentCell = rows.Rows.Cast<DataGridViewRow>().Single(r => r.Cells.Cast<DataGridViewCell>().Any(c => "P210".Equals(c.Value))).Cells[0];
                Press(dialog, "btnAddStatement_Click");
                Press(dialog, "btnOK_Click");
            });
            Click("btnEditPrecaution_Click");
            Shell.Answer<frmSupplierInfo>(dialog =>
            {
                ((TextBox)Shell.Field(dialog, "txtCity")).Text = "Bremen";
                // The supplier is saved inside its own dialog before OK closes it.
                Press(dialog, "saveToolStripButton_Click");
                Press(dialog, "btnOK_Click");
            });
            Click("btnEditCompanies_Click");
            Assert.True(Module.SaveRecord());
            // The sorted codes show the new H336 stored alongside the product's existing H225 and
            // H319.
            Assert.Equal("H225 H319 H336", Sqlite("SELECT group_concat(c, ' ') FROM (SELECT HazardStatementCode AS c FROM Product_HazardCategory JOIN HazardCategory USING (HazardCategoryId) JOIN HazardStatement USING (HazardStatementId) ORDER BY c)"));
            Assert.Contains("Keep away from heat, hot surfaces", Sqlite("SELECT PrecautionStatement FROM ProductT"));
            Assert.Equal("Bremen", Sqlite("SELECT City FROM Supplier"));
        }

        [Fact]
        public void AnAdvancedLabelTakesTheSignalWordStatementsAndSymbolsChosenForIt()
        {
            StartWithProducts();
            Assert.True(Module.SetMode(DisplayMode.Edit));
            Click("tsbtnAdvanced_Click");
            Assert.True(Label.Advanced);
            Assert.True(Control<ComboBox>("cmbSignalWord").Visible);
            ComboBox words = Control<ComboBox>("cmbSignalWord");
            // Selects the Warning entry among the combo's GhsSignalWord items.
            words.SelectedItem = words.Items.Cast<GhsSignalWord>().Single(w => w.SignalWord == "Warning");
            Shell.Answer<frmGhsHazardStatements>(dialog =>
            {
                ListView list = (ListView)Shell.Field(dialog, "lvHazardStatements");
                list.Items.Cast<ListViewItem>().Single(i => i.Text == "H336").Checked = true;
                Press(dialog, "btnOK_Click");
            });
            Click("btnEditHazards_Click");
            Shell.Answer<frmGhsHazardSymbols>(dialog =>
            {
                ListView available = (ListView)Shell.Field(dialog, "lvAvailable");
                available.Items.Cast<ListViewItem>().Single(i => i.Text == "Health").Selected = true;
                // Adds the selected Health symbol to the chosen list.
                Press(dialog, "tsbtnAddSelected_Click");
                Press(dialog, "btnOK_Click");
            });
            Click("btnEditSymbols_Click");
            Assert.True(Module.SaveRecord());
            // LanguageId 1 limits the signal word to one translation row.
            Assert.Equal("1|Warning", Sqlite("SELECT Advanced, SignalWord FROM Product JOIN Product_SignalWord USING (ProductId) JOIN SignalWordT USING (SignalWordId) WHERE LanguageId = 1"));
            Assert.Equal("H225 H319 H336", Sqlite("SELECT group_concat(c, ' ') FROM (SELECT HazardStatementCode AS c FROM Product_HazardStatement JOIN HazardStatement USING (HazardStatementId) ORDER BY c)"));
            Assert.Equal("Exclamation Flammable Health", Sqlite("SELECT group_concat(c, ' ') FROM (SELECT HazardSymbolName AS c FROM Product_HazardSymbol JOIN HazardSymbol USING (HazardSymbolId) ORDER BY c)"));
            // The three symbols are shown in the three-symbol layout.
            Assert.Equal("GHS-4x6x3.dlpx", ((Control)Shell.Field(Form, "m_ViewLabel")).Name);
        }

        [Fact]
        public void TheLanguageChangesTheLabelAlsoRightAfterItWasMadeAdvanced()
        {
            StartWithProducts();
            Assert.True(Module.SetMode(DisplayMode.Edit));
            Click("tsbtnAdvanced_Click");
            Assert.True(Module.SaveRecord());
            Assert.True(Module.SetMode(DisplayMode.Normal));
            // Selects the second language; the pump lets the change finish before the label is
            // read.
            Control<ToolStripComboBox>("tscmbLanguages").SelectedIndex = 1;
            Shell.Pump(() => false, 300);
            Assert.Equal("Español", Label.Language.Name);
            Assert.Equal("Peligro", Label.SignalWord.SignalWord);
            Assert.StartsWith("Líquido y vapores muy inflamables.", Label.HazardStatement);
            // Text reads the PrintText property of the form's label elements by reflection.
            Assert.Equal("PELIGRO", Text(Shell.Field(Form, "SignalWord")));
            Assert.StartsWith("Número ONU:", Text(Shell.Field(Form, "UNNumber")));
        }

        [Fact]
        public void EachPrintSizeLaysTheLabelOutOnItsOwnTemplate()
        {
            StartWithProducts();
            ToolStripComboBox sizes = Control<ToolStripComboBox>("tscmbPrintSizes");
            string[] names = { "3x4.5", "4x6", "6x9", "8x10.5", "9x12" };
            // Parallel to names: index 1 pairs 4x6 with a 600 × 400 die and expects the template
            // "GHS-4x6x2.dlpx".
            System.Drawing.Size[] dies = { new System.Drawing.Size(450, 300), new System.Drawing.Size(600, 400), new System.Drawing.Size(900, 600), new System.Drawing.Size(1050, 800), new System.Drawing.Size(1200, 900) };
            Assert.Equal(names.Length, sizes.Items.Count);
            for (int i = 0; i < names.Length; i++)
            {
                sizes.SelectedIndex = i;
                Assert.Equal(dies[i], ((IPrintDieCutSheets)Module).DieSize);
                // The private SelectPrintLabel is invoked so that the print label is rebuilt for
                // the chosen size.
                Form.GetType().GetMethod("SelectPrintLabel", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(Form, null);
                Control label = (Control)Shell.Field(Form, "m_PrintLabel");
                Assert.Equal("GHS-" + names[i] + "x2.dlpx", label.Name);
                Assert.Equal(dies[i], label.GetType().GetProperty("PrintSize").GetValue(label));
                Assert.Equal("Acetone EU", Text(label.Controls["ProductIdentifier"]));
            }
        }

        [Fact]
        public void QuickPrintPutsTheWholeLabelWithItsPictogramsAndStatementsOnALabelSizedPage()
        {
            StartWithProducts();
            string text = PrintedText(Module.QuickPrint, "Acetone EU");
            // The page is the 4" x 6" label, in points, and holds it to its far edges.
            Assert.Contains("Page size:       288 x 432 pts", Shell.Run("pdfinfo", "\"" + m_Printed + "\""));
            Assert.Contains("DANGER", text);
            Assert.Contains("Highly flammable liquid and vapour. Causes serious eye irritation.", text.Replace("\n", " "));
            Assert.Contains("Keep container tightly closed.", text);
            Assert.Contains("EC Number: 200-662-2", text);
            Assert.Contains("UN Number: 1090", text);
            Assert.Contains("CAS Number: 67-64-1", text);
            Assert.Contains("Read the Safety Data Sheet before use.", text);
            // The pictograms' red borders are drawn on the page.
            string png = Path.Combine(m_Dir, "page");
            // At 20 dpi the page renders at 80 × 120 pixels, which keeps the pixel scan small.
            Shell.Run("pdftoppm", "-r 20 -png -singlefile \"" + m_Printed + "\" \"" + png + "\"");
            using (System.Drawing.Bitmap page = new System.Drawing.Bitmap(png + ".png"))
                Assert.True(Enumerable.Range(0, page.Height).Count(y => Enumerable.Range(0, page.Width).Any(x => page.GetPixel(x, y).R > 200 && page.GetPixel(x, y).G < 80)) > 5);
        }

        [Fact]
        public void PrintThroughThePrintDialogPutsTheLabelOnThePage()
        {
            StartWithProducts();
            // Presses OK in the print dialog that Print opens.
            AnswerCommonDialog(controls => controls.OfType<Button>().First(b => b.Text == "OK").PerformClick());
            Assert.Contains("Highly flammable liquid and vapour.", PrintedText(Module.Print, "Acetone EU"));
        }

        [Fact]
        public void PrintPreviewShowsTheLabelsDocument()
        {
            StartWithProducts();
            string document = null;
            Shell.Answer<frmPrintPreview>(preview =>
            {
                document = preview.PrintPreviewControl.Document.DocumentName;
                preview.Close();
            });
            Module.PrintPreview();
            // The document name combines the suite name, the module name and the product name.
            Assert.Equal("DuraSuite - GHS International - Acetone EU", document);
        }

        [Fact]
        public void PrintAllPrintsEveryProduct()
        {
            StartWithProducts(toluene: true);
            string text = PrintedText(Module.PrintAll, "Acetone EU", "Toluene EU");
            // The confirmation box reports the number of labels that will be printed.
            Assert.Contains("Print all 2 labels?", m_Boxes);
            Assert.Contains("Flammable liquid and vapour", text);
        }

        [Fact]
        public void ADeletedProductIsNeitherCountedNorPrinted()
        {
            StartWithProducts(toluene: true);
            // Deletes Acetone EU, the record shown first.
            Assert.True(Module.DeleteRecord());
            Assert.Equal(new[] { "Toluene EU" }, ((IPrintDieCutSheets)Module).Records.Cast<GhsDataRecord>().Select(r => r.Name));
            PrintedText(Module.PrintAll, "Toluene EU");
            Assert.Contains("Print all 1 labels?", m_Boxes);
        }

        [Fact]
        public void PrintSelectionPrintsTheSearchResults()
        {
            StartWithProducts(toluene: true);
            Module.SearchDatabase("Tol", Module.SearchTypes[0]);
            Assert.Contains("Toluene EU", PrintedText(Module.PrintSelection, "Toluene EU"));
        }

        [Fact]
        public void PrintCustomPrintsTheProductsChosenInItsDialog()
        {
            StartWithProducts(toluene: true);
            Shell.Answer<frmGhsPrintCustom>(dialog =>
            {
                // Adds every product to the custom selection before OK.
                Press(dialog, "tsbtnAddAll_Click");
                Press(dialog, "btnOK_Click");
            });
            string text = PrintedText(Module.PrintCustom, "Acetone EU", "Toluene EU");
            Assert.Contains("Causes serious eye irritation.", text);
            Assert.Contains("Flammable liquid and vapour.", text);
        }

        [Fact]
        public void DieCutSheetsFitTheLabelAndPrintEachRecordInItsDie()
        {
            StartWithProducts();
            IPrintDieCutSheets dies = (IPrintDieCutSheets)Module;
            Assert.Equal(new System.Drawing.Size(600, 400), dies.DieSize);
            // The die size must match the width and height in the die sheet template.
            Assert.Contains("Width=\"600\" Height=\"400\"", File.ReadAllText(Path.Combine(Repo, "oblavia", "src", "DieCutSheets", "JallaVo.xml")));
            DataRecord record = dies.Records.Cast<DataRecord>().Single();
            using (System.Drawing.Bitmap page = new System.Drawing.Bitmap(600, 400))
            using (System.Drawing.Graphics g = System.Drawing.Graphics.FromImage(page))
            {
                g.Clear(System.Drawing.Color.White);
                dies.PrintDie(record, g);
                // The Flammable pictogram's red border is drawn at the left of the die.
                Assert.Contains(Enumerable.Range(90, 110).Select(y => page.GetPixel(60, y)), c => c.R > 200 && c.G < 80);
            }
        }

        [Fact]
        public void ExportWritesTheLabelAsALabelDesignerDocument()
        {
            StartWithProducts();
            string file = Path.Combine(m_Dir, "acetone.dlpx");
            // Mono's save dialog: the file name box and its Save button.
            AnswerCommonDialog(controls =>
            {
                // Types the target path into the file-name box and presses Save.
                controls.OfType<ComboBox>().First(c => c.DropDownStyle == ComboBoxStyle.DropDown).Text = file;
                controls.OfType<Button>().First(b => b.Text == "Save").PerformClick();
            });
            Click("tsbtnExport_Click");
            System.Xml.XmlDocument doc = new System.Xml.XmlDocument();
            doc.Load(file);
            Assert.Equal("acetone.dlpx", doc.SelectSingleNode("dlpx/printable_control/name").InnerText);
            Assert.Equal("Acetone EU", doc.SelectSingleNode("dlpx/printable_control/text[@name='ProductIdentifier']").InnerText);
            Assert.Equal("DANGER", doc.SelectSingleNode("dlpx/printable_control/text[@name='SignalWord']").InnerText);
            Assert.Equal("EC Number: 200-662-2", doc.SelectSingleNode("dlpx/printable_control/text[@name='ECNumber']").InnerText);
            // The presence of a second hazard symbol picture shows that the exported document
            // carries more than one pictogram.
            Assert.NotNull(doc.SelectSingleNode("dlpx/printable_control/picture[@name='HazardSymbol2']"));
        }
    }
}
