using System;
using System.Collections.Generic;
using System.Diagnostics;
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
    /// The shell's jobs on a real label module: NFPA 6x9, built into bin/modules, on a database
    /// made from the nfpa.sql that the suite ships. Message boxes that come up are noted and
    /// answered No.
    /// </summary>
    public class NfpaModuleTests : IDisposable
    {
        private static readonly string Repo = Path.GetFullPath(Path.Combine(Application.StartupPath, "..", "..", ".."));
        private readonly string m_Db = Path.Combine(Path.GetTempPath(), "nfpa-" + Guid.NewGuid().ToString("N") + ".db");
        private readonly string m_Module = Path.Combine(Shell.ModulesDir, "oblavia.nfpa6x9.dll");
        private readonly List<string> m_Boxes = new List<string>();
        private readonly Timer m_BoxWatch = new Timer { Interval = 100 };
        private readonly Shell m_Shell;

        public NfpaModuleTests()
        {
            Sqlite(File.ReadAllText(Path.Combine(Repo, "012_oblavia", "src", "nfpa.sql")));
            Directory.CreateDirectory(Shell.ModulesDir);
            File.Copy(Path.Combine(Repo, "bin", "modules", "oblavia.nfpa6x9.dll"), m_Module, true);
            // The module opens the database its settings name; the shell loads the same file.
            Type settings = Assembly.LoadFile(m_Module).GetType("oblavia.nfpa6x9.Properties.Settings");
            object defaults = settings.GetProperty("Default").GetValue(null);
            settings.GetProperty("dbPath").SetValue(defaults, m_Db);
            settings.GetProperty("UpgradeRequired").SetValue(defaults, false);

            m_BoxWatch.Tick += delegate
            {
                foreach (Form box in Application.OpenForms.Cast<Form>().Where(f => f.Visible && f.GetType().Name == "MessageBoxForm").ToList())
                {
                    m_Boxes.Add(string.Join(" ", box.Controls.Cast<Control>().Select(c => c.Text)) + box.Text);
                    box.DialogResult = DialogResult.No;
                }
            };
            m_BoxWatch.Start();
            Shell.Answer<frmSplash>(picker =>
            {
                ((ListView)Shell.Field(picker, "lvModules")).Items.Cast<ListViewItem>().Single(i => i.Text == "NFPA 6x9").Selected = true;
                picker.DialogResult = DialogResult.OK;
            });
            m_Shell = new Shell(new string[0]);
        }

        private IMainControl Module { get { return m_Shell.Get<IMainControl>("activeModule"); } }

        private string Sqlite(string input, string query = "")
        {
            return Run("sqlite3", "\"" + m_Db + "\"" + (query == "" ? "" : " \"" + query + "\""), input);
        }

        /// <summary>Runs a program with the input on its standard input and returns what it writes.</summary>
        internal static string Run(string program, string arguments, string input = "")
        {
            ProcessStartInfo start = new ProcessStartInfo(program, arguments)
            { UseShellExecute = false, RedirectStandardInput = true, RedirectStandardOutput = true };
            using (Process p = Process.Start(start))
            {
                p.StandardInput.Write(input);
                p.StandardInput.Close();
                string output = p.StandardOutput.ReadToEnd().Trim();
                p.WaitForExit();
                return output;
            }
        }

        private void Click(string handler)
        {
            m_Shell.Call(handler, null, EventArgs.Empty);
            Shell.Pump(() => false, 300);
        }

        private void Find(string name)
        {
            SearchBox searchBox = m_Shell.Get<SearchBox>("searchBox");
            searchBox.Text = name;
            m_Shell.Call("searchBox_SearchTextChanged", searchBox, EventArgs.Empty);
            Assert.Equal(name, ((mcNfpa)Module).RecordName);
        }

        [Fact]
        public void ModuleOpensItsDatabaseBrowsesAndAsksToSaveOnlyUnsavedEdits()
        {
            Assert.Equal("Found 8 records", m_Shell.Status);
            Assert.Equal("Acetone", ((mcNfpa)Module).RecordName);
            Click("btnNextRecord_Click");
            Assert.Equal("Ammonia, Anhydrous", ((mcNfpa)Module).RecordName);
            Assert.Equal("Results: 2 / 8", m_Shell.RecordText);
            Click("btnEdit_Click");
            Assert.Empty(m_Boxes);
            // Leaving Edit mode without saving asks first.
            Click("btnEdit_Click");
            Assert.Equal(new[] { "Yes NoNFPA 6x9" }, m_Boxes);
        }

        [Fact]
        public void EditAndSaveKeepTheRecordsSpecificHazard()
        {
            Find("Sulfuric Acid");
            Click("btnEdit_Click");
            ((NumericUpDown)Shell.Field(Module.MainForm, "nudFire")).UpButton();
            Click("btnSave_Click");
            Assert.Equal("Saved!", m_Shell.Status);
            Assert.Equal("1|1", Sqlite("", "SELECT c.fire_rating, r.specific_rating_id FROM chemicals c JOIN chemicals_specific_ratings r USING (chemical_id) WHERE chem_name = 'Sulfuric Acid'"));
            Assert.Empty(m_Boxes);
        }

        [Fact]
        public void SaveAsStoresTheRecordUnderTheNewName()
        {
            Find("Toluene");
            Shell.Answer<frmSaveRecordAs>(dialog =>
            {
                dialog.RecordName = "Toluene (tank 2)";
                dialog.DialogResult = DialogResult.OK;
            });
            Click("saveAsToolStripMenuItem_Click");
            Assert.Equal("Toluene|108-88-3|2\nToluene (tank 2)|108-88-3|2",
                Sqlite("", "SELECT chem_name, cas_number, count(s.symbol_id) FROM chemicals JOIN chemicals_symbols s USING (chemical_id) WHERE chem_name LIKE 'Toluene%' GROUP BY chem_name"));
            Assert.Empty(m_Boxes);
        }

        [Fact]
        public void QuickPrintPutsTheWholeLabelOnThePage()
        {
            string pdfs = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "PDF");
            Directory.CreateDirectory(pdfs);
            DateTime start = DateTime.Now;
            Click("btnPrint_Click");
            string pdf = null;
            Shell.Pump(() => (pdf = Directory.GetFiles(pdfs, "*.pdf").FirstOrDefault(f => File.GetLastWriteTime(f) >= start.AddSeconds(-1))) != null, 30000);
            Assert.NotNull(pdf);
            Shell.Pump(() => false, 1000);
            string html = Run("pdftotext", "-bbox \"" + pdf + "\" -");
            Match page = Regex.Match(html, "<page width=\"([0-9.]+)\" height=\"([0-9.]+)\"");
            // The page is 6 x 9 inches, turned so that the 9 x 6 label reads across it.
            Assert.Equal(new[] { "432.000000", "648.000000" }, new[] { page.Groups[1].Value, page.Groups[2].Value });
            float width = 648, height = 432;
            List<string> words = new List<string>();
            foreach (Match w in Regex.Matches(html, "xMax=\"([0-9.]+)\" yMax=\"([0-9.]+)\">([^<]*)<"))
            {
                words.Add(w.Groups[3].Value);
                Assert.True(float.Parse(w.Groups[1].Value) <= width && float.Parse(w.Groups[2].Value) <= height, w.Value);
            }
            Assert.Contains("Acetone", words);
            Assert.Contains("DANGER", words);
            Assert.Contains("67-64-1", words);
        }

        public void Dispose()
        {
            m_BoxWatch.Dispose();
            m_Shell.Dispose();
            File.Delete(m_Module);
            File.Delete(m_Db);
        }
    }
}
