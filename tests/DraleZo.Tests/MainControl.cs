using System;
using System.Collections;
using System.Collections.Generic;
using System.Windows.Forms;
using oblavia;

namespace DraleZo.Tests
{
    /// <summary>
    /// Test module: the shell finds it in its modules folder (modulename "Test Module", extension
    /// .testlabel in Properties/Resources.resx) and loads it through the static Load, as it does a
    /// label module. Each IMainControl call is written to the list that Shell keeps in the
    /// AppDomain, because the shell loads its own copy of this assembly.
    /// </summary>
    public class MainControl : MainControlBase, IMainControlEx
    {
        /// <summary>
        /// AppDomain data slot holding the List&lt;string&gt; that Log appends to; if the slot is
        /// empty or holds another type, calls are not recorded.
        /// </summary>
        public const string CallsKey = "DraleZo.Tests.Calls";
        /// <summary>
        /// AppDomain data slot for a string array of function names that GetFunctionalityList
        /// should report as false.
        /// </summary>
        public const string OffKey = "DraleZo.Tests.Off";

        private readonly Form m_Form = new Form { Text = "Test label" };
        /// <summary>
        /// Newest database first: index 0 is the current file, and SetDatabaseFile inserts at the
        /// front.
        /// </summary>
        private readonly List<string> m_History = new List<string> { "/tmp/labels.db" };

        public static IMainControl Load(string[] args)
        {
            // A null argument array is logged as "Load:" with nothing after the colon.
            Log("Load:" + string.Join(",", args ?? new string[0]));
            return new MainControl();
        }

        private static bool Log(string call)
        {
            (AppDomain.CurrentDomain.GetData(CallsKey) as List<string>)?.Add(call);
            // Returns true so the bool-returning members can report success and log in a single
            // expression.
            return true;
        }

        public Hashtable GetFunctionalityList()
        {
            // Read on each call, so a test can switch functions off after the module has loaded.
            string[] off = AppDomain.CurrentDomain.GetData(OffKey) as string[] ?? new string[0];
            Hashtable functions = new Hashtable();
            foreach (string key in new[] { "Copy", "Cut", "DatabaseFile", "Delete", "DeleteRecord", "GoToFirstRecord", "GoToLastRecord",
                "GoToNextRecord", "GoToPreviousRecord", "HideImages", "OpenRecord", "Paste", "Print", "PrintAll", "PrintCustom",
                "PrintDieCutSheet", "PrintPreview", "PrintSelection", "PrintSign", "QuickPrint", "Redo", "SaveRecord", "SaveRecordAs",
                "SearchDatabase", "SetEditMode", "SetNewMode", "ShowImages", "Undo", "XOffset", "YOffset" })
            {
                // True unless the name appears in the off array; for example, off = { "Print" }
                // maps "Print" to false and the other 29 keys to true.
                functions[key] = Array.IndexOf(off, key) < 0;
            }
            return functions;
        }

        public void Print() { Log("Print"); }
        public void QuickPrint() { Log("QuickPrint"); }
        public void PrintAll() { Log("PrintAll"); }
        public void PrintSelection() { Log("PrintSelection"); }
        public void PrintCustom() { Log("PrintCustom"); }
        public void PrintSign() { Log("PrintSign"); }
        public void PrintPreview() { Log("PrintPreview"); }
        /// <summary>
        /// Closes the form before logging; the result is always true.
        /// </summary>
        public bool Close() { m_Form.Close(); return Log("Close"); }
        public bool OpenRecord() { return Log("OpenRecord"); }
        public int XOffset { get; set; } = 3;
        public int YOffset { get; set; } = 4;
        public string DefaultFont { get; set; }
        /// <summary>
        /// Returns two made-up hits built from the search text: "Ace" gives { "Ace1", "Ace2" }.
        /// </summary>
        public string[] SearchDatabase(string srchStr, string srchType) { Log("SearchDatabase:" + srchStr + ":" + srchType); return new[] { srchStr + "1", srchStr + "2" }; }
        public void ClearSearchResults() { }
        public void GoToFirstRecord() { Log("GoToFirstRecord"); }
        public void GoToPreviousRecord() { Log("GoToPreviousRecord"); }
        public void GoToNextRecord() { Log("GoToNextRecord"); }
        public void GoToLastRecord() { Log("GoToLastRecord"); }
        public bool DeleteRecord() { return Log("DeleteRecord"); }
        public bool SaveRecord() { return Log("SaveRecord"); }
        public bool SaveRecordAs() { return Log("SaveRecordAs"); }
        /// <summary>
        /// Maps mode values 0, 1 and 2 to Normal, Edit and New, so SetMode(Edit) logs
        /// "SetMode:Edit".
        /// </summary>
        public bool SetMode(DisplayMode dm) { return Log("SetMode:" + new[] { "Normal", "Edit", "New" }[(int)dm]); }
        public void ShowImages() { Log("ShowImages"); }
        public void HideImages() { Log("HideImages"); }
        /// <summary>
        /// After SetDatabaseFile("a.db"), DatabaseFile is "a.db" and DatabaseHistory is { "a.db",
        /// "/tmp/labels.db" }.
        /// </summary>
        public bool SetDatabaseFile(string file) { m_History.Insert(0, file); return Log("SetDatabaseFile:" + file); }
        public string DatabaseFile { get { return m_History[0]; } }
        public string[] DatabaseHistory { get { return m_History.ToArray(); } }
        public bool Copy() { return Log("Copy"); }
        public bool Paste() { return Log("Paste"); }
        public bool Cut() { return Log("Cut"); }
        public bool Undo() { return Log("Undo"); }
        public bool Redo() { return Log("Redo"); }
        public string ModuleName { get { return "Test Module"; } }
        public Form MainForm { get { return m_Form; } }
        public string[] SearchTypes { get { return new[] { "Name", "Number" }; } }
        public bool HasImages { get { return true; } }
        public int RecordNumber { get { return 1; } }
        public int RecordTotal { get { return 3; } }
        /// <summary>
        /// Each get builds a new page, so the shell receives a fresh control every time it asks.
        /// </summary>
        public Control ModuleSettingsTab { get { return new SettingsPage(); } }

        private class SettingsPage : UserControl, IAcceptSettings
        {
            /// <summary>
            /// Logged so a test can check that the shell applies module settings through
            /// IAcceptSettings.
            /// </summary>
            public void AcceptSettings() { Log("AcceptSettings"); }
        }
    }
}
