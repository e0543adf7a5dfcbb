/*
 * Drives the DraleZo shell with the arc-flash 6x9 module loaded, through its real forms, and
 * checks the results both on screen and with the sqlite3 command line against a per-test database.
 * The constructor builds that database from the shipped SQL script and copies the module into the
 * shell's modules folder. It then points the module's settings at the database by reflection,
 * starts a timer that records and answers message boxes, and queues an answer for the splash
 * picker before creating the Shell. Tests press handlers by name through Click, read private
 * controls through Control and query the file through Sqlite. Dispose shuts the shell down and
 * removes the module copy and the database.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Reflection;
using System.Text;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using oblavia;
using oblavia.DraleZo;
using Xunit;

namespace DraleZo.Tests
{
    /// <summary>
    /// The shell's jobs on the real arc-flash 6x9 module, built into bin/modules, on a database
    /// made from the lanlador.sql that the suite ships. Message boxes that come up are noted and
    /// answered with m_Answer (No unless a test says otherwise).
    /// </summary>
    public class LanladorModuleTests : IDisposable
    {
        /// <summary>
        /// Three folders up from the test binary's folder is taken as the repository root, from
        /// which the SQL script and the built module are read.
        /// </summary>
        private static readonly string Repo = Path.GetFullPath(Path.Combine(Application.StartupPath, "..", "..", ".."));
        /// <summary>
        /// A new Guid per instance gives each test its own database, created by the constructor and
        /// deleted in Dispose.
        /// </summary>
        private readonly string m_Db = Path.Combine(Path.GetTempPath(), "lanlador-" + Guid.NewGuid().ToString("N") + ".db");
        /// <summary>
        /// The module copy placed in the shell's modules folder, overwritten in the constructor and
        /// deleted in Dispose.
        /// </summary>
        private readonly string m_Module = Path.Combine(Shell.ModulesDir, "oblavia.lanlador6x9.dll");
        /// <summary>
        /// Text of each box the timer saw: its controls' texts joined by spaces, followed by its
        /// caption. For example, a box with an OK button and the caption Database Error is recorded
        /// as "OKDatabase Error".
        /// </summary>
        private readonly List<string> m_Boxes = new List<string>();
        /// <summary>
        /// A Windows Forms timer ticks on the UI thread every 100 ms, so boxes that come up inside
        /// modal loops are caught as well.
        /// </summary>
        private readonly Timer m_BoxWatch = new Timer { Interval = 100 };
        private readonly Shell m_Shell;
        /// <summary>
        /// The module's Settings.Default instance, kept so a test can read defaultLanguage back
        /// after the module changes it.
        /// </summary>
        private readonly object m_Settings;
        /// <summary>
        /// The result given to every box the timer closes; tests switch it to Yes or OK just before
        /// an action whose prompt they want accepted.
        /// </summary>
        private DialogResult m_Answer = DialogResult.No;

        public LanladorModuleTests()
        {
            // Feeding the script to sqlite3 on stdin creates the database at m_Db.
            Sqlite(File.ReadAllText(Path.Combine(Repo, "oblavia", "src", "lanlador.sql")));
            Directory.CreateDirectory(Shell.ModulesDir);
            // Overwrite is on, so a copy left behind by an earlier run is replaced.
            File.Copy(Path.Combine(Repo, "bin", "modules", "oblavia.lanlador6x9.dll"), m_Module, true);
            // The module opens the database its settings name; the shell loads the same file.
            Type settings = Assembly.LoadFile(m_Module).GetType("oblavia.lanlador6x9.Properties.Settings");
            m_Settings = settings.GetProperty("Default").GetValue(null);
            settings.GetProperty("dbPath").SetValue(m_Settings, m_Db);
            settings.GetProperty("UpgradeRequired").SetValue(m_Settings, false);
            settings.GetProperty("defaultLanguage").SetValue(m_Settings, "English");

            m_BoxWatch.Tick += delegate
            {
                // ToList takes a snapshot first, because answering a box closes it and changes
                // Application.OpenForms during the loop. Only visible forms whose type is named
                // MessageBoxForm count.
                foreach (Form box in Application.OpenForms.Cast<Form>().Where(f => f.Visible && f.GetType().Name == "MessageBoxForm").ToList())
                {
                    m_Boxes.Add(string.Join(" ", box.Controls.Cast<Control>().Select(c => c.Text)) + box.Text);
                    // Setting DialogResult on a modal form closes it with that result.
                    box.DialogResult = m_Answer;
                }
            };
            m_BoxWatch.Start();
            // Queued before the Shell is built, since the picker comes up while the shell starts;
            // the answer selects the Arc Flash 6x9 entry and confirms.
            Shell.Answer<frmSplash>(picker =>
            {
                ((ListView)Shell.Field(picker, "lvModules")).Items.Cast<ListViewItem>().Single(i => i.Text == "Arc Flash 6x9").Selected = true;
                picker.DialogResult = DialogResult.OK;
            });
            m_Shell = new Shell(new string[0]);
        }

        /// <summary>
        /// Read from the shell's private activeModule field on every access, so it follows
        /// whichever module is currently loaded.
        /// </summary>
        private mcLanlador Module { get { return m_Shell.Get<mcLanlador>("activeModule"); } }
        private frmLanlador Form { get { return (frmLanlador)Module.MainForm; } }
        /// <summary>
        /// Equipment ID of the label on screen; the empty string stands for the blank label.
        /// </summary>
        private string Shown { get { return Form.CurrentLabel.EquipmentID; } }

        /// <summary>
        /// Reads a private instance field of the main form; the as cast yields null when the field
        /// is not of type T.
        /// </summary>
        private T Control<T>(string field) where T : class
        {
            return typeof(frmLanlador).GetField(field, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(Form) as T;
        }

        /// <summary>
        /// Runs sqlite3 on the test database with the given input on stdin, adding the query as a
        /// quoted argument only when one is given. The output joins columns with | and rows with
        /// newlines, as in "5|PNL-2B|2|1".
        /// </summary>
        private string Sqlite(string input, string query = "")
        {
            return Shell.Run("sqlite3", "\"" + m_Db + "\"" + (query == "" ? "" : " \"" + query + "\""), input);
        }

        private void Click(string handler)
        {
            // The handler is invoked with a null sender. Pumping for 300 ms with a condition that
            // never holds lets queued UI work and any message boxes finish.
            m_Shell.Call(handler, null, EventArgs.Empty);
            Shell.Pump(() => false, 300);
        }

        private void Find(string name)
        {
            // Sets the search box text and raises its text-changed handler directly, then asserts
            // that the label found is the one shown.
            SearchBox searchBox = m_Shell.Get<SearchBox>("searchBox");
            searchBox.Text = name;
            m_Shell.Call("searchBox_SearchTextChanged", searchBox, EventArgs.Empty);
            Assert.Equal(name, Shown);
        }

        [Fact]
        public void ModuleBrowsesAndSearchesByEquipmentIdAndProject()
        {
            // The seed data holds five equipment records, and MCC-101 is the first one shown.
            Assert.Equal("Found 5 records", m_Shell.Status);
            Assert.Equal("MCC-101", Shown);
            // Its incident-energy view shows neither the PPE heading nor a category.
            Assert.False(Control<Label>("lblPPEChecks").Visible || Control<Label>("lblPPECategory").Visible);
            Click("btnNextRecord_Click");
            Assert.Equal("PNL-2A", Shown);
            // "*" searches inside the ID, not only at its start.
            Assert.Equal(new[] { "UPS-DC1" }, Module.SearchDatabase("*DC", Localizable.LanladorSearchEquipmentId));
            Module.ClearSearchResults();
            ToolStripComboBox projects = Control<ToolStripComboBox>("cboProjects");
            projects.SelectedItem = "Substation East";
            Shell.Pump(() => false, 300);
            // Filtering to Substation East leaves two results, positioned on the first.
            Assert.Equal("Results: 1 / 2", m_Shell.RecordText);
            Click("btnNextRecord_Click");
            Assert.Equal("UPS-DC1", Shown);
            // Back to all projects, the search view holds every record again.
            projects.SelectedIndex = 0;
            Shell.Pump(() => false, 300);
            Assert.Equal("Results: 1 / 5", m_Shell.RecordText);
            // Searched by its project, the label shown keeps its place in the results.
            while (Shown != "UPS-DC1")
                Click("btnNextRecord_Click");
            Assert.Equal(new[] { "Substation East" }, Module.SearchDatabase("Substation", Localizable.LanladorSearchProject));
            Assert.Equal("UPS-DC1", Shown);
            // The project search yields two results, with UPS-DC1 as the second, so the position
            // follows the label shown.
            Assert.Equal("Results: 2 / 2", m_Shell.RecordText);
        }

        [Fact]
        public void EditingTheEquipmentIdRenamesTheRecordAndKeepsItsVoltageKind()
        {
            Find("PNL-2A");
            Click("btnEdit_Click");
            Control<TextBox>("txtEquipmentid").Text = "PNL-2B";
            Control<TextBox>("txtCategory").Text = "2";
            Click("btnSave_Click");
            Assert.True("Saved!" == m_Shell.Status, string.Join(";", m_Boxes));
            // One query checks that the count stays 5 (a rename, not an insert) and that record 2
            // has the new ID, category 2 and is_ac still 1.
            Assert.Equal("5|PNL-2B|2|1", Sqlite("", "SELECT (SELECT count(*) FROM equipment), equipmentid, hazard_risk_category, is_ac FROM equipment WHERE equipment_id = 2"));
            // No message box came up anywhere in the edit and save.
            Assert.Empty(m_Boxes);
        }

        [Fact]
        public void TheSignalWordAndThePpeCategoryViewAreSavedWithTheLabel()
        {
            Find("MCC-101");
            Click("btnEdit_Click");
            // Checking the warning item changes the headline to WARNING, and showing the category
            // unchecks the incident-energy view.
            Control<ToolStripMenuItem>("warningToolStripMenuItem").Checked = true;
            Control<ToolStripMenuItem>("toolStripButtonShowCategory").PerformClick();
            Assert.Equal("WARNING", Control<Label>("lblDanger").Text);
            Assert.False(Control<ToolStripMenuItem>("toolStripButtonIncidentEnergy").Checked);
            Click("btnSave_Click");
            // Both choices are stored on the MCC-101 row as 1.
            Assert.Equal("1|1", Sqlite("", "SELECT danger_level, show_category FROM equipment WHERE equipmentid = 'MCC-101'"));
            Assert.Empty(m_Boxes);
        }

        [Fact]
        public void NewLabelIsSavedWithItsPpeAndDeleted()
        {
            Click("btnNewLabel_Click");
            Control<TextBox>("txtEquipmentid").Text = "GEN-7";
            Control<TextBox>("txtCategory").Text = "1";
            ListView ppe = Control<ListView>("listViewPPE");
            // The PPE item shown as Hard hat is stored under the name hard_hat, which the query
            // below looks for.
            ppe.Items.Cast<ListViewItem>().Single(i => i.Text == "Hard hat").Checked = true;
            Click("btnSave_Click");
            Assert.Equal("Saved!", m_Shell.Status);
            Assert.Equal("hard_hat", Sqlite("", "SELECT p.ppe_name FROM equipment e JOIN equipment_ppe USING (equipment_id) JOIN ppe p USING (ppe_id) WHERE e.equipmentid = 'GEN-7'"));
            Find("GEN-7");
            // Yes answers the delete confirmation.
            m_Answer = DialogResult.Yes;
            Click("btnDelete_Click");
            Assert.Equal("0", Sqlite("", "SELECT count(*) FROM equipment WHERE equipmentid = 'GEN-7'"));
        }

        [Fact]
        public void ANewLanguageStartsAsACopyIsSavedWithItsPpeTextsAndDeleted()
        {
            // The language editor opens modally from the menu handler, so its answer is queued
            // first: name German, danger text GEFAHR, then OK.
            Shell.Answer<frmLanladorLanguage>(editor =>
            {
                ((TextBox)Shell.Field(editor, "txtLanguageName")).Text = "German";
                ((TextBox)Shell.Field(editor, "lblDanger")).Text = "GEFAHR";
                ((Button)Shell.Field(editor, "btnOK")).PerformClick();
            });
            // The menu handler is private on the form, so it is invoked by reflection with a null
            // sender.
            typeof(frmLanlador).GetMethod("newToolStripMenuItem_Click", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(Form, new object[] { null, EventArgs.Empty });
            Shell.Pump(() => false, 300);
            // The new language gets 37 strings, the danger text typed in the editor, and hard_hat
            // still in its English text, showing it started as a copy.
            Assert.Equal("37|GEFAHR|Hard hat", Sqlite("", "SELECT count(*), max(CASE string_name WHEN 'danger' THEN language_text END), max(CASE string_name WHEN 'hard_hat' THEN language_text END) FROM strings JOIN string_names USING (string_id) JOIN languages USING (language_id) WHERE language_name = 'German'"));
            // The language shown is the module's default from now on.
            Assert.Equal("German", m_Settings.GetType().GetProperty("defaultLanguage").GetValue(m_Settings));
            Assert.Equal("GEFAHR", Control<Label>("lblDanger").Text);
            m_Answer = DialogResult.Yes;
            Assert.True(Module.DeleteLanguage("German"));
            // Neither the language row nor its strings remain.
            Assert.Equal("0|0", Sqlite("", "SELECT (SELECT count(*) FROM languages WHERE language_name = 'German'), (SELECT count(*) FROM strings WHERE language_id = 4)"));
            // The three default languages cannot be deleted.
            Assert.False(Module.DeleteLanguage("English"));
            // A default language edited and saved under a new name is saved as that language.
            Shell.Answer<frmLanladorLanguage>(editor =>
            {
                ((TextBox)Shell.Field(editor, "txtLanguageName")).Text = "Plant English";
                ((Button)Shell.Field(editor, "btnOK")).PerformClick();
            });
            // Changing to English opens the queued editor; saved under a new name, a full set of
            // 37 strings is stored as Plant English.
            Module.ChangeLanguage("English", Module.StringTable);
            Shell.Pump(() => false, 300);
            Assert.Equal("37", Sqlite("", "SELECT count(*) FROM strings JOIN languages USING (language_id) WHERE language_name = 'Plant English'"));
        }

        [Fact]
        public void APpeItemIsAddedWithATextInEachLanguage()
        {
            // Fills the Add page of the PPE dialog with a name and English and Spanish (Mexico)
            // texts, leaves French (Canada) empty, then presses Add and OK.
            Shell.Answer<frmAddPPE>(dialog =>
            {
                TabControl pages = (TabControl)Shell.Field(dialog, "tcPPE");
                pages.SelectedTab = (TabPage)Shell.Field(dialog, "tpAdd");
                ((TextBox)Shell.Field(dialog, "txtPPEName")).Text = "insulated tools";
                // The translation boxes are found by control name, which is the language name.
                Panel translations = (Panel)Shell.Field(dialog, "pTranslations");
                translations.Controls.Find("English", false)[0].Text = "Insulated tools";
                translations.Controls.Find("Spanish (Mexico)", false)[0].Text = "Herramientas aisladas";
                ((Button)Shell.Field(dialog, "btnAdd")).PerformClick();
                ((Button)Shell.Field(dialog, "btnOK")).PerformClick();
            });
            typeof(frmLanlador).GetMethod("tsbPPE_Click", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(Form, new object[] { null, EventArgs.Empty });
            Shell.Pump(() => false, 300);
            // Spaces are dropped from the name; a language left empty gets a marked default.
            Assert.Equal("1\nEnglish|Insulated tools\nSpanish (Mexico)|Herramientas aisladas\nFrench (Canada)|insulatedtoolsNo French (Canada) Translation Specified",
                Sqlite("", "SELECT (SELECT count(*) FROM ppe WHERE ppe_name = 'insulatedtools'); SELECT language_name, language_text FROM strings JOIN string_names USING (string_id) JOIN languages USING (language_id) WHERE string_name = 'insulatedtools' ORDER BY language_id"));
            // The form's PPE list shows the new item by its English text.
            Assert.Contains("Insulated tools", Control<ListView>("listViewPPE").Items.Cast<ListViewItem>().Select(i => i.Text));
        }

        [Fact]
        public void TheImportReadsACsvAnXlsxAndAnXlsFileRowByRow()
        {
            // The same three-row table is written as CSV, XLSX and XLS under one random name that
            // differs only by extension; all three files are deleted in the finally block.
            string csv = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") + ".csv");
            File.WriteAllText(csv, "Equipment,Volts,Volts\nMCC-201,480,480\nPNL-9,208,208\n");
            string xlsx = Path.ChangeExtension(csv, ".xlsx");
            WriteXlsx(xlsx, new[] { new[] { "Equipment", "Volts", "Volts" }, new[] { "MCC-201", "480", "480" }, new[] { "PNL-9", "208", "208" } });
            string xls = Path.ChangeExtension(csv, ".xls");
            // Debian's python3-xlwt writes the Excel 97-2003 workbook.
            Shell.Run("/usr/bin/python3", "-c \"import sys, xlwt; w = xlwt.Workbook(); s = w.add_sheet('Labels'); "
                + "[s.write(r, c, v) for r, row in enumerate([['Equipment', 'Volts', 'Volts'], ['MCC-201', '480', '480'], ['PNL-9', '208', '208']]) for c, v in enumerate(row)]; w.save(sys.argv[1])\" \"" + xls + "\"");
            try
            {
                foreach (cDataSource source in new cDataSource[] { new cCSVReader(), new XlsxDataSource(), new cXLSReader() })
                {
                    // Each reader gets its own file through the DataSource property, set by
                    // reflection, and loadData(true) then fills Data.
                    typeof(cDataSource).GetProperty("DataSource").SetValue(source, source is cCSVReader ? csv : source is XlsxDataSource ? xlsx : xls);
                    Assert.True(source.loadData(true));
                    DataTable data = source.Data;
                    // A repeated title gets its column letter.
                    Assert.Equal(new[] { "Equipment", "Volts", "VoltsC" }, data.Columns.Cast<DataColumn>().Select(c => c.ColumnName));
                    // Only the two data rows are read as rows, so the title row is not counted as
                    // data.
                    Assert.Equal("MCC-201 480|PNL-9 208", string.Join("|", data.Rows.Cast<DataRow>().Select(r => r[0] + " " + r[1])));
                }
            }
            finally
            {
                File.Delete(csv);
                File.Delete(xlsx);
                File.Delete(xls);
            }
        }

        [Fact]
        public void TheImportDateFormatDialogOpensOnTheCultureTheWizardPasses()
        {
            // Under an English LANG DraleZo sets the UI culture "en", which Mono's
            // Application.CurrentCulture (the wizard's date culture) answers with.
            CultureInfo ui = System.Threading.Thread.CurrentThread.CurrentUICulture;
            // The old UI culture is saved and restored in finally, so later tests keep their own.
            System.Threading.Thread.CurrentThread.CurrentUICulture = new CultureInfo("en");
            string shown = null;
            try
            {
                // Records the culture name the dialog opened with, then cancels it.
                Shell.Answer<frmImportDateFormat>(dialog => { shown = dialog.DateTimeCulture.Name; dialog.DialogResult = DialogResult.Cancel; });
                // Presses the date-format button on a fresh wizard, which brings up the dialog
                // answered above.
                GhsModuleTestBase.Press(new frmPickDataSource(), "btnDateFormat_Click");
            }
            finally
            {
                System.Threading.Thread.CurrentThread.CurrentUICulture = ui;
            }
            Assert.Equal("en-US", shown);
        }

        /// <summary>The smallest workbook a reader opens: one sheet of inline strings.</summary>
        private static void WriteXlsx(string path, string[][] rows)
        {
            // Each cell is an inline string whose reference, such as B2, is built from a letter
            // for the column index and the row number plus one; single letters are enough for the
            // three columns written here.
            StringBuilder sheet = new StringBuilder("<worksheet xmlns=\"http://schemas.openxmlformats.org/spreadsheetml/2006/main\"><sheetData>");
            for (int r = 0; r < rows.Length; r++)
            {
                sheet.Append("<row r=\"" + (r + 1) + "\">");
                for (int c = 0; c < rows[r].Length; c++)
                {
                    sheet.Append("<c r=\"" + (char)('A' + c) + (r + 1) + "\" t=\"inlineStr\"><is><t>" + rows[r][c] + "</t></is></c>");
                }
                sheet.Append("</row>");
            }
            sheet.Append("</sheetData></worksheet>");
            const string rel = "http://schemas.openxmlformats.org/officeDocument/2006/relationships";
            // Package parts: the content types, the root relationship to the workbook, the
            // workbook naming one sheet Labels, the workbook's relationship to that sheet, and the
            // sheet itself.
            Dictionary<string, string> parts = new Dictionary<string, string>
            {
                { "[Content_Types].xml", "<Types xmlns=\"http://schemas.openxmlformats.org/package/2006/content-types\"><Default Extension=\"rels\" ContentType=\"application/vnd.openxmlformats-package.relationships+xml\"/><Default Extension=\"xml\" ContentType=\"application/xml\"/><Override PartName=\"/xl/workbook.xml\" ContentType=\"application/vnd.openxmlformats-officedocument.spreadsheetml.sheet.main+xml\"/><Override PartName=\"/xl/worksheets/sheet1.xml\" ContentType=\"application/vnd.openxmlformats-officedocument.spreadsheetml.worksheet+xml\"/></Types>" },
                { "_rels/.rels", "<Relationships xmlns=\"http://schemas.openxmlformats.org/package/2006/relationships\"><Relationship Id=\"rId1\" Type=\"" + rel + "/officeDocument\" Target=\"xl/workbook.xml\"/></Relationships>" },
                { "xl/workbook.xml", "<workbook xmlns=\"http://schemas.openxmlformats.org/spreadsheetml/2006/main\" xmlns:r=\"" + rel + "\"><sheets><sheet name=\"Labels\" sheetId=\"1\" r:id=\"rId1\"/></sheets></workbook>" },
                { "xl/_rels/workbook.xml.rels", "<Relationships xmlns=\"http://schemas.openxmlformats.org/package/2006/relationships\"><Relationship Id=\"rId1\" Type=\"" + rel + "/worksheet\" Target=\"worksheets/sheet1.xml\"/></Relationships>" },
                { "xl/worksheets/sheet1.xml", sheet.ToString() },
            };
            using (ZipArchive zip = ZipFile.Open(path, ZipArchiveMode.Create))
            {
                foreach (KeyValuePair<string, string> part in parts)
                {
                    // Only one entry can be open at a time in Create mode; disposing the writer
                    // closes each entry before the next is created.
                    using (StreamWriter w = new StreamWriter(zip.CreateEntry(part.Key).Open()))
                    {
                        w.Write(part.Value);
                    }
                }
            }
        }

        [Fact]
        public void QuickPrintPutsTheLabelInsideItsPage()
        {
            // The test polls this folder for the PDF the print writes and creates it first so the
            // folder exists.
            string pdfs = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "PDF");
            Directory.CreateDirectory(pdfs);
            Find("SWGR-1");
            DateTime start = DateTime.Now;
            Click("btnPrint_Click");
            string pdf = null;
            // Waits up to 30 s for a PDF written no earlier than one second before the print whose
            // text contains SWGR-1, so older files in the folder are ignored.
            Shell.Pump(() => (pdf = Directory.GetFiles(pdfs, "*.pdf").FirstOrDefault(f => File.GetLastWriteTime(f) >= start.AddSeconds(-1) && Shell.Run("pdftotext", "\"" + f + "\" -").Contains("SWGR-1"))) != null, 30000);
            Assert.NotNull(pdf);
            // With -bbox, pdftotext gives the page size in points and a box for each word.
            string html = Shell.Run("pdftotext", "-bbox \"" + pdf + "\" -");
            Match page = Regex.Match(html, "<page width=\"([0-9.]+)\" height=\"([0-9.]+)\"");
            // The page is 6 x 9 inches, turned so that the 9 x 6 label reads across it.
            Assert.Equal(new[] { "432.000000", "648.000000" }, new[] { page.Groups[1].Value, page.Groups[2].Value });
            List<string> words = new List<string>();
            foreach (Match w in Regex.Matches(html, "xMax=\"([0-9.]+)\" yMax=\"([0-9.]+)\">([^<]*)<"))
            {
                words.Add(w.Groups[3].Value);
                // Each word's xMax must be at most 648 and its yMax at most 432, the 9 x 6 inch
                // label in points.
                Assert.True(float.Parse(w.Groups[1].Value) <= 648 && float.Parse(w.Groups[2].Value) <= 432, w.Value);
            }
            Assert.Contains("SWGR-1", words);
            Assert.Contains("4160", words);
        }

        [Fact]
        public void SavingAndDeletingAnIdWithAWildcardTouchesOnlyThatLabel()
        {
            // Two IDs that the pattern MCC-H2-X_ would also match under SQL LIKE, where _ stands
            // for any one character.
            Sqlite("INSERT INTO equipment (equipmentid, hazard_risk_category) VALUES ('MCC-H2-X1', '1'), ('MCC-H2-X2', '1');");
            Click("btnNewLabel_Click");
            Control<TextBox>("txtEquipmentid").Text = "MCC-H2-X_";
            Click("btnSave_Click");
            Click("btnEdit_Click");
            Control<TextBox>("txtCategory").Text = "3";
            Click("btnSave_Click");
            // Only the row with the literal underscore got category 3; the other two kept 1.
            Assert.Equal("MCC-H2-X1 1,MCC-H2-X2 1,MCC-H2-X_ 3", Sqlite("", "SELECT group_concat(equipmentid || ' ' || hazard_risk_category) FROM equipment WHERE equipmentid LIKE 'MCC-H2-%'"));
            m_Answer = DialogResult.Yes;
            Click("btnDelete_Click");
            // The delete likewise removed only that one row.
            Assert.Equal("MCC-H2-X1 1,MCC-H2-X2 1", Sqlite("", "SELECT group_concat(equipmentid || ' ' || hazard_risk_category) FROM equipment WHERE equipmentid LIKE 'MCC-H2-%'"));
        }

        [Fact]
        public void ANewLabelOverwritingAnIdKeepsTheLabelShownBefore()
        {
            // A database that holds each ID once refuses the insert, and OK overwrites the label.
            Sqlite("CREATE UNIQUE INDEX equipment_ids ON equipment (equipmentid);");
            // PNL-2A is on screen when the new label is started.
            Find("PNL-2A");
            Click("btnNewLabel_Click");
            Control<TextBox>("txtEquipmentid").Text = "MCC-101";
            Control<ToolStripComboBox>("cboPrj").Text = "Plant South";
            // OK accepts the overwrite prompt.
            m_Answer = DialogResult.OK;
            Click("btnSave_Click");
            // The existing MCC-101 row now holds the new project.
            Assert.Equal("Plant South", Sqlite("", "SELECT project FROM equipment WHERE equipmentid = 'MCC-101'"));
            Module.ClearSearchResults();
            // PNL-2A is still there, found by a search after the results are cleared.
            Assert.Equal(new[] { "PNL-2A" }, Module.SearchDatabase("PNL-2A", Localizable.LanladorSearchEquipmentId));
        }

        [Fact]
        public void DeletingASearchsOnlyMatchLeavesTheBlankLabel()
        {
            Find("PNL-2A");
            m_Answer = DialogResult.Yes;
            Click("btnDelete_Click");
            // Deleting the only match leaves no results, and the label's fields are blank.
            Assert.Equal("No results found.", m_Shell.Status);
            Assert.Equal("", Shown);
            Assert.Equal("", Control<Label>("lblVacShock").Text);
        }

        [Fact]
        public void ADisabledCellOnAOneLabelSheetPrintsEachCopyOnTheNextPages()
        {
            // The sheet dialog disables cell 0, asks for two copies of a single label, prints and
            // closes.
            Shell.Answer<frmPrintSheet>(sheet =>
            {
                ((DieSheetPrintPreviewControl)Shell.Field(sheet, "ppcPreview")).DisabledCells = new[] { 0 };
                ((NumericUpDown)Shell.Field(sheet, "nudSingle")).Value = 2;
                // Queued before btnPrint, so the common print dialog that the button brings up is
                // answered with OK.
                GhsModuleTestBase.AnswerCommonDialog(controls => controls.OfType<Button>().First(b => b.Text == "OK").PerformClick());
                ((Button)Shell.Field(sheet, "btnPrint")).PerformClick();
                sheet.Close();
            });
            string pdf = Shell.PrintedPdf(() => Click("printDieCutSheetsToolStripMenuItem_Click"), text => text.Contains("MCC-101"));
            Assert.NotNull(pdf);
            // Two copies were printed, so MCC-101 appears twice in the PDF text.
            Assert.Equal(2, Regex.Matches(Shell.Run("pdftotext", "\"" + pdf + "\" -"), "MCC-101").Count);
        }

        [Fact]
        public void TheSeedSwitchgearShowsItsPpeCategory()
        {
            Find("SWGR-1");
            // The seed switchgear shows category 4 as text, while the drop-down for editing stays
            // hidden.
            Assert.Equal("4", Control<Label>("lblPPECategory").Text);
            // Only the text: the drop-down over it is for editing ("44" on screen).
            Assert.False(Control<ComboBox>("cmbPPECategory").Visible);
            Assert.True(Control<Label>("lblPPEChecks").Visible && Control<Label>("lblPPECategory").Visible);
        }

        [Fact]
        public void ANewLabelSavedUnderAProjectFilterIsShownAndTheFilterFollowsIt()
        {
            ToolStripComboBox projects = Control<ToolStripComboBox>("cboProjects");
            // Starts under the Substation East filter, which the new label's project is not.
            projects.SelectedItem = "Substation East";
            Shell.Pump(() => false, 300);
            Click("btnNewLabel_Click");
            Control<TextBox>("txtEquipmentid").Text = "MCC-H2-01";
            Control<ToolStripComboBox>("cboPrj").Text = "H2 Proj";
            Click("btnSave_Click");
            Assert.Equal("MCC-H2-01", Shown);
            // The filter moved to the saved label's project.
            Assert.Equal("H2 Proj", projects.SelectedItem);
        }

        /// <summary>
        /// Runs the import wizard from the toolbar on a CSV with the given text: picks the file,
        /// maps its Equipment column to the equipment ID, goes on to the Review page and leaves
        /// the rest to review.
        /// </summary>
        private void Import(string text, Action<frmPickDataSource> review)
        {
            // The CSV goes to a temporary file that is deleted once the wizard returns; Yes is set
            // so prompts during the import are accepted.
            string csv = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") + ".csv");
            File.WriteAllText(csv, text);
            m_Answer = DialogResult.Yes;
            // The wizard is modal, so all its steps run in this queued answer: the file dialog
            // gets the CSV path and Open, the CSV type is chosen, and the Equipment column is
            // mapped once the file has been read.
            Shell.Answer<frmPickDataSource>(wizard =>
            {
                GhsModuleTestBase.AnswerCommonDialog(controls =>
                {
                    controls.OfType<ComboBox>().First(c => c.DropDownStyle == ComboBoxStyle.DropDown).Text = csv;
                    controls.OfType<Button>().First(b => b.Text == "Open").PerformClick();
                });
                ((ListView)Shell.Field(wizard, "lvDataTypes")).Items.Cast<ListViewItem>().Single(i => i.Text == "CSV").Selected = true;
                GhsModuleTestBase.Press(wizard, "lvDataTypes_Click");
                // The wizard turns to the Columns page once the file is read.
                Shell.Pump(() => ((ListBox)Shell.Field(wizard, "lbColumns")).Items.Count > 0);
                ((TextBox)Shell.Field(wizard, "txtEquipmentid")).Text = "[Equipment]";
                GhsModuleTestBase.Press(wizard, "btnNextTab_Click");
                review(wizard);
            });
            try
            {
                // The handler returns only when the wizard has closed.
                typeof(frmLanlador).GetMethod("btnImportData_Click", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(Form, new object[] { null, EventArgs.Empty });
            }
            finally
            {
                File.Delete(csv);
            }
        }

        /// <summary>Overwrites with the first conflicting row, then Finish writes the import.</summary>
        private static void OverwriteAndFinish(frmPickDataSource wizard)
        {
            // Every imported row needs a hard hat.
            ((Panel)Shell.Field(wizard, "pPPE")).Controls["txthard_hat"].Text = "x";
            // Moving on stages the rows into the imported grid, which is waited for before a row
            // is selected.
            GhsModuleTestBase.Press(wizard, "btnNextTab_Click");
            DataGridView imported = (DataGridView)Shell.Field(wizard, "dgvImported");
            Shell.Pump(() => imported.Rows.Count > 0);
            // Selects the first staged row and overwrites the existing label with that ID.
            imported.Rows[0].Selected = true;
            GhsModuleTestBase.Press(wizard, "btnOverwrite_Click");
            ((Button)Shell.Field(wizard, "btnFinish")).PerformClick();
            // Waits until Finish has hidden the wizard.
            Shell.Pump(() => !wizard.Visible);
        }

        [Fact]
        public void ImportOverwriteReplacesOnlyTheLabelWithThatId()
        {
            // Three IDs, one with a literal underscore that LIKE would also let match the other
            // two.
            Sqlite("INSERT INTO equipment (equipmentid) VALUES ('HB19-1A'), ('HB19-1B'), ('HB19-1_');");
            Import("Equipment\nHB19-1_\n", OverwriteAndFinish);
            // Only HB19-1_ got the hard hat; the other two have no PPE and show as "-".
            Assert.Equal("HB19-1A -,HB19-1B -,HB19-1_ hard_hat", Sqlite("", "SELECT group_concat(equipmentid || ' ' || ifnull(ppe_name, '-')) FROM equipment LEFT JOIN equipment_ppe USING (equipment_id) LEFT JOIN ppe USING (ppe_id) WHERE equipmentid LIKE 'HB19-%'"));
        }

        [Fact]
        public void ARowSkippedAtTheDuplicateIdPromptIsNotImported()
        {
            // GEN-9 appears twice, so the second row brings up the conflict dialog, which is
            // cancelled to skip the row.
            Import("Equipment\nGEN-9\nGEN-9\n", wizard =>
            {
                ((Panel)Shell.Field(wizard, "pPPE")).Controls["txthard_hat"].Text = "x";
                Shell.Answer<frmImportConflict>(conflict => conflict.DialogResult = DialogResult.Cancel);
                GhsModuleTestBase.Press(wizard, "btnNextTab_Click");
                DataGridView imported = (DataGridView)Shell.Field(wizard, "dgvImported");
                Shell.Pump(() => imported.Rows.Count > 0);
                ((Button)Shell.Field(wizard, "btnFinish")).PerformClick();
                Shell.Pump(() => !wizard.Visible);
            });
            // Only one GEN-9 row was stored.
            Assert.Equal("1", Sqlite("", "SELECT count(*) FROM equipment WHERE equipmentid = 'GEN-9'"));
        }

        [Fact]
        public void AnImportTheDatabaseRefusesIsReportedAndRolledBack()
        {
            // The trigger aborts any insert of GEN-10, so the import fails after MCC-101 has been
            // overwritten.
            Sqlite("CREATE TRIGGER refuse BEFORE INSERT ON equipment WHEN NEW.equipmentid = 'GEN-10' BEGIN SELECT RAISE(ABORT, 'GEN-10 refused'); END;");
            Import("Equipment\nMCC-101\nGEN-10\n", OverwriteAndFinish);
            // The error came up as a box with an OK button and the caption Database Error.
            Assert.Contains("OKDatabase Error", m_Boxes);
            // The overwritten label is back, and a later save reaches the file.
            Find("MCC-101");
            Click("btnEdit_Click");
            Control<TextBox>("txtRating").Text = "5.9";
            Click("btnSave_Click");
            // The new rating is stored for MCC-101 and no GEN-10 row exists, so the import was
            // undone and later saves still reach the file.
            Assert.Equal("5.9|0", Sqlite("", "SELECT incident_energy, (SELECT count(*) FROM equipment WHERE equipmentid = 'GEN-10') FROM equipment WHERE equipmentid = 'MCC-101'"));
        }

        [Fact]
        public void AnImportWhoseStagingFailsShowsTheErrorAndClosesTheWizard()
        {
            bool closed = false;
            Import("Equipment\nGEN-9\n", wizard =>
            {
                ((Panel)Shell.Field(wizard, "pPPE")).Controls["txthard_hat"].Text = "x";
                // The ppe table the wizard read has no hard hat, so staging the row throws.
                ((DataTable)Shell.Field(wizard, "m_PPE")).Rows.Clear();
                GhsModuleTestBase.Press(wizard, "btnNextTab_Click");
                // Waits up to 3 s for the wizard to close by itself. If it stays open, the third
                // tab is selected and Cancel pressed, so Import returns and the test fails on
                // closed.
                Shell.Pump(() => !wizard.Visible, 3000);
                closed = !wizard.Visible;
                if (!closed)
                {
                    ((TabControl)Shell.Field(wizard, "tcLanladorImport")).SelectedIndex = 2;
                    GhsModuleTestBase.Press(wizard, "btnCancel_Click");
                }
            });
            Assert.True(closed);
            Assert.Contains("OKDatabase Error", m_Boxes);
        }

        [Fact]
        public void ASearchWhileTheIndexIsReadWaitsForIt()
        {
            // Enough labels that the index thread is still reading them when the search comes.
            Sqlite("WITH RECURSIVE n(i) AS (SELECT 1 UNION ALL SELECT i + 1 FROM n WHERE i < 20000) INSERT INTO equipment (equipmentid) SELECT 'FILL-' || i FROM n; INSERT INTO equipment (equipmentid) VALUES ('UPS-DC2');");
            // Reopening the connection starts reading the index again over 20,001 extra labels, so
            // the search comes while that read is running.
            typeof(mcLanlador).GetMethod("openConnection", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(Module, new object[] { m_Db });
            // Both DC labels are found, including UPS-DC2 from the newly inserted rows.
            Assert.Equal(new[] { "UPS-DC1", "UPS-DC2" }, Module.SearchDatabase("*DC", Localizable.LanladorSearchEquipmentId));
        }

        [Fact]
        public void FinishOnTheImportReviewPageLeavesLaterSavesReachingTheFile()
        {
            // Finish is pressed on the Review page, then Cancel, in case the wizard is still open.
            Import("Equipment\nGEN-9\n", wizard =>
            {
                ((Button)Shell.Field(wizard, "btnFinish")).PerformClick();
                Shell.Pump(() => false, 1000);
                GhsModuleTestBase.Press(wizard, "btnCancel_Click");
            });
            Find("MCC-101");
            Click("btnEdit_Click");
            Control<TextBox>("txtRating").Text = "5.9";
            Click("btnSave_Click");
            // The new rating reached the file and no GEN-9 row was written.
            Assert.Equal("5.9|0", Sqlite("", "SELECT incident_energy, (SELECT count(*) FROM equipment WHERE equipmentid = 'GEN-9') FROM equipment WHERE equipmentid = 'MCC-101'"));
        }

        public void Dispose()
        {
            // A test that fails in Edit mode leaves a save question for the closing shell.
            m_Answer = DialogResult.No;
            // The shell is closed before the timer is stopped, so boxes shown while it closes are
            // still answered.
            m_Shell.Dispose();
            m_BoxWatch.Dispose();
            File.Delete(m_Module);
            File.Delete(m_Db);
        }
    }
}
