/*
 * Drives the NFPA-family colour-bar modules end to end through the real shell. NfpaShell builds a
 * fresh SQLite database from the shipped nfpa.sql plus any extra SQL a test passes. It copies the
 * chosen module assembly into the shell's modules folder and points that assembly's settings at
 * the database. It registers an answer that picks the module in the splash picker, and only then
 * constructs the Shell. A 100 ms timer records the text of each visible message box and answers it
 * No for as long as the helper lives, including while Dispose closes the shell. Tests then invoke
 * handlers by name, read private controls of the module's main form, and check the stored rows
 * through the sqlite3 command-line tool.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using oblavia;
using oblavia.DraleZo;
using Xunit;

namespace DraleZo.Tests
{
    /// <summary>
    /// The shell with one of the NFPA-family modules (NFPA 6x9, the colour bars 2x2, 8.8 x 8,
    /// 4 x 3.5) built into bin/modules, on a database made from the nfpa.sql that the suite ships,
    /// with extra SQL where a test needs it. Message boxes that come up are noted and answered No.
    /// </summary>
    internal sealed class NfpaShell : IDisposable
    {
        /// <summary>
        /// Three levels above the startup folder; nfpa.sql, the built module DLLs and the test-side
        /// tools are all located relative to this root.
        /// </summary>
        private static readonly string Repo = Path.GetFullPath(Path.Combine(Application.StartupPath, "..", "..", ".."));
        /// <summary>
        /// A fresh file name per instance, "nfpa-" plus 32 hex digits, so each test gets its own
        /// database and leftovers of one test never leak into the next.
        /// </summary>
        public readonly string Db = Path.Combine(Path.GetTempPath(), "nfpa-" + Guid.NewGuid().ToString("N") + ".db");
        private readonly string m_Module;
        /// <summary>
        /// Each entry is the answered box's control texts joined by spaces, followed directly by
        /// its caption with no separator. A box whose only control is an OK button and whose
        /// caption is "2 x 2 RTK Color Bar" is therefore recorded as "OK2 x 2 RTK Color Bar".
        /// </summary>
        public readonly List<string> Boxes = new List<string>();
        /// <summary>
        /// A Windows Forms timer, so ticks run on the UI thread and only while messages are pumped,
        /// for example inside a modal box's own message loop or in Shell.Pump.
        /// </summary>
        private readonly Timer m_BoxWatch = new Timer { Interval = 100 };
        public readonly Shell Shell;

        public NfpaShell(string assembly, string name, string sql = "")
        {
            // The database must exist before the module settings point at it. The test SQL is
            // appended to the script, so it runs after the schema and seed rows and can update or
            // add to them.
            Sqlite(File.ReadAllText(Path.Combine(Repo, "oblavia", "src", "nfpa.sql")) + sql);
            m_Module = Path.Combine(Shell.ModulesDir, assembly + ".dll");
            Directory.CreateDirectory(Shell.ModulesDir);
            File.Copy(Path.Combine(Repo, "bin", "modules", assembly + ".dll"), m_Module, true);
            // The settings are reached by reflection on the copied assembly: the static Default
            // instance gets dbPath set to this test's database, and UpgradeRequired is set to
            // false.
            Type settings = Assembly.LoadFile(m_Module).GetType(assembly + ".Properties.Settings");
            object defaults = settings.GetProperty("Default").GetValue(null);
            settings.GetProperty("dbPath").SetValue(defaults, Db);
            settings.GetProperty("UpgradeRequired").SetValue(defaults, false);

            m_BoxWatch.Tick += delegate
            {
                // The matching forms are copied with ToList first, because setting DialogResult
                // closes a box and changes OpenForms while it would otherwise be enumerated. Boxes
                // are recognised only by the type name MessageBoxForm.
                foreach (Form box in Application.OpenForms.Cast<Form>().Where(f => f.Visible && f.GetType().Name == "MessageBoxForm").ToList())
                {
                    Boxes.Add(string.Join(" ", box.Controls.Cast<Control>().Select(c => c.Text)) + box.Text);
                    box.DialogResult = DialogResult.No;
                }
            };
            m_BoxWatch.Start();
            // Registered before the Shell is built so the answer is in place when the module
            // picker opens. Single throws unless exactly one list item has the given text, so a
            // misspelt module name fails at construction.
            Shell.Answer<frmSplash>(picker =>
            {
                ((ListView)Shell.Field(picker, "lvModules")).Items.Cast<ListViewItem>().Single(i => i.Text == name).Selected = true;
                picker.DialogResult = DialogResult.OK;
            });
            // An empty argument array is passed to the shell's constructor.
            Shell = new Shell(new string[0]);
        }

        /// <summary>
        /// Read from the shell's private activeModule field on every access and cast to mcNfpa, so
        /// it always reflects the module the shell currently holds.
        /// </summary>
        public mcNfpa Module { get { return Shell.Get<mcNfpa>("activeModule"); } }

        /// <summary>
        /// Reads a named private field of the module's main form; asking for the wrong T throws
        /// InvalidCastException rather than returning null.
        /// </summary>
        public T Get<T>(string field) { return (T)Shell.Field(Module.MainForm, field); }

        public string Sqlite(string input, string query = "")
        {
            // With an empty query, sqlite3 executes the statements piped in as input; otherwise
            // the query is passed as a double-quoted argument, so queries use single-quoted SQL
            // literals. Rows come back one per line with columns separated by "|", as in
            // "Acetone|2,3".
            return Shell.Run("sqlite3", "\"" + Db + "\"" + (query == "" ? "" : " \"" + query + "\""), input);
        }

        public void Click(string handler)
        {
            // The handler is called on the shell with a null sender.
            Shell.Call(handler, null, EventArgs.Empty);
            // The condition is never true, so messages are pumped for the full 300 ms, long enough
            // for the box timer to tick about three times and answer any prompt the handler
            // raised.
            Shell.Pump(() => false, 300);
        }

        public void Find(string name)
        {
            SearchBox searchBox = Shell.Get<SearchBox>("searchBox");
            searchBox.Text = name;
            // Calling the text-changed handler directly runs the search at once rather than
            // waiting for typing events.
            Shell.Call("searchBox_SearchTextChanged", searchBox, EventArgs.Empty);
            // Fails the test here if the search did not land on the named record, so later steps
            // never run against the wrong chemical.
            Assert.Equal(name, Module.RecordName);
        }

        public void Dispose()
        {
            // Boxes are still answered while the shell closes (its save prompt for unsaved work).
            Shell.Dispose();
            // Stopped only after the shell is gone, then the copied module and the database file
            // are removed.
            m_BoxWatch.Dispose();
            File.Delete(m_Module);
            File.Delete(Db);
        }
    }

    /// <summary>What each colour-bar module adds beyond NFPA 6x9, through the shell.</summary>
    public class ColourBarModuleTests
    {
        [Fact]
        public void TwoByTwoSwitchesSymbolsAndHazardTextWithTheirEditButtonsByMode()
        {
            // Forces symbols on so the first toggle hides them no matter what an earlier test left
            // in the shared setting.
            oblavia.Properties.Settings.Default.nfpaShowSymbols = true;
            using (NfpaShell cb = new NfpaShell("oblavia.cb2x2", "2 x 2 RTK Color Bar"))
            {
                Func<string, bool> shown = c => cb.Get<Control>(c).Visible;
                // With symbols hidden, view mode shows the hazard text label in place of the
                // symbols panel.
                cb.Click("btnTogglePics_Click");
                // View mode shows the hazard text and no edit button.
                Assert.Equal(new[] { false, true, false, false }, new[] { shown("pnlSymbols"), shown("lblHealthHazards"), shown("btnEditHealthHazards"), shown("btnEditImages") });
                // Entering edit mode with symbols hidden shows the hazard edit buttons and keeps
                // the image edit button hidden.
                cb.Click("btnEdit_Click");
                Assert.Equal(new[] { true, true, false }, new[] { shown("btnEditHealthHazards"), shown("btnEditOrganHazards"), shown("btnEditImages") });
                // Toggling inside edit mode swaps the whole set: the symbols panel and its image
                // edit button appear, and the hazard text and its edit button go.
                cb.Click("btnTogglePics_Click");
                Assert.Equal(new[] { true, false, false, true }, new[] { shown("pnlSymbols"), shown("lblHealthHazards"), shown("btnEditHealthHazards"), shown("btnEditImages") });
                // Back in view mode (the save prompt answered No) every edit button is hidden.
                cb.Click("btnEdit_Click");
                Assert.Equal(new[] { true, false, false }, new[] { shown("pnlSymbols"), shown("btnEditHealthHazards"), shown("btnEditImages") });
            }
        }

        [Fact]
        public void EightByEightPicksUpToTenSymbolsShowsAndSavesThem()
        {
            // Four more symbols, eleven in all; "./" names each file apart from its plain name.
            string sql = "INSERT INTO symbols (symbol_name, old_symbol_name, symbol_filename) VALUES ('Flame 2', '', './flame.svg'), " +
                "('Skull 2', '', './skull.svg'), ('Corrosion 2', '', './corrosion.svg'), ('Exclamation 2', '', './exclamation.svg');";
            // The extra symbols make eleven candidates, so a cap of ten can actually be hit.
            using (NfpaShell cb = new NfpaShell("oblavia.cb9x8", "8.8 x 8 RTK Color Bar", sql))
            {
                cb.Click("btnEdit_Click");
                int picked = 0;
                // The picker's private Add All handler is invoked by reflection, and the size of
                // the resulting selection is kept for the assertion below.
                Shell.Answer<frmImagePickBox>(picker =>
                {
                    picker.GetType().GetMethod("btnAddAll_Click", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(picker, new object[] { null, EventArgs.Empty });
                    picked = picker.Selection.Length;
                    picker.DialogResult = DialogResult.OK;
                });
                // PerformClick only acts on a visible, enabled button, which is why edit mode was
                // entered first.
                cb.Get<Button>("btnEditImages").PerformClick();
                // Eleven symbols were offered and ten were taken.
                Assert.Equal(10, picked);
                // Casts every control in the panel to PictureBoxEx, so any other control type
                // there makes the cast throw.
                Assert.Equal(10, cb.Get<Panel>("pnlSymbols").Controls.Cast<PictureBoxEx>().Count(p => p.Image != null));
                cb.Click("btnSave_Click");
                Assert.Equal("Saved!", cb.Shell.Status);
                // Counts the symbol links stored for chemical_id 1, the record this query takes to
                // be the one shown when the module opened.
                Assert.Equal("10", cb.Sqlite("", "SELECT count(*) FROM chemicals_symbols WHERE chemical_id = 1"));
            }
        }

        [Fact]
        public void FourByThreePrintsOnItsOwnLabelSize()
        {
            using (NfpaShell cb = new NfpaShell("oblavia.cb4x3", "4 x 3.5 RTK Color Bar"))
            {
                // Captures the PDF written by the print, or null when no file came out.
                string pdf = Shell.PrintedPdf(() => cb.Click("btnPrint_Click"));
                Assert.NotNull(pdf);
                // pdftotext -bbox emits HTML with the page size and a bounding box for each word,
                // all in points.
                string html = Shell.Run("pdftotext", "-bbox \"" + pdf + "\" -");
                Match page = Regex.Match(html, "<page width=\"([0-9.]+)\" height=\"([0-9.]+)\"");
                // 4 x 3.5 inches, turned so that the 3.5 x 4 label stands upright on it.
                Assert.Equal(new[] { "288.000000", "252.000000" }, new[] { page.Groups[1].Value, page.Groups[2].Value });
                List<string> words = new List<string>();
                foreach (Match w in Regex.Matches(html, "xMax=\"([0-9.]+)\" yMax=\"([0-9.]+)\">([^<]*)<"))
                {
                    words.Add(w.Groups[3].Value);
                    // Every word must end within 252 points horizontally and 288 vertically, the
                    // upright label's extent. The matched markup is passed as the failure message
                    // to show which word overflowed.
                    Assert.True(float.Parse(w.Groups[1].Value) <= 252 && float.Parse(w.Groups[2].Value) <= 288, w.Value);
                }
                Assert.Contains("Acetone", words);
                Assert.Contains("67-64-1", words);
            }
        }
    }

    /// <summary>The NFPA family's slips, each seen on a colour-bar module.</summary>
    public class NfpaSlipTests
    {
        [Fact]
        public void APrintAfterAFailedOneComesOutAsTheFirstPageOfItsJob()
        {
            using (NfpaShell cb = new NfpaShell("oblavia.cb4x3", "4 x 3.5 RTK Color Bar"))
            {
                // Prints the current label and returns the left x coordinate of the CAS number
                // word. Equal values before and after a failed print show that the layout starts
                // again from the first page.
                Func<string> cas = () => Regex.Match(Shell.Run("pdftotext", "-bbox \"" + Shell.PrintedPdf(() => cb.Click("btnPrint_Click")) + "\" -"), "<word xMin=\"([0-9.-]+)\"[^>]*>67-64-1<").Groups[1].Value;
                string first = cas();
                // A search with no match leaves nothing to print: that print fails.
                SearchBox searchBox = cb.Shell.Get<SearchBox>("searchBox");
                searchBox.Text = "Zzz";
                // The search is run directly here rather than through Find, because Find asserts a
                // matching record and this search is meant to match nothing.
                cb.Shell.Call("searchBox_SearchTextChanged", searchBox, EventArgs.Empty);
                cb.Click("btnPrint_Click");
                cb.Find("Acetone");
                Assert.Equal(first, cas());
            }
        }

        [Fact]
        public void OverwritingAnotherChemicalByNameWritesThatChemicalsRelations()
        {
            using (NfpaShell cb = new NfpaShell("oblavia.cb4x3", "4 x 3.5 RTK Color Bar"))
            {
                // Acetone is on screen; the new label takes Toluene's name.
                cb.Click("btnNewLabel_Click");
                cb.Get<TextBox>("txtName").Text = "Toluene";
                cb.Get<Label>("lblHealthHazards").Text = "Toxic if inhaled";
                // Answers Yes to the overwrite question; the answer is reset in finally so a
                // failed save cannot leave it set for later tests.
                MessageBoxProxy.Answer = (owner, text, caption, buttons, icon, button) => DialogResult.Yes;
                try
                {
                    cb.Click("btnSave_Click");
                }
                finally
                {
                    MessageBoxProxy.Answer = null;
                }
                // Acetone keeps its hazard ids 2 and 3, while Toluene's row ends up with only the
                // new label's id 4.
                Assert.Equal("Acetone|2,3\nToluene|4", cb.Sqlite("", "SELECT chem_name, group_concat(health_hazard_id) FROM chemicals JOIN chemicals_health_hazards USING (chemical_id) WHERE chem_name IN ('Acetone', 'Toluene') GROUP BY chem_name"));
                Assert.Equal("Toluene", cb.Module.RecordName);
            }
        }

        [Fact]
        public void SavingANewLabelWithoutANameIsRefused()
        {
            using (NfpaShell cb = new NfpaShell("oblavia.cb2x2", "2 x 2 RTK Color Bar"))
            {
                cb.Click("btnNewLabel_Click");
                cb.Click("btnSave_Click");
                // The module's name check answers with one OK box (its text is drawn, not a control).
                Assert.Equal(new[] { "OK2 x 2 RTK Color Bar" }, cb.Boxes);
                // The seed database holds eight chemicals, so a count of 8 means nothing was
                // inserted.
                Assert.Equal("8", cb.Sqlite("", "SELECT count(*) FROM chemicals"));
            }
        }

        [Fact]
        public void AChemicalWithAMissingSymbolFileIsShownAndDrawnWithTheOthers()
        {
            string sql = "UPDATE symbols SET symbol_filename = 'missing.svg' WHERE symbol_id = 1;";
            using (NfpaShell cb = new NfpaShell("oblavia.cb9x8", "8.8 x 8 RTK Color Bar", sql))
            {
                // Moving to another record and back makes the module load Acetone again, with the
                // missing-file symbol in the database.
                cb.Find("Methanol");
                cb.Find("Acetone");
                nfpa label = ((frmNfpa)cb.Module.MainForm).CurrentLabel;
                // Expects the loaded label's symbol list to be exactly one entry, "Exclamation
                // Mark".
                Assert.Equal(new[] { "Exclamation Mark" }, label.Symbols.Select(s => s.Name).ToArray());
                // The draw onto an 800 × 875 bitmap has no assertion; the test passes as long as
                // DrawLabel does not throw.
                using (Bitmap page = new Bitmap(800, 875))
                using (Graphics g = Graphics.FromImage(page))
                    ((frmNfpa)cb.Module.MainForm).DrawLabel(label, g);
            }
        }

        [Fact]
        public void ADatabaseSwitchListsEachSpecificHazardOnce()
        {
            using (NfpaShell cb = new NfpaShell("oblavia.cb4x3", "4 x 3.5 RTK Color Bar"))
            {
                // Switching to the database that is already open must succeed.
                Assert.True(cb.Module.SetDatabaseFile(cb.Db));
                // The specific-hazard list must not be filled a second time by the switch: three
                // entries, not six.
                Assert.Equal(3, cb.Get<CheckedListBox>("clbSpecific").Items.Count);
            }
        }

        [Fact]
        public void HiddenSymbolsStayHiddenWhenTheModuleLoads()
        {
            // Set before the shell starts so the module reads the hidden state while it loads;
            // finally restores the value the other tests expect.
            oblavia.Properties.Settings.Default.nfpaShowSymbols = false;
            try
            {
                using (NfpaShell cb = new NfpaShell("oblavia.cb2x2", "2 x 2 RTK Color Bar"))
                {
                    Assert.False(cb.Module.DisplaySymbols);
                    Assert.Equal(new[] { false, true }, new[] { cb.Get<Control>("pnlSymbols").Visible, cb.Get<Control>("lblHealthHazards").Visible });
                }
            }
            finally
            {
                oblavia.Properties.Settings.Default.nfpaShowSymbols = true;
            }
        }

        [Fact]
        public void ANewLabelSavedAfterASaveAsIsWritten()
        {
            using (NfpaShell cb = new NfpaShell("oblavia.cb9x8", "8.8 x 8 RTK Color Bar"))
            {
                // Answers the Save As dialog with a new record name.
                Shell.Answer<frmSaveRecordAs>(dialog =>
                {
                    dialog.RecordName = "Acetone (drum 2)";
                    dialog.DialogResult = DialogResult.OK;
                });
                cb.Click("saveAsToolStripMenuItem_Click");
                cb.Click("btnNewLabel_Click");
                cb.Get<TextBox>("txtName").Text = "Benzene";
                cb.Click("btnSave_Click");
                // Ids above the eight seed rows are new; ordering by id puts the Save As copy
                // before the later Benzene label.
                Assert.Equal("Acetone (drum 2)\nBenzene", cb.Sqlite("", "SELECT chem_name FROM chemicals WHERE chemical_id > 8 ORDER BY chemical_id"));
            }
        }

        [Fact]
        public void EightByEightSavesANewLabelWithAnImportedPictogram()
        {
            // A unique temporary SVG whose base name becomes the imported symbol's name in the
            // picker.
            string svg = Path.Combine(Path.GetTempPath(), "honeycomb-" + Guid.NewGuid().ToString("N") + ".svg");
            File.WriteAllText(svg, "<svg xmlns=\"http://www.w3.org/2000/svg\" width=\"100\" height=\"100\"><circle cx=\"50\" cy=\"50\" r=\"40\" fill=\"red\"/></svg>");
            try
            {
                using (NfpaShell cb = new NfpaShell("oblavia.cb9x8", "8.8 x 8 RTK Color Bar"))
                {
                    cb.Click("btnNewLabel_Click");
                    cb.Get<TextBox>("txtName").Text = "Honeycomb Theta";
                    Shell.Answer<frmImagePickBox>(picker =>
                    {
                        // Mono's open dialog: the file name box and its Open button.
                        GhsModuleTestBase.AnswerCommonDialog(controls =>
                        {
                            // Types the SVG path into the file-name box and presses Open.
                            controls.OfType<ComboBox>().First(c => c.DropDownStyle == ComboBoxStyle.DropDown).Text = svg;
                            controls.OfType<Button>().First(b => b.Text == "Open").PerformClick();
                        });
                        // The common-dialog answer is registered before Import is pressed, because
                        // Import opens that dialog.
                        GhsModuleTestBase.Press(picker, "btnImport_Click");
                        foreach (ListViewItem item in ((ListView)Shell.Field(picker, "lvAvailable")).Items)
                            item.Selected = item.Text == "Flame" || item.Text == Path.GetFileNameWithoutExtension(svg);
                        GhsModuleTestBase.Press(picker, "btnAddSelected_Click");
                        picker.DialogResult = DialogResult.OK;
                    });
                    cb.Get<Button>("btnEditImages").PerformClick();
                    cb.Click("btnSave_Click");
                    // No message box of any kind may appear during the save.
                    Assert.Empty(cb.Boxes);
                    // Ordered by symbol_id, the built-in Flame comes before the imported symbol,
                    // whose row is added later.
                    Assert.Equal("flame.svg\n" + Path.GetFileName(svg), cb.Sqlite("", "SELECT symbol_filename FROM chemicals JOIN chemicals_symbols USING (chemical_id) " +
                        "JOIN symbols USING (symbol_id) WHERE chem_name = 'Honeycomb Theta' ORDER BY symbol_id"));
                }
            }
            finally
            {
                File.Delete(svg);
                // Also removes the copy that the import is expected to leave in the nfpasymbols
                // folder.
                File.Delete(Path.Combine(Application.StartupPath, "nfpasymbols", Path.GetFileName(svg)));
            }
        }

        [Fact]
        public void SaveAsRefusesAnEmptyNameForTheShownRecord()
        {
            using (NfpaShell cb = new NfpaShell("oblavia.cb2x2", "2 x 2 RTK Color Bar"))
            {
                Shell.Answer<frmSaveRecordAs>(dialog =>
                {
                    dialog.RecordName = "";
                    dialog.DialogResult = DialogResult.OK;
                });
                cb.Click("saveAsToolStripMenuItem_Click");
                // Exactly one OK box, and no record is added or renamed.
                Assert.Equal(new[] { "OK2 x 2 RTK Color Bar" }, cb.Boxes);
                Assert.Equal("8", cb.Sqlite("", "SELECT count(*) FROM chemicals"));
                Assert.Equal("Acetone", cb.Module.RecordName);
            }
        }

        [Fact]
        public void DeletingTheOnlyMatchOfASearchLeavesABlankLabel()
        {
            // A chemical whose name only it matches, so the search yields one result.
            string sql = "INSERT INTO chemicals (chem_name, cas_number, signal_word, health_rating, fire_rating, reactivity_rating) VALUES ('Honeyol G', '1-2-3', 1, 1, 1, 1);";
            using (NfpaShell cb = new NfpaShell("oblavia.cb9x8", "8.8 x 8 RTK Color Bar", sql))
            {
                cb.Find("Honeyol G");
                // Answers Yes to the delete confirmation, reset in finally as in the overwrite
                // test.
                MessageBoxProxy.Answer = (owner, text, caption, buttons, icon, button) => DialogResult.Yes;
                try
                {
                    cb.Click("deleteToolStripMenuItem_Click");
                }
                finally
                {
                    MessageBoxProxy.Answer = null;
                }
                Assert.Equal("0", cb.Sqlite("", "SELECT count(*) FROM chemicals WHERE chem_name = 'Honeyol G'"));
                // With no records left in the search, no record is current.
                Assert.Null(cb.Module.RecordName);
                Assert.Equal(new[] { "No results found.", "" }, new[] { cb.Shell.Status, cb.Shell.RecordText });
                // As after a search with no match: ratings 0 and no Edit.
                Assert.Equal(new[] { "0", "0", "0" }, new[] { "lblHealth", "lblFire", "lblReactivity" }.Select(l => cb.Get<Label>(l).Text));
                Assert.False(cb.Shell.Item("btnEdit").Enabled || cb.Shell.Item("editModeToolStripMenuItem").Enabled);
            }
        }

        [Fact]
        public void SymbolsHiddenBeforeARestartLeaveTheToggleUnpressed()
        {
            // Starts from the shown state and restores it in finally, since the first shell below
            // persists the hidden state.
            oblavia.Properties.Settings.Default.nfpaShowSymbols = true;
            try
            {
                // The first shell hides the symbols and is disposed, so the hidden state has to
                // survive into the second shell.
                using (NfpaShell cb = new NfpaShell("oblavia.cb2x2", "2 x 2 RTK Color Bar"))
                    cb.Click("btnTogglePics_Click");
                using (NfpaShell cb = new NfpaShell("oblavia.cb2x2", "2 x 2 RTK Color Bar"))
                {
                    ToolStripButton toggle = (ToolStripButton)cb.Shell.Item("btnTogglePics");
                    // Checked state and tooltip are joined into one string so a single assertion
                    // covers both.
                    Assert.Equal("False View on-screen symbols", toggle.Checked + " " + toggle.ToolTipText);
                    // One click shows them.
                    cb.Click("btnTogglePics_Click");
                    Assert.True(cb.Get<Control>("pnlSymbols").Visible);
                }
            }
            finally
            {
                oblavia.Properties.Settings.Default.nfpaShowSymbols = true;
            }
        }

        [Fact]
        public void TheDieCutSheetPreviewOpensFittedAndShowsThePictograms()
        {
            using (NfpaShell cb = new NfpaShell("oblavia.cb2x2", "2 x 2 RTK Color Bar"))
            {
                Bitmap shot = null;
                bool auto = false;
                // Reads the preview's zoom mode, snapshots it into a bitmap, and closes the sheet
                // so the menu handler returns.
                Shell.Answer<frmPrintSheet>(sheet =>
                {
                    DieSheetPrintPreviewControl preview = (DieSheetPrintPreviewControl)Shell.Field(sheet, "ppcPreview");
                    auto = preview.AutoZoom;
                    shot = new Bitmap(preview.Width, preview.Height);
                    preview.DrawToBitmap(shot, new Rectangle(Point.Empty, preview.Size));
                    sheet.Close();
                });
                cb.Click("printDieCutSheetsToolStripMenuItem_Click");
                Assert.True(auto);
                // The letter page fits: the bottom rows of the control show the background, not the page.
                Color bottom = shot.GetPixel(shot.Width / 2, shot.Height - 2);
                Assert.NotEqual(Color.White.ToArgb(), bottom.ToArgb());
                // Acetone's two pictograms are drawn in red in the first die.
                int red = 0;
                // Counts strongly red pixels (R over 150, G and B under 100) in the top-left
                // quarter, where the first die is drawn.
                for (int x = 0; x < shot.Width / 2; x++)
                    for (int y = 0; y < shot.Height / 2; y++)
                    {
                        Color c = shot.GetPixel(x, y);
                        if (c.R > 150 && c.G < 100 && c.B < 100)
                            red++;
                    }
                Assert.True(red > 0);
                shot.Dispose();
            }
        }
    }
}
