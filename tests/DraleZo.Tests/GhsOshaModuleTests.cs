/*
 * Runs the OSHA flavour of the GHS module through the shell and checks its jobs end to end, from
 * database creation to printing and export. Most tests follow one order: seed products with
 * Product, then call Reopen so the module reads them back, then drive the form by setting its
 * controls and invoking its handlers through reflection. A dialog is answered by a handler
 * registered with Shell.Answer or AnswerCommonDialog before the click that opens it, since the
 * click blocks until the dialog closes. Results are checked in the database file through the
 * sqlite3 tool, in the recorded message boxes, or in the text and pixels of the printed PDF.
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
    /// The GHS OSHA module's jobs through the shell, with the real module from bin/modules (and the
    /// Label Designer it lays labels out with) on a chemicals.db that the module's own creation
    /// path makes in a temporary folder. Message boxes are noted and answered Yes (or OK).
    /// </summary>
    public class GhsOshaModuleTests : GhsModuleTestBase
    {
        /// <summary>
        /// The supplier passed here is saved by Product only while the new database has no
        /// supplier, so tests that seed a product share this one supplier row.
        /// </summary>
        public GhsOshaModuleTests()
            : base("oblavia.Ghs.Osha.dll", "GHS OSHA", new GhsSupplier { Name = "Sample Chemicals Inc.", Address1 = "100 Main Street", City = "Springfield", Country = "USA", EmergencyPhone = "555-0199" })
        {
            // Set before Start, because Start is what makes the shell pick and open the module,
            // and the settings test below shows this flag fixes the symbol count.
            Setting("FixedSymbols", false);
            Start();
        }

        /// <summary>The GHS OSHA label's own header tells it from other labels of the same product.</summary>
        protected override bool IsOwnLabel(string text)
        {
            // pdftotext output of this module's label carries the "Signal Word" header, and
            // PrintedText keeps only PDFs whose text passes this check.
            return text.Contains("Signal Word");
        }

        [Fact]
        public void LoadCreatesTheDatabaseFromTheGhsScriptsAndOpensIt()
        {
            Assert.Contains("The database " + m_Db + " does not exist. Create it?", m_Boxes);
            // sqlite3 separates columns with '|', so the three subquery counts arrive as one line,
            // matched here against the counts the shipped scripts create.
            Assert.Equal("11|2|17", Sqlite("SELECT (SELECT count(*) FROM HazardSymbol), (SELECT count(*) FROM CompetentAuthority), (SELECT count(*) FROM HazardCategory)"));
            Assert.Equal(m_Db, Module.DatabaseFile);
            // The file just created heads the module's history list.
            Assert.Equal(m_Db, Module.DatabaseHistory[0]);
            // A freshly created database holds no product yet.
            Assert.Equal(0, Module.RecordTotal);
            Assert.True(Form.Enabled);
        }

        [Fact]
        public void ConnectionStringOpensADatabaseOnAPostgreSqlServer()
        {
            // The helper's output is used as the connection string itself, with no arguments
            // passed to it.
            string cs = Shell.Run(Path.Combine(Repo, "tools", "ghs-postgres"), "");
            // "Servername=" is 11 characters long, so Substring(11) leaves the server directory,
            // which psql's -h and the stop call in finally both need.
            string dir = cs.Split(';').Single(p => p.StartsWith("Servername=")).Substring(11);
            try
            {
                // SetDatabaseFile takes the connection string in place of a file path.
                Reopen(cs);
                Assert.Equal(cs, Module.DatabaseFile);
                // A connection string gives the ODBC-backed database class rather than the SQLite
                // one.
                Assert.Equal("OdbcGhsDatabase", Db.GetType().Name);
                Product(Db, "Ethanol", "1170", "64-17-5", "200-578-6", 4, 12);
                // Reopening makes the module read the row back from the server, so the checks
                // below test what was stored rather than what was kept in memory.
                Reopen(cs);
                Assert.Equal(1, Module.RecordTotal);
                Assert.Equal("Ethanol", Label.ProductName);
                Assert.Equal("Danger", Label.SignalWord.SignalWord);
                // The order is asserted as given, Flammable before Exclamation.
                Assert.Equal(new[] { "Flammable", "Exclamation" }, Label.HazardSymbols.Select(s => s.Name));
                // A basic label keeps the text filled into its statement.
                GhsLabel organs = new GhsLabel(Label.Language) { ProductName = "Methanol", Supplier = Label.Supplier };
                organs.HazardCategories.Add(Db.GetHazardCategory(15, Label.Language));
                organs.HazardCategories[0].HazardStatement.StatementData = "<optic nerve>";
                // The placeholder's angle brackets are dropped and the text is filled into the
                // statement, which keeps its trailing space.
                Assert.Equal("Causes damage to organs optic nerve. ", Db.GetGhsLabel(Db.SaveLabel(organs), Label.Language).HazardStatement);
                // The import wizard's ODBC reader of the same server leaves no connection open. The
                // count leaves out psql's own sessions, as one may still be closing, and the
                // server's autovacuum workers.
                string connections = "-X -At -h " + dir + " -U ghs -d chemicals -c \"SELECT count(*) FROM pg_stat_activity WHERE datname = 'chemicals' AND application_name <> 'psql' AND backend_type = 'client backend'\"";
                // Count taken before the import, so sessions the module already holds do not count
                // against it.
                string before = Shell.Run("psql", connections);
                OdbcDataImporter import = new OdbcDataImporter();
                // DataSource is set through reflection on the cDataSource property, the way the
                // import wizard would hand it over.
                typeof(cDataSource).GetProperty("DataSource").SetValue(import, cs);
                Assert.True(import.loadData(true));
                // A server process leaves the list a moment after its client disconnects.
                Shell.Pump(() => Shell.Run("psql", connections) == before, 5000);
                // Asserted again after the pump, because Pump returns on timeout just as it does
                // on success.
                Assert.Equal(before, Shell.Run("psql", connections));
                // A supplier update the server refuses (a name past its 255 characters) is a failed save.
                Assert.Equal(-1, Db.SaveSupplier(new GhsSupplier { Id = Label.Supplier.Id, Name = new string('x', 256) }));
                // Symbols follow the authority: EU adopts the environment symbol, OSHA does not.
                Assert.DoesNotContain("Environment", Db.GetHazardSymbols().Select(s => s.Name));
                // Changing the authority on the database object changes which symbols
                // GetHazardSymbols returns.
                Db.CompetentAuthority = Db.GetCompetentAuthority("EU");
                Assert.Contains("Environment", Db.GetHazardSymbols().Select(s => s.Name));
            }
            finally
            {
                // Runs in finally so the server is stopped even when an assert above fails.
                Shell.Run(Path.Combine(Repo, "tools", "ghs-postgres"), "stop " + dir);
            }
        }

        [Fact]
        public void BrowseAndSearchByNameUnCasAndEcNumber()
        {
            // Toluene is saved before Acetone, so the order checked after Reopen is not insertion
            // order.
            Product(Db, "Toluene", "1294", "108-88-3", "203-625-9", 4, 16);
            Product(Db, "Acetone", "1090", "67-64-1", "200-662-2", 4, 12, 16);
            Reopen(m_Db);
            // The first record shown is Acetone even though it was saved second, so records come
            // in product-name order.
            Assert.Equal("Acetone", Label.ProductName);
            Module.GoToNextRecord();
            Assert.Equal("Toluene", Label.ProductName);
            // The tests use the four search types in the order name, UN number, CAS number, EC
            // number.
            string[] types = Module.SearchTypes;
            Assert.Equal(new[] { "Acetone" }, Module.SearchDatabase("Ace", types[0]));
            // A search also moves the current record: finding "1294" switches the shown label from
            // Acetone to Toluene.
            Assert.Equal(new[] { "1294" }, Module.SearchDatabase("129", types[1]));
            Assert.Equal("Toluene", Label.ProductName);
            Assert.Equal(new[] { "67-64-1" }, Module.SearchDatabase("67-", types[2]));
            Assert.Equal(new[] { "200-662-2" }, Module.SearchDatabase("200-6", types[3]));
            Assert.Equal("Acetone", Label.ProductName);
            Module.ClearSearchResults();
            // Clearing the search brings back both seeded products.
            Assert.Equal(2, Module.RecordTotal);
        }

        [Fact]
        public void NewEditSaveAndDeleteAProduct()
        {
            Product(Db, "Acetone", "1090", "67-64-1", "200-662-2", 4);
            // The search below finds only Acetone, so the Methanol saved next does not match it.
            Reopen(m_Db);
            // Saved under a search that it does not match, the new label is still the one shown.
            Module.SearchDatabase("Ace", Module.SearchTypes[0]);
            Assert.True(Module.SetMode(DisplayMode.New));
            Control<TextBox>("txtName").Text = "Methanol";
            Control<TextBox>("txtECNumber").Text = "200-659-6";
            ComboBox suppliers = Control<ComboBox>("cmbSuppliers");
            // Index 0 is the only supplier, the one Product saved for Acetone.
            suppliers.SelectedIndex = 0;
            Assert.True(Module.SaveRecord());
            Assert.Equal("Methanol", Label.ProductName);
            // The join on SupplierId checks that the new product row points at an existing
            // supplier, not just that a row was written.
            Assert.Equal("Methanol|200-659-6|Sample Chemicals Inc.", Sqlite("SELECT ProductName, ECNumber, SupplierName FROM Product JOIN Supplier USING (SupplierId) WHERE ProductName = 'Methanol'"));
            // The new row is in the module's list with its EC number, so a search finds it.
            Assert.Equal(new[] { "200-659-6" }, Module.SearchDatabase("200-659", Module.SearchTypes[3]));
            Assert.True(Module.SetMode(DisplayMode.Edit));
            Control<TextBox>("txtUNNumber").Text = "1230";
            Assert.True(Module.SaveRecord());
            Assert.Equal("1230", Sqlite("SELECT UNNumber FROM Product WHERE ProductName = 'Methanol'"));
            // An update the database refuses is a failed save.
            Sqlite("CREATE TRIGGER refuse BEFORE UPDATE ON Product BEGIN SELECT RAISE(ABORT, 'refused'); END;");
            Assert.True(Module.SetMode(DisplayMode.Edit));
            Control<TextBox>("txtUNNumber").Text = "1231";
            // The aborted update makes SaveRecord return false instead of throwing.
            Assert.False(Module.SaveRecord());
            Sqlite("DROP TRIGGER refuse;");
            // Once the trigger is dropped, saving again writes the edit that stayed pending in the
            // form.
            Assert.True(Module.SaveRecord());
            // The confirmation is answered Yes by the base class, so the delete goes ahead.
            Assert.True(Module.DeleteRecord());
            Assert.Contains("Delete \"Methanol\"?", m_Boxes);
            Assert.Equal("Acetone", Sqlite("SELECT ProductName FROM Product"));
        }

        [Fact]
        public void HazardCategoriesPrecautionsAndSupplierAreEditedInTheirDialogs()
        {
            Product(Db, "Acetone", "1090", "67-64-1", "200-662-2", 16);
            Reopen(m_Db);
            Assert.True(Module.SetMode(DisplayMode.Edit));
            Shell.Answer<frmGhsHazardCategories>(dialog =>
            {
                ListView list = (ListView)Shell.Field(dialog, "lvHazards");
                // The dialog's list is filled after it opens, so the handler waits until all 16
                // categories are listed before checking one.
                Shell.Pump(() => list.Items.Count == 16);
                list.Items.Cast<ListViewItem>().Single(i => ((GhsHazardCategory)i.Tag).HazardStatement.Code == "H225").Checked = true;
                Press(dialog, "btnOK_Click");
            });
            // Click invokes the handler with a null sender, then pumps messages for 300 ms so the
            // label is updated before the asserts.
            Click("btnEditHazards_Click");
            Assert.Equal("Danger", Label.SignalWord.SignalWord);
            // Sorted before comparing, because only which symbols appear is checked here, not
            // their order.
            Assert.Equal(new[] { "Exclamation", "Flammable" }, Label.HazardSymbols.Select(s => s.Name).OrderBy(n => n));
            Shell.Answer<frmPrecautionaryStatements>(dialog =>
            {
                DataGridView rows = (DataGridView)Shell.Field(dialog, "dgvStatements");
                // Selects the row whose cells hold "P210", so the add button adds that statement.
                rows.CurrentCell = rows.Rows.Cast<DataGridViewRow>().Single(r => r.Cells.Cast<DataGridViewCell>().Any(c => "P210".Equals(c.Value))).Cells[0];
                Press(dialog, "btnAddStatement_Click");
                Press(dialog, "btnOK_Click");
            });
            Click("btnEditPrecaution_Click");
            Shell.Answer<frmSupplierInfo>(dialog =>
            {
                ((TextBox)Shell.Field(dialog, "txtCity")).Text = "Shelbyville";
                // The supplier is saved inside the dialog before OK, so the city change reaches
                // the database.
                Press(dialog, "saveToolStripButton_Click");
                Press(dialog, "btnOK_Click");
            });
            Click("btnEditCompanies_Click");
            Assert.True(Module.SaveRecord());
            // Ordered in a subquery so group_concat gives a fixed order whatever order the rows
            // were stored in.
            Assert.Equal("H225 H336", Sqlite("SELECT group_concat(c, ' ') FROM (SELECT HazardStatementCode AS c FROM Product_HazardCategory JOIN HazardCategory USING (HazardCategoryId) JOIN HazardStatement USING (HazardStatementId) ORDER BY c)"));
            Assert.Contains("Keep away from heat, hot surfaces", Sqlite("SELECT PrecautionStatement FROM ProductT"));
            Assert.Equal("Shelbyville", Sqlite("SELECT City FROM Supplier"));
        }

        [Fact]
        public void TheFirstSupplierOfANewDatabaseKeepsItsFaxAndEmergencyPhone()
        {
            // No product is seeded, so the database has no supplier yet and the dialog below
            // creates the first one.
            Assert.True(Module.SetMode(DisplayMode.New));
            Shell.Answer<frmSupplierInfo>(dialog =>
            {
                ((TextBox)Shell.Field(dialog, "txtSupplierName")).Text = "First Supplier Co.";
                ((TextBox)Shell.Field(dialog, "txtFax")).Text = "555-0100";
                ((TextBox)Shell.Field(dialog, "txtEmergencyPhone")).Text = "555-0111";
                Press(dialog, "saveToolStripButton_Click");
                Press(dialog, "btnOK_Click");
            });
            Click("btnEditCompanies_Click");
            // All three fields must come back together, so the first insert has to write fax and
            // emergency phone as well as the name.
            Assert.Equal("First Supplier Co.|555-0100|555-0111", Sqlite("SELECT SupplierName, Fax, EmergencyPhone FROM Supplier"));
            Control<TextBox>("txtName").Text = "Acetone";
            Assert.True(Module.SaveRecord());
        }

        [Fact]
        public void TheSupplierDialogReportsAFailedSaveAndAsksOnceOnNew()
        {
            // The first supplier of a new database, refused by the database, is reported.
            Sqlite("CREATE TRIGGER refuse BEFORE INSERT ON Supplier BEGIN SELECT RAISE(ABORT, 'refused'); END;");
            Assert.True(Module.SetMode(DisplayMode.New));
            Shell.Answer<frmSupplierInfo>(dialog =>
            {
                ((TextBox)Shell.Field(dialog, "txtSupplierName")).Text = "First Supplier Co.";
                Press(dialog, "saveToolStripButton_Click");
                // The error box is recorded by MessageBoxProxy while the dialog is still open.
                Assert.Contains("The record could not be saved.", m_Boxes);
                dialog.DialogResult = DialogResult.Cancel;
            });
            Click("btnEditCompanies_Click");
            // New over unsaved edits asks once; No drops them and leaves the supplier as it was.
            Sqlite("DROP TRIGGER refuse;");
            // The trigger is dropped first, or Product could not save its default supplier.
            Product(Db, "Acetone", "1090", "67-64-1", "200-662-2", 4);
            Reopen(m_Db);
            Assert.True(Module.SetMode(DisplayMode.Edit));
            // From here on every box is answered No, so the unsaved city edit is thrown away
            // instead of saved.
            MessageBoxProxy.Answer = (owner, text, caption, buttons, icon, button) => { m_Boxes.Add(text); return DialogResult.No; };
            // Cleared so the count below holds only boxes raised by the New click.
            m_Boxes.Clear();
            Shell.Answer<frmSupplierInfo>(dialog =>
            {
                ((TextBox)Shell.Field(dialog, "txtCity")).Text = "Shelbyville";
                Press(dialog, "newToolStripButton_Click");
                dialog.DialogResult = DialogResult.Cancel;
            });
            Click("btnEditCompanies_Click");
            // Exactly one box with this text, so the question was asked once.
            Assert.Single(m_Boxes, "Save the changes to the supplier?");
            // The City the default supplier was saved with is still in the row, so the edited city
            // was never written.
            Assert.Equal("Springfield", Sqlite("SELECT City FROM Supplier"));
        }

        [Fact]
        public void TheSupplierDialogSavesASecondEditOfANewSupplier()
        {
            Product(Db, "Acetone", "1090", "67-64-1", "200-662-2", 4);
            // Saved straight through the database so the dialog's list holds two suppliers before
            // it opens.
            Db.SaveSupplier(new GhsSupplier { Name = "Second Supplier Ltd.", City = "Ogdenville" });
            Reopen(m_Db);
            Assert.True(Module.SetMode(DisplayMode.Edit));
            Shell.Answer<frmSupplierInfo>(dialog =>
            {
                Press(dialog, "newToolStripButton_Click");
                ((TextBox)Shell.Field(dialog, "txtSupplierName")).Text = "Third Supplier Co.";
                // The first save inserts the new supplier, and the second save below must update
                // that same row rather than add another.
                Press(dialog, "saveToolStripButton_Click");
                ((TextBox)Shell.Field(dialog, "txtTelephone")).Text = "555-0123";
                Press(dialog, "saveToolStripButton_Click");
                Press(dialog, "btnOK_Click");
            });
            Click("btnEditCompanies_Click");
            // Checked by name, so the telephone has to be on the row the first save created.
            Assert.Equal("555-0123", Sqlite("SELECT Telephone FROM Supplier WHERE SupplierName = 'Third Supplier Co.'"));
        }

        [Fact]
        public void TheSupplierDialogSavesAnEditOnLeavingASupplierAndShowsTheOneClicked()
        {
            Product(Db, "Acetone", "1090", "67-64-1", "200-662-2", 4);
            Db.SaveSupplier(new GhsSupplier { Name = "Second Supplier Ltd.", City = "Ogdenville" });
            Reopen(m_Db);
            Assert.True(Module.SetMode(DisplayMode.Edit));
            string city = null;
            Shell.Answer<frmSupplierInfo>(dialog =>
            {
                ((TextBox)Shell.Field(dialog, "txtCity")).Text = "Shelbyville";
                ((ListBox)Shell.Field(dialog, "lbSuppliers")).SelectedIndex = 1;
                // Read after the selection change, so it must be the second supplier's city, not
                // the edited text.
                city = ((TextBox)Shell.Field(dialog, "txtCity")).Text;
                Press(dialog, "btnOK_Click");
            });
            Click("btnEditCompanies_Click");
            Assert.Equal("Shelbyville", Sqlite("SELECT City FROM Supplier WHERE SupplierName = 'Sample Chemicals Inc.'"));
            // OK takes the supplier selected last, not the one the product had.
            Assert.Equal("Second Supplier Ltd.", Label.Supplier.Name);
            Assert.Equal("Ogdenville", city);
        }

        [Fact]
        public void AnAdvancedLabelTakesTheSignalWordStatementsAndSymbolsChosenForIt()
        {
            Product(Db, "Acetone", "1090", "67-64-1", "200-662-2", 4);
            Reopen(m_Db);
            Assert.True(Module.SetMode(DisplayMode.Edit));
            Click("tsbtnAdvanced_Click");
            // The Advanced button switches the label from derived content to chosen content.
            Assert.True(Label.Advanced);
            ComboBox words = Control<ComboBox>("cmbSignalWord");
            words.SelectedItem = words.Items.Cast<GhsSignalWord>().Single(w => w.SignalWord == "Warning");
            Shell.Answer<frmGhsHazardStatements>(dialog =>
            {
                ListView list = (ListView)Shell.Field(dialog, "lvHazardStatements");
                // H336 is checked in addition to the statements the label already had from its
                // category.
                list.Items.Cast<ListViewItem>().Single(i => i.Text == "H336").Checked = true;
                Press(dialog, "btnOK_Click");
            });
            Click("btnEditHazards_Click");
            Shell.Answer<frmGhsHazardSymbols>(dialog =>
            {
                ListView available = (ListView)Shell.Field(dialog, "lvAvailable");
                available.Items.Cast<ListViewItem>().Single(i => i.Text == "Health").Selected = true;
                Press(dialog, "tsbtnAddSelected_Click");
                Press(dialog, "btnOK_Click");
            });
            Click("btnEditSymbols_Click");
            Assert.True(Module.SaveRecord());
            // LanguageId = 1 picks one translation of the signal word, so one row comes back.
            Assert.Equal("1|Warning", Sqlite("SELECT Advanced, SignalWord FROM Product JOIN Product_SignalWord USING (ProductId) JOIN SignalWordT USING (SignalWordId) WHERE LanguageId = 1"));
            Assert.Equal("H225 H336", Sqlite("SELECT group_concat(c, ' ') FROM (SELECT HazardStatementCode AS c FROM Product_HazardStatement JOIN HazardStatement USING (HazardStatementId) ORDER BY c)"));
            Assert.Equal("Flammable Health", Sqlite("SELECT group_concat(c, ' ') FROM (SELECT HazardSymbolName AS c FROM Product_HazardSymbol JOIN HazardSymbol USING (HazardSymbolId) ORDER BY c)"));
        }

        [Fact]
        public void TheLabelLanguageAndStyleAreChosenFromTheToolbar()
        {
            Product(Db, "Acetone", "1090", "67-64-1", "200-662-2", 4);
            Reopen(m_Db);
            // Index 1 is a second language, and the label's texts must follow it.
            Control<ToolStripComboBox>("tscmbLanguages").SelectedIndex = 1;
            // Pumped so the switch is applied before the label is read.
            Shell.Pump(() => false, 300);
            Assert.Equal("Peligro", Label.SignalWord.SignalWord);
            Assert.Equal("Líquido y vapores muy inflamables. ", Label.HazardStatement);
            ToolStripDropDownButton styles = Control<ToolStripDropDownButton>("tsddbtnStyle");
            styles.DropDownItems.Cast<ToolStripItem>().Single(i => i.Text == "OSHA-6x9").PerformClick();
            Shell.Pump(() => false, 300);
            // The chosen style's die is 600 by 900.
            Assert.Equal(new System.Drawing.Size(600, 900), ((IPrintDieCutSheets)Module).DieSize);
        }

        [Fact]
        public void QuickPrintPutsTheLabelWithItsPictogramsAndStatementsOnThePage()
        {
            Product(Db, "Acetone", "1090", "67-64-1", "200-662-2", 4, 12, 16);
            Reopen(m_Db);
            string text = PrintedText(Module.QuickPrint, "Acetone");
            // The page is the 4" x 6" label, in points.
            Assert.Contains("Page size:       288 x 432 pts", Shell.Run("pdfinfo", "\"" + m_Printed + "\""));
            Assert.Contains("Acetone", text);
            Assert.Contains("DANGER", text);
            // The pictograms' red borders are drawn on the page, below the product name.
            string png = Path.Combine(m_Dir, "page");
            // At 20 dpi the page becomes a 4 × 20 = 80 by 6 × 20 = 120 pixel image.
            Shell.Run("pdftoppm", "-r 20 -png -singlefile \"" + m_Printed + "\" \"" + png + "\"");
            using (System.Drawing.Bitmap page = new System.Drawing.Bitmap(png + ".png"))
                Assert.True(Enumerable.Range(0, page.Height / 3).Count(y => Enumerable.Range(0, page.Width).Any(x => page.GetPixel(x, y).R > 200 && page.GetPixel(x, y).G < 80)) > 5);
            // pdftotext breaks lines where the page wraps them, so newlines become spaces before
            // matching the sentence.
            Assert.Contains("Highly flammable liquid and vapour. Causes serious eye irritation.", text.Replace("\n", " "));
            Assert.Contains("Keep container tightly closed.", text);
            Assert.Contains("67-64-1", text);
        }

        [Fact]
        public void PrintAllPrintsEveryProduct()
        {
            Product(Db, "Acetone", "1090", "67-64-1", "200-662-2", 4);
            Product(Db, "Toluene", "1294", "108-88-3", "203-625-9", 5);
            Reopen(m_Db);
            string text = PrintedText(Module.PrintAll, "Acetone", "Toluene");
            // The base class answers this confirmation Yes, so the print goes ahead.
            Assert.Contains("Print all 2 labels?", m_Boxes);
            Assert.Contains("Acetone", text);
            Assert.Contains("Toluene", text);
        }

        [Fact]
        public void ADeletedProductIsNeitherCountedNorPrinted()
        {
            Product(Db, "Acetone", "1090", "67-64-1", "200-662-2", 4);
            Product(Db, "Toluene", "1294", "108-88-3", "203-625-9", 5);
            Reopen(m_Db);
            // The record shown after Reopen is Acetone, first by name, so that is the one deleted.
            Assert.True(Module.DeleteRecord());
            Assert.Equal(new[] { "Toluene" }, ((IPrintDieCutSheets)Module).Records.Cast<GhsDataRecord>().Select(r => r.Name));
            PrintedText(Module.PrintAll, "Toluene");
            // The count in the confirmation follows the one remaining record.
            Assert.Contains("Print all 1 labels?", m_Boxes);
        }

        [Fact]
        public void PrintSelectionPrintsTheSearchResults()
        {
            Product(Db, "Acetone", "1090", "67-64-1", "200-662-2", 4);
            Product(Db, "Toluene", "1294", "108-88-3", "203-625-9", 5);
            Reopen(m_Db);
            // The search narrows the selection to Toluene, so only one PDF is expected.
            Module.SearchDatabase("Tol", Module.SearchTypes[0]);
            Assert.Contains("Toluene", PrintedText(Module.PrintSelection, "Toluene"));
        }

        [Fact]
        public void PrintCustomPrintsTheProductsChosenInItsDialog()
        {
            Product(Db, "Acetone", "1090", "67-64-1", "200-662-2", 4);
            Product(Db, "Toluene", "1294", "108-88-3", "203-625-9", 5);
            Reopen(m_Db);
            Shell.Answer<frmGhsPrintCustom>(dialog =>
            {
                // Adds every product to the print list before OK.
                Press(dialog, "tsbtnAddAll_Click");
                Press(dialog, "btnOK_Click");
            });
            string text = PrintedText(Module.PrintCustom, "Acetone", "Toluene");
            Assert.Contains("Flammable liquid and vapour", text);
        }

        [Fact]
        public void PrintPreviewShowsTheLabelsDocument()
        {
            Product(Db, "Acetone", "1090", "67-64-1", "200-662-2", 4);
            Reopen(m_Db);
            string document = null;
            Shell.Answer<frmPrintPreview>(preview =>
            {
                document = preview.PrintPreviewControl.Document.DocumentName;
                // Closed from inside the handler so PrintPreview returns and the name can be
                // checked.
                preview.Close();
            });
            Module.PrintPreview();
            Assert.Equal("DuraSuite - GHS OSHA - Acetone", document);
        }

        [Fact]
        public void DieCutSheetsFitTheLabelAndPrintEachRecordInItsDie()
        {
            Product(Db, "Acetone", "1090", "67-64-1", "200-662-2", 4);
            Reopen(m_Db);
            IPrintDieCutSheets dies = (IPrintDieCutSheets)Module;
            // This default die matches the 400 by 600 size in the die sheet file read next.
            Assert.Equal(new System.Drawing.Size(400, 600), dies.DieSize);
            Assert.Contains("Width=\"400\" Height=\"600\"", File.ReadAllText(Path.Combine(Repo, "oblavia", "src", "DieCutSheets", "JallaVo.xml")));
            DataRecord record = dies.Records.Cast<DataRecord>().Single();
            using (System.Drawing.Bitmap page = new System.Drawing.Bitmap(400, 600))
            using (System.Drawing.Graphics g = System.Drawing.Graphics.FromImage(page))
            {
                g.Clear(System.Drawing.Color.White);
                // The record is drawn onto a plain white bitmap, so any red found there comes from
                // PrintDie.
                dies.PrintDie(record, g);
                // The Flammable pictogram's red border is drawn in the die.
                Assert.Contains(Enumerable.Range(0, 200).Select(y => page.GetPixel(60, y)), c => c.R > 200 && c.G < 80);
            }
        }

        [Fact]
        public void PrintThroughThePrintDialogPutsTheLabelOnThePage()
        {
            Product(Db, "Acetone", "1090", "67-64-1", "200-662-2", 4);
            Reopen(m_Db);
            // Registered before Print, since Print blocks while the dialog is open, and the timer
            // finds the dialog and clicks its OK button.
            AnswerCommonDialog(controls => controls.OfType<Button>().First(b => b.Text == "OK").PerformClick());
            Assert.Contains("Highly flammable liquid and vapour.", PrintedText(Module.Print, "Acetone"));
        }

        [Fact]
        public void ExportWritesTheLabelAsALabelDesignerDocument()
        {
            Product(Db, "Acetone", "1090", "67-64-1", "200-662-2", 4);
            Reopen(m_Db);
            string file = Path.Combine(m_Dir, "acetone.dlpx");
            // Mono's save dialog: the file name box and its Save button.
            AnswerCommonDialog(controls =>
            {
                // The file name box is told apart from the other combo boxes on the form by its
                // DropDown style.
                controls.OfType<ComboBox>().First(c => c.DropDownStyle == ComboBoxStyle.DropDown).Text = file;
                controls.OfType<Button>().First(b => b.Text == "Save").PerformClick();
            });
            Click("tsbtnExport_Click");
            System.Xml.XmlDocument doc = new System.Xml.XmlDocument();
            doc.Load(file);
            Assert.Equal("acetone.dlpx", doc.SelectSingleNode("dlpx/printable_control/name").InnerText);
            Assert.Equal("Acetone", doc.SelectSingleNode("dlpx/printable_control/text[@name='ProductIdentifier']").InnerText);
            Assert.Equal("DANGER", doc.SelectSingleNode("dlpx/printable_control/text[@name='SignalWord']").InnerText);
            // The picture element must carry data, so the pictogram is written into the file.
            Assert.NotEqual("", doc.SelectSingleNode("dlpx/printable_control/picture[@name='HazardSymbol1']").InnerText);
            // A label loaded from the file prints the Flammable pictogram's red border.
            Type panel = Shell.Field(Form, "m_PrintLabel").GetType();
            using (StreamReader reader = new StreamReader(file))
            using (Control label = (Control)new System.Xml.Serialization.XmlSerializer(panel, new System.Xml.Serialization.XmlRootAttribute("dlpx")).Deserialize(reader))
            using (System.Drawing.Bitmap page = new System.Drawing.Bitmap(400, 600))
            using (System.Drawing.Graphics g = System.Drawing.Graphics.FromImage(page))
            {
                g.Clear(System.Drawing.Color.White);
                panel.GetMethod("Print").Invoke(label, new object[] { g });
                // Walks all 400 × 600 = 240,000 pixels in row order, x = i % 400 and y = i / 400,
                // and needs one strongly red pixel anywhere.
                Assert.Contains(Enumerable.Range(0, 600 * 400).Select(i => page.GetPixel(i % 400, i / 400)), c => c.R > 200 && c.G < 80);
            }
        }

        [Fact]
        public void SettingsTabFixesTheSymbolCount()
        {
            Control tab = ((IMainControlEx)Module).ModuleSettingsTab;
            ((CheckBox)Shell.Field(tab, "chkFixedSymbol")).Checked = true;
            ((NumericUpDown)Shell.Field(tab, "nudFixedSymbols")).Value = 3;
            ((IAcceptSettings)tab).AcceptSettings();
            // The settings type is taken from the loaded module's own assembly so the check reads
            // the instance the module writes to.
            Type settings = Module.GetType().Assembly.GetType("oblavia.Ghs.Osha.Properties.Settings");
            object defaults = settings.GetProperty("Default").GetValue(null);
            Assert.Equal(true, settings.GetProperty("FixedSymbols").GetValue(defaults));
            // The count is stored as an int, so a boxed 3 compares equal with the NumericUpDown
            // value that was set.
            Assert.Equal(3, settings.GetProperty("FixedSymbolsCount").GetValue(defaults));
        }
    }
}
