/*
 * Drives the main window through a Shell harness that starts it with command-line arguments and an
 * optional list of switched-off functions. The harness then reads the window's controls and fields
 * by name and lists the calls the loaded test module records, as strings such as "Load:path" or
 * "SetMode:Edit". Dialogs the window opens are answered ahead of time with Shell.Answer, so each
 * answer must be registered before the constructor or click that opens that dialog. Tests clear or
 * index Shell.Calls to check which module methods a command reached, and in what order. They also
 * check the status-bar text the window builds from the modules' status events.
 */
using System;
using System.Linq;
using System.Net;
using System.Net.Security;
using System.Security.Cryptography.X509Certificates;
using System.Windows.Forms;
using oblavia;
using oblavia.DraleZo;
using Xunit;

namespace DraleZo.Tests
{
    /// <summary>The main window's jobs, each reaching the loaded module through IMainControl.</summary>
    public class ShellTests
    {
        /// <summary>Raises the modules' static status events, as a module's own code does.</summary>
        private class StatusSource : MainControlBase
        {
            /// <summary>
            /// These forward to MainControlBase's setRecordCount and setStatus. The instance is
            /// never loaded into the window, yet the status-bar test expects the window to follow
            /// it.
            /// </summary>
            public void Count(int total, int number) { setRecordCount(total, number); }
            public void Status(string message) { setStatus(message); }
        }

        /// <summary>
        /// The testlabel extension in the argument selects Test Module without showing the picker,
        /// and the path reaches the module unchanged.
        /// </summary>
        [Fact]
        public void FileArgumentLoadsTheModuleWhoseExtensionItContains()
        {
            using (Shell shell = new Shell(new[] { "/tmp/order.testlabel" }))
            {
                Assert.Contains("Test Module", shell.Get<ToolStripComboBox>("cboModules").Items.Cast<string>());
                Assert.Equal("Load:/tmp/order.testlabel", shell.Calls[0]);
                // Skip(1).Take(2) checks only the two calls after Load, so further startup calls
                // do not fail the test.
                Assert.Equal(new[] { "GoToFirstRecord", "SetMode:Normal" }, shell.Calls.Skip(1).Take(2));
                Assert.Equal(Application.ProductName + " - Test Module", shell.Form.Text);
                Assert.Equal("Test label", shell.Form.MdiChildren.Single().Text);
                // The offset label shows the test module's starting XOffset and YOffset, 3 and 4,
                // in the same "X: n Y: n" form the calibration test checks after a change.
                Assert.Equal("X: 3 Y: 4", shell.Item("lblOffset").Text);
                // With 3 records the status uses the plural. The record text shows position 1 of
                // 3, the same output Count(3, 0) produces in the status-bar test.
                Assert.Equal("Found 3 records", shell.Status);
                Assert.Equal("Results: 1 / 3", shell.RecordText);
                // The search types come from the module; their order fixes the index
                // SearchAsksTheModuleByTheChosenType selects.
                Assert.Equal(new[] { "Name", "Number" }, shell.Get<ComboBox>("cboSearchType").Items.Cast<string>());
                // The database list holds the module's current file followed by a browse entry
                // whose text carries an underline tag.
                Assert.Equal(new[] { "/tmp/labels.db", "Browse <u>L</u>abel Designer Databases" },
                    shell.Get<ToolStripComboBox>("tscmbDatabases").Items.Cast<string>());
            }
        }

        [Fact]
        public void WithoutArgumentsThePickerChoosesTheModule()
        {
            // The handler must be registered before the Shell is built, because startup without a
            // file argument opens the picker during construction.
            Shell.Answer<frmSplash>(picker =>
            {
                ((ListView)Shell.Field(picker, "lvModules")).Items.Cast<ListViewItem>().Single(i => i.Text == "Test Module").Selected = true;
                // Setting DialogResult closes the modal picker with the selection in place.
                picker.DialogResult = DialogResult.OK;
            });
            using (Shell shell = new Shell(new string[0]))
            {
                // With no file argument, Load still runs, with an empty path.
                Assert.Equal("Load:", shell.Calls[0]);
                Assert.Equal("Test Module", shell.Get<IMainControl>("activeModule").ModuleName);
            }
        }

