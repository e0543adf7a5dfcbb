using System.Collections;
using System.Drawing;
using System.Windows.Forms;

namespace oblavia
{
    /// <summary>
    /// What the shell drives a label module through. Each module's MainControl.Load returns one;
    /// the shell enables its toolbar and menus from GetFunctionalityList, whose values are bools.
    /// </summary>
    public interface IMainControl
    {
        void Print();
        void QuickPrint();
        void PrintAll();
        void PrintSelection();
        void PrintCustom();
        void PrintSign();
        void PrintPreview();
        bool Close();
        bool OpenRecord();
        int XOffset { get; set; }
        int YOffset { get; set; }
        string DefaultFont { get; set; }
        string[] SearchDatabase(string srchStr, string srchType);
        void ClearSearchResults();
        void GoToFirstRecord();
        void GoToPreviousRecord();
        void GoToNextRecord();
        void GoToLastRecord();
        bool DeleteRecord();
        bool SaveRecord();
        bool SaveRecordAs();
        bool SetMode(DisplayMode dm);
        void ShowImages();
        void HideImages();
        bool SetDatabaseFile(string file);
        string DatabaseFile { get; }
        string[] DatabaseHistory { get; }
        bool Copy();
        bool Paste();
        bool Cut();
        bool Undo();
        bool Redo();
        string ModuleName { get; }
        Form MainForm { get; }
        string[] SearchTypes { get; }
        bool HasImages { get; }
        /// <summary>1-based position of the shown record, 0 when there is none.</summary>
        int RecordNumber { get; }
        int RecordTotal { get; }
        Hashtable GetFunctionalityList();
    }

    /// <summary>
    /// A module that adds its own page to the shell's options dialog.
    /// </summary>
    public interface IMainControlEx : IMainControl
    {
        Control ModuleSettingsTab { get; }
    }

    /// <summary>
    /// A module whose records can be printed onto die-cut sheets. DieSize (hundredths of an inch)
    /// picks the sheets whose dies fit; PrintDie draws one record into a die's clipped area.
    /// </summary>
    public interface IPrintDieCutSheets
    {
        RecordCollection Records { get; }
        Size DieSize { get; }
        void PrintDie(DataRecord record, Graphics g);
    }

    /// <summary>
    /// A settings page that stores its values when the options dialog is closed with OK.
    /// </summary>
    public interface IAcceptSettings
    {
        void AcceptSettings();
    }
}
