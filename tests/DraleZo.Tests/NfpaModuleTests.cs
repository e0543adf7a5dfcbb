/*
 * Drives the NFPA 6x9 module through an NfpaShell fixture and checks the shell status, the record
 * browsing text, message boxes, database rows and printed output. xUnit creates a new instance of
 * the class for each test, so every test starts with its own fixture, and Dispose releases it
 * afterwards. Database changes are made and checked with SQL through the fixture's Sqlite helper.
 */
using System;
using System.Collections.Generic;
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
        /// <summary>
        /// Takes the module's namespace and its display name; the name matches the message-box
        /// caption checked below.
        /// </summary>
        private readonly NfpaShell m_Nfpa = new NfpaShell("oblavia.nfpa6x9", "NFPA 6x9");

        [Fact]
        public void ModuleOpensItsDatabaseBrowsesAndAsksToSaveOnlyUnsavedEdits()
        {
            Assert.Equal("Found 8 records", m_Nfpa.Shell.Status);
            Assert.Equal("Acetone", m_Nfpa.Module.RecordName);
            m_Nfpa.Click("btnNextRecord_Click");
            Assert.Equal("Ammonia, Anhydrous", m_Nfpa.Module.RecordName);
            Assert.Equal("Results: 2 / 8", m_Nfpa.Shell.RecordText);
            // A signal word code with no signal word row loads with no word.
            m_Nfpa.Sqlite("UPDATE chemicals SET signal_word = 9 WHERE chem_name = 'Sulfuric Acid';");
            m_Nfpa.Find("Sulfuric Acid");
            m_Nfpa.Click("btnEdit_Click");
            // Entering Edit mode on that record must not raise any message box.
            Assert.Empty(m_Nfpa.Boxes);
            // Leaving Edit mode without saving asks first.
            m_Nfpa.Click("btnEdit_Click");
            // The one recorded box is the save prompt, shown with the module name as its caption.
            Assert.Equal(new[] { "Yes NoNFPA 6x9" }, m_Nfpa.Boxes);
        }

        [Fact]
        public void EditAndSaveKeepTheRecordsSpecificHazard()
        {
            m_Nfpa.Find("Sulfuric Acid");
            m_Nfpa.Click("btnEdit_Click");
            ((NumericUpDown)Shell.Field(m_Nfpa.Module.MainForm, "nudFire")).UpButton();
            m_Nfpa.Click("btnSave_Click");
            Assert.Equal("Saved!", m_Nfpa.Shell.Status);
            // Expects the fire rating to be 1 and the chemical's specific rating row to be 1 after
            // the save.
            Assert.Equal("1|1", m_Nfpa.Sqlite("", "SELECT c.fire_rating, r.specific_rating_id FROM chemicals c JOIN chemicals_specific_ratings r USING (chemical_id) WHERE chem_name = 'Sulfuric Acid'"));
            Assert.Empty(m_Nfpa.Boxes);
        }

        [Fact]
        public void SaveAsStoresTheRecordUnderTheNewName()
        {
            m_Nfpa.Find("Toluene");
            // Registered before the click so it can fill in and accept the Save As dialog that the
            // click opens.
            Shell.Answer<frmSaveRecordAs>(dialog =>
            {
                dialog.RecordName = "Toluene (tank 2)";
                dialog.DialogResult = DialogResult.OK;
            });
            m_Nfpa.Click("saveAsToolStripMenuItem_Click");
            // Expects two rows, the original and the copy, each with the same CAS number and two
            // symbols.
            Assert.Equal("Toluene|108-88-3|2\nToluene (tank 2)|108-88-3|2",
                m_Nfpa.Sqlite("", "SELECT chem_name, cas_number, count(s.symbol_id) FROM chemicals JOIN chemicals_symbols s USING (chemical_id) WHERE chem_name LIKE 'Toluene%' GROUP BY chem_name"));
            Assert.Empty(m_Nfpa.Boxes);
        }

        [Fact]
        public void QuickPrintPutsTheWholeLabelOnThePage()
        {
            string pdf = Shell.PrintedPdf(() => m_Nfpa.Click("btnPrint_Click"));
            Assert.NotNull(pdf);
            // The -bbox output gives the page size and each word's box in points.
            string html = Shell.Run("pdftotext", "-bbox \"" + pdf + "\" -");
            Match page = Regex.Match(html, "<page width=\"([0-9.]+)\" height=\"([0-9.]+)\"");
            // The page is 6 x 9 inches, turned so that the 9 x 6 label reads across it.
            Assert.Equal(new[] { "432.000000", "648.000000" }, new[] { page.Groups[1].Value, page.Groups[2].Value });
            float width = 648, height = 432;
            List<string> words = new List<string>();
            foreach (Match w in Regex.Matches(html, "xMax=\"([0-9.]+)\" yMax=\"([0-9.]+)\">([^<]*)<"))
            {
                words.Add(w.Groups[3].Value);
                // Every word must end within the bounds; the failure message is the matched text.
                Assert.True(float.Parse(w.Groups[1].Value) <= width && float.Parse(w.Groups[2].Value) <= height, w.Value);
            }
            Assert.Contains("Acetone", words);
            Assert.Contains("DANGER", words);
            Assert.Contains("67-64-1", words);
        }

        [Fact]
        public void AModuleWhoseDatabasePromptIsDeclinedIsFinalizedQuietly()
        {
            Type module = m_Nfpa.Module.GetType();
            object settings = module.Assembly.GetType("oblavia.nfpa6x9.Properties.Settings").GetProperty("Default").GetValue(null);
            // Points the module's settings at a database path that does not exist, so constructing
            // the module prompts for another one.
            settings.GetType().GetProperty("dbPath").SetValue(settings, m_Nfpa.Db + ".missing");
            // No to the prompt for another database leaves the module without a data source.
            try { Activator.CreateInstance(module); } catch (TargetInvocationException) { }
            Assert.NotEmpty(m_Nfpa.Boxes);
            // Forces the partly constructed module to be collected and its finalizer to run during
            // this test.
            GC.Collect();
            GC.WaitForPendingFinalizers();
        }

        public void Dispose()
        {
            m_Nfpa.Dispose();
        }
    }
}