        [Fact]
        public void WithoutModulesFolderTheStatusBarSaysSo()
        {
            // Cancel closes the picker without a choice, and the assertions below expect no active
            // module.
            Shell.Answer<frmSplash>(picker => picker.DialogResult = DialogResult.Cancel);
            using (Shell shell = new Shell(new string[0], withModules: false))
            {
                Assert.Null(shell.Get<IMainControl>("activeModule"));
                Assert.Empty(shell.Get<ToolStripComboBox>("cboModules").Items);
                Assert.Equal("No modules found. There should be at least one.", shell.Status);
            }
        }

        [Fact]
        public void FunctionListGatesTheToolbarAndMenus()
        {
            // Every function behind the edit menu, the print-special menu and the calibration menu
            // is switched off together. The test therefore does not show which single function
            // gates which control.
            string[] off = { "DeleteRecord", "Delete", "Cut", "Copy", "Paste", "Undo", "Redo", "SetEditMode",
                "PrintAll", "PrintSelection", "PrintCustom", "PrintSign", "PrintDieCutSheet", "XOffset", "YOffset" };
            using (Shell shell = new Shell(new[] { "a.testlabel" }, off))
            {
                foreach (string disabled in new[] { "btnDelete", "btnEdit", "editToolStripMenuItem", "printSpecialToolStripMenuItem", "calibrationToolStripMenuItem" })
                {
                    Assert.False(shell.Item(disabled).Enabled, disabled);
                }
                // Controls whose functions are not in the list stay enabled, the database box
                // included.
                foreach (string enabled in new[] { "btnNewLabel", "btnSave", "btnPrint", "tsBtnPrintPreview", "btnNextRecord", "printToolStripMenuItem", "tscmbDatabases" })
                {
                    Assert.True(shell.Item(enabled).Enabled, enabled);
                }
            }
        }

        [Fact]
        public void RecordCountAndStatusEventsFillTheStatusBar()
        {
            using (Shell shell = new Shell(new[] { "a.testlabel" }))
            {
                StatusSource module = new StatusSource();
                // The second argument counts from zero: number 0 with total 3 shows as "Results: 1
                // / 3".
                module.Count(3, 0);
                Assert.Equal("Found 3 records", shell.Status);
                Assert.Equal("Results: 1 / 3", shell.RecordText);
                // A total of 1 gives the singular "record".
                module.Count(1, 0);
                Assert.Equal("Found 1 record", shell.Status);
                // A total of 0 replaces the count with "No results found." and empties the record
                // text.
                module.Count(0, 0);
                Assert.Equal("No results found.", shell.Status);
                Assert.Equal("", shell.RecordText);
                // setStatus text reaches the status bar unchanged.
                module.Status("Printing");
                Assert.Equal("Printing", shell.Status);
            }
        }

