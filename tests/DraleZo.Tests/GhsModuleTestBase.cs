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
    /// The shell on one real GHS module from bin/modules (and the Label Designer it lays labels out
    /// with), on a chemicals.db in a temporary folder that the module's own creation path makes.
    /// Message boxes are noted and answered Yes (or OK); printing goes to the CUPS PDF queue.
    /// </summary>
    public abstract class GhsModuleTestBase : IDisposable
    {
        protected static readonly string Repo = Path.GetFullPath(Path.Combine(Application.StartupPath, "..", "..", ".."));
        private readonly string[] m_Dlls;
        private readonly string m_ModuleName;
        private readonly GhsSupplier m_Supplier;
        private readonly Type m_Settings;
        protected readonly string m_Dir = Path.Combine(Path.GetTempPath(), "ghs-" + Guid.NewGuid().ToString("N"));
        protected readonly string m_Db;
        protected readonly List<string> m_Boxes = new List<string>();
        internal Shell m_Shell;
        protected string m_Printed;

        /// <param name="supplier">The supplier a product gets while the database has none.</param>
        protected GhsModuleTestBase(string dll, string moduleName, GhsSupplier supplier)
        {
            m_Dlls = new[] { dll, "Label Designer.dll" };
            m_ModuleName = moduleName;
            m_Supplier = supplier;
            m_Db = Path.Combine(m_Dir, "chemicals.db");
            Directory.CreateDirectory(m_Dir);
            Directory.CreateDirectory(Shell.ModulesDir);
            foreach (string file in m_Dlls)
            {
                // Always a new file: one left there may still be mapped by this process, which a
                // copy over it would cut short.
                File.Delete(Path.Combine(Shell.ModulesDir, file));
                File.Copy(Path.Combine(Repo, "bin", "modules", file), Path.Combine(Shell.ModulesDir, file));
            }
            // The module opens the database its settings name; there is none yet, so it offers to
            // create it.
            m_Settings = Assembly.LoadFile(Path.Combine(Shell.ModulesDir, dll)).GetType(Path.GetFileNameWithoutExtension(dll) + ".Properties.Settings");
            Setting("dbPath", m_Db);
            Setting("UpgradeRequired", false);
            MessageBoxProxy.Answer = (owner, text, caption, buttons, icon, button) =>
            {
                m_Boxes.Add(text);
                return Answer(text, buttons);
            };
        }

        /// <summary>How a message box is answered: Yes, or OK where that is its only button.</summary>
        protected virtual DialogResult Answer(string text, MessageBoxButtons buttons)
        {
            return buttons == MessageBoxButtons.OK ? DialogResult.OK : DialogResult.Yes;
        }

        /// <summary>Sets one of the module's own user settings.</summary>
        protected void Setting(string name, object value)
        {
            object defaults = m_Settings.GetProperty("Default").GetValue(null);
            m_Settings.GetProperty(name).SetValue(defaults, value);
        }

        /// <summary>Opens the shell and picks the module in its start-up picker.</summary>
        protected void Start()
        {
            Shell.Answer<frmSplash>(picker =>
            {
                ((ListView)Shell.Field(picker, "lvModules")).Items.Cast<ListViewItem>().Single(i => i.Text == m_ModuleName).Selected = true;
                picker.DialogResult = DialogResult.OK;
            });
            m_Shell = new Shell(new string[0]);
        }

        protected IMainControl Module { get { return m_Shell.Get<IMainControl>("activeModule"); } }

        protected Form Form { get { return Module.MainForm; } }

        protected IGhsDatabase Db
        {
            get { return (IGhsDatabase)Module.GetType().GetProperty("IGhsDatabase", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(Module); }
        }

        protected GhsLabel Label { get { return (GhsLabel)Shell.Field(Form, "m_GhsLabel"); } }

        protected T Control<T>(string name) { return (T)Shell.Field(Form, name); }

        protected string Sqlite(string query)
        {
            return Shell.Run("sqlite3", "\"" + m_Db + "\" \"" + query + "\"");
        }

        /// <summary>Saves a basic label of the given categories (ids of the shipped data).</summary>
        protected void Product(IGhsDatabase db, string name, string un, string cas, string ec, params int[] categories)
        {
            GhsLanguage english = db.GetLanguages()[0];
            GhsSupplier supplier = db.GetSuppliers().FirstOrDefault();
            if (supplier == null)
            {
                supplier = m_Supplier;
                supplier.Id = db.SaveSupplier(supplier);
            }
            GhsLabel label = new GhsLabel(english) { ProductName = name, UNNumber = un, CASNumber = cas, ECNumber = ec, Supplier = supplier, PrecautionaryMeasures = "Keep container tightly closed." };
            foreach (int id in categories)
                label.HazardCategories.Add(db.GetHazardCategory(id, english));
            Assert.NotEqual(-1, db.SaveLabel(label));
        }

        protected void Reopen(string database)
        {
            Assert.True(Module.SetDatabaseFile(database));
            Shell.Pump(() => false, 300);
        }

        protected void Click(string handler)
        {
            Form.GetType().GetMethod(handler, BindingFlags.NonPublic | BindingFlags.Instance).Invoke(Form, new object[] { null, EventArgs.Empty });
            Shell.Pump(() => false, 300);
        }

        internal static void Press(Form dialog, string handler)
        {
            dialog.GetType().GetMethod(handler, BindingFlags.NonPublic | BindingFlags.Instance).Invoke(dialog, new object[] { null, EventArgs.Empty });
        }

        /// <summary>Whether a printed PDF's text is this module's label; other programs may print
        /// labels of the same products into the same folder.</summary>
        protected virtual bool IsOwnLabel(string text)
        {
            return true;
        }

        /// <summary>
        /// Runs a print job and returns the text of the new PDFs of this module's labels that name
        /// the given products; other programs may print into the same folder meanwhile.
        /// </summary>
        protected string PrintedText(Action print, params string[] products)
        {
            string pdfs = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "PDF");
            Directory.CreateDirectory(pdfs);
            Shell.WaitForPrintQueue();
            DateTime start = DateTime.Now;
            print();
            Dictionary<string, string> printed = new Dictionary<string, string>();
            Shell.Pump(() =>
            {
                foreach (string pdf in Directory.GetFiles(pdfs, "*.pdf").Where(f => File.GetLastWriteTime(f) >= start.AddSeconds(-1)))
                {
                    string text = Shell.Run("pdftotext", "\"" + pdf + "\" -");
                    if (IsOwnLabel(text) && products.Any(text.Contains))
                        printed[pdf] = text;
                }
                return products.All(p => printed.Values.Any(t => t.Contains(p)));
            }, 30000);
            Assert.Equal(products.Length, printed.Count);
            m_Printed = printed.Keys.First();
            return string.Join("\n", printed.Values);
        }

        /// <summary>Answers the next common dialog (print, save) that Mono shows as a form of its own.</summary>
        internal static void AnswerCommonDialog(Action<List<Control>> answer)
        {
            System.Windows.Forms.Timer timer = new System.Windows.Forms.Timer { Interval = 200 };
            timer.Tick += delegate
            {
                Form dialog = Application.OpenForms.Cast<Form>().FirstOrDefault(f => f.Visible && f.GetType().Name == "DialogForm");
                if (dialog == null)
                    return;
                timer.Dispose();
                List<Control> controls = new List<Control> { dialog };
                for (int i = 0; i < controls.Count; i++)
                    controls.AddRange(controls[i].Controls.Cast<Control>());
                answer(controls);
            };
            timer.Start();
        }

        public void Dispose()
        {
            // As the shell does when it leaves the module: the module's form is static until then.
            if (m_Shell != null)
            {
                Module.Close();
                m_Shell.Dispose();
            }
            MessageBoxProxy.Answer = null;
            foreach (string file in m_Dlls)
                File.Delete(Path.Combine(Shell.ModulesDir, file));
            Directory.Delete(m_Dir, true);
        }
    }
}