        [Fact]
        public void ToolbarAndMenuCommandsReachTheModule()
        {
            // Each pair holds a control name and the first call its click must record.
            // btnTogglePics appears twice because it toggles: the first click hides images and the
            // second shows them, so these two entries must stay in this order.
            var commands = new[] {
                Tuple.Create("btnFirstRecord", "GoToFirstRecord"), Tuple.Create("btnPrevRecord", "GoToPreviousRecord"),
                Tuple.Create("btnNextRecord", "GoToNextRecord"), Tuple.Create("btnLastRecord", "GoToLastRecord"),
                Tuple.Create("btnPrint", "QuickPrint"), Tuple.Create("tsBtnPrintPreview", "PrintPreview"),
                Tuple.Create("printToolStripMenuItem", "Print"), Tuple.Create("printPreviewToolStripMenuItem", "PrintPreview"),
                Tuple.Create("printAllToolStripMenuItem", "PrintAll"), Tuple.Create("printCurrentSelectionToolStripMenuItem", "PrintSelection"),
                Tuple.Create("printCustomToolStripMenuItem", "PrintCustom"), Tuple.Create("printSignToolStripMenuItem", "PrintSign"),
                Tuple.Create("openToolStripMenuItem", "OpenRecord"), Tuple.Create("saveAsToolStripMenuItem", "SaveRecordAs"),
                Tuple.Create("btnDelete", "DeleteRecord"), Tuple.Create("deleteToolStripMenuItem", "DeleteRecord"),
                Tuple.Create("undoToolStripMenuItem", "Undo"), Tuple.Create("redoToolStripMenuItem", "Redo"),
                Tuple.Create("cutToolStripMenuItem", "Cut"), Tuple.Create("copyToolStripMenuItem", "Copy"),
                Tuple.Create("pasteToolStripMenuItem", "Paste"), Tuple.Create("btnTogglePics", "HideImages"),
                Tuple.Create("btnTogglePics", "ShowImages") };
            using (Shell shell = new Shell(new[] { "a.testlabel" }))
            {
                foreach (var command in commands)
                {
                    // Clearing before each click makes the first recorded call belong to this
                    // click alone.
                    shell.Calls.Clear();
                    shell.Item(command.Item1).PerformClick();
                    // Only the first call is compared. On failure, the message lists every call
                    // the control recorded.
                    Assert.True(shell.Calls.FirstOrDefault() == command.Item2, command.Item1 + " -> " + string.Join(",", shell.Calls));
                }
            }
        }

        [Fact]
        public void EditAndNewModesLockNavigationUntilSaved()
        {
            using (Shell shell = new Shell(new[] { "a.testlabel" }))
            {
                // Edit mode disables record navigation and the search box until the record is
                // saved.
                shell.Item("btnEdit").PerformClick();
                Assert.Equal("SetMode:Edit", shell.Calls.Last());
                Assert.False(shell.Item("btnNextRecord").Enabled);
                Assert.False(shell.Get<SearchBox>("searchBox").Enabled);
                Assert.Equal("Edit the selected record", shell.Status);
                // In Edit mode the record text shows a save prompt in place of the record
                // position.
                Assert.Equal("Save the selected record", shell.RecordText);

                shell.Calls.Clear();
                shell.Item("btnSave").PerformClick();
                // Save records SaveRecord and then a return to Normal mode, which enables
                // navigation again.
                Assert.Equal(new[] { "SaveRecord", "SetMode:Normal" }, shell.Calls);
                Assert.True(shell.Item("btnNextRecord").Enabled);
                Assert.Equal("Saved!", shell.Status);

                // Calls is not cleared here, so only the last call is read.
                shell.Item("btnNewLabel").PerformClick();
                Assert.Equal("SetMode:New", shell.Calls.Last());
                // In New mode there is no stored record yet, and Delete stays disabled.
                Assert.False(shell.Item("btnDelete").Enabled);
                Assert.Equal("Create a new record", shell.Status);
            }
        }

        [Fact]
        public void SearchAsksTheModuleByTheChosenType()
        {
            using (Shell shell = new Shell(new[] { "a.testlabel" }))
            {
                SearchBox searchBox = shell.Get<SearchBox>("searchBox");
                // Index 1 is "Number", the second type the module supplied. It appears as the last
                // part of the SearchDatabase call.
                shell.Get<ComboBox>("cboSearchType").SelectedIndex = 1;
                searchBox.Text = "ab";
                // The handler is invoked directly by name, with the search box as sender, instead
                // of simulating typing.
                shell.Call("searchBox_SearchTextChanged", searchBox, EventArgs.Empty);
                Assert.Equal("SearchDatabase:ab:Number", shell.Calls.Last());
                // The module's results are handed back to the search box as its result list.
                Assert.Equal(new[] { "ab1", "ab2" }, searchBox.SearchResults);
            }
        }

        [Fact]
        public void TypedDatabasePathAndEnterSwitchesTheDatabase()
        {
            using (Shell shell = new Shell(new[] { "a.testlabel" }))
            {
                ToolStripComboBox databases = shell.Get<ToolStripComboBox>("tscmbDatabases");
                databases.Text = "/tmp/other.db";
                // Return in KeyUp commits the typed path. The path is put at the top of the list,
                // ahead of the earlier database and the browse entry.
                shell.Call("tscmbDatabases_KeyUp", databases, new KeyEventArgs(Keys.Return));
                Assert.Contains("SetDatabaseFile:/tmp/other.db", shell.Calls);
                Assert.Equal(new[] { "/tmp/other.db", "/tmp/labels.db", "Browse <u>L</u>abel Designer Databases" }, databases.Items.Cast<string>());
            }
        }

        [Fact]
        public void AnalyticsRelaxesTheCertificateCheckForItsOwnHostOnly()
        {
            // The check a hit installs for the whole program passes a chain error left without a
            // chain status for the analytics host, and refuses it for any other host.
            using (new Shell(new[] { "a.testlabel" }))
            using (var chain = new X509Chain())
            {
                var hit = new GoogleAnalytics.EventHit("Shell", "Start");
                // WebRequest.Create only builds a request object and nothing is sent, so the test
                // needs no network.
                Assert.True(hit.MyRemoteCertificateValidationCallback(WebRequest.Create("https://ssl.google-analytics.com/collect"), null, chain, SslPolicyErrors.RemoteCertificateChainErrors));
                Assert.False(hit.MyRemoteCertificateValidationCallback(WebRequest.Create("https://localhost/"), null, chain, SslPolicyErrors.RemoteCertificateChainErrors));
            }
        }

        [Fact]
        public void CalibrationSetsTheModuleOffsets()
        {
            using (Shell shell = new Shell(new[] { "a.testlabel" }))
            {
                // The answer is registered before the menu click that shows frmCalibrate.
                Shell.Answer<frmCalibrate>(dialog => { dialog.XOffset = 7; dialog.YOffset = -2; dialog.DialogResult = DialogResult.OK; });
                shell.Item("calibrationToolStripMenuItem").PerformClick();
                IMainControl module = shell.Get<IMainControl>("activeModule");
                Assert.Equal(7, module.XOffset);
                Assert.Equal(-2, module.YOffset);
                // The offset label is refreshed from the new values.
                Assert.Equal("X: 7 Y: -2", shell.Item("lblOffset").Text);
            }
        }

        [Fact]
        public void OptionsHandTheModuleItsSettingsAndFont()
        {
            using (Shell shell = new Shell(new[] { "a.testlabel" }))
            {
                Shell.Answer<frmSettings>(dialog =>
                {
                    ((ComboBox)Shell.Field(dialog, "cboFont")).Text = "DejaVu Sans";
                    // btnOK_Click is private, so it is reached by reflection with a null sender.
                    // It must run inside the handler, while the dialog is open.
                    typeof(frmSettings).GetMethod("btnOK_Click", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance)
                        .Invoke(dialog, new object[] { null, EventArgs.Empty });
                });
                shell.Item("optionsToolStripMenuItem").PerformClick();
                Assert.Contains("AcceptSettings", shell.Calls);
                // The font typed into the settings dialog becomes the module's DefaultFont.
                Assert.Equal("DejaVu Sans", shell.Get<IMainControl>("activeModule").DefaultFont);
            }
        }

        [Fact]
        public void ModulesButtonLoadsThePickedModuleAfterClosingTheActiveOne()
        {
            using (Shell shell = new Shell(new[] { "a.testlabel" }))
            {
                // Startup calls are cleared, so Calls starts with what the Modules button
                // triggers.
                shell.Calls.Clear();
                Shell.Answer<frmSplash>(picker =>
                {
                    ((ListView)Shell.Field(picker, "lvModules")).Items[0].Selected = true;
                    picker.DialogResult = DialogResult.OK;
                });
                shell.Item("btnModules").PerformClick();
                // The active module is closed before the picked one is loaded.
                Assert.Equal(new[] { "Close", "Load:" }, shell.Calls.Take(2));
            }
        }
    }
}
