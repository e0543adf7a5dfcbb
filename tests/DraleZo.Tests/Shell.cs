using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using oblavia.DraleZo;

namespace DraleZo.Tests
{
    /// <summary>
    /// Opens frmPrinting as Program.Main does, with this assembly as the one module in its
    /// modules folder, and reads the window's controls.
    /// </summary>
    internal sealed class Shell : IDisposable
    {
        public static readonly string ModulesDir = Path.Combine(Application.StartupPath, "modules");

        public readonly List<string> Calls = new List<string>();
        public readonly frmPrinting Form;

        public Shell(string[] args, string[] off = null, bool withModules = true)
        {
            AppDomain.CurrentDomain.SetData(MainControl.CallsKey, Calls);
            AppDomain.CurrentDomain.SetData(MainControl.OffKey, off);
            if (withModules)
            {
                Directory.CreateDirectory(ModulesDir);
                File.Copy(typeof(Shell).Assembly.Location, Path.Combine(ModulesDir, "DraleZo.Tests.dll"), true);
            }
            else if (Directory.Exists(ModulesDir))
            {
                Directory.Delete(ModulesDir, true);
            }
            // As Program.Main sets them before the window opens.
            GoogleAnalytics.AbstractHit.DefaultTrackingId = "UA-XXXXXXXX-X";
            GoogleAnalytics.AbstractHit.DefaultApplicationName = "DraleZo";
            GoogleAnalytics.AbstractHit.DefaultApplicationVersion = typeof(frmPrinting).Assembly.GetName().Version;
            // A stored client id means the analytics opt-in question has been answered.
            oblavia.Properties.Settings.Default.AnalyticsClientId = Guid.NewGuid();
            oblavia.Properties.Settings.Default.AnalyticsEnabled = false;

            Form = new frmPrinting(args);
            Form.Show();
            Pump(() => !Get<bool>("m_IsLoading"));
            Pump(() => false, 300);
        }

        public T Get<T>(string field)
        {
            return (T)typeof(frmPrinting).GetField(field, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(Form);
        }

        public void Call(string method, params object[] args)
        {
            typeof(frmPrinting).GetMethod(method, BindingFlags.NonPublic | BindingFlags.Instance).Invoke(Form, args);
        }

        public ToolStripItem Item(string field)
        {
            return Get<ToolStripItem>(field);
        }

        public string Status { get { return Item("statusLabel").Text; } }
        public string RecordText { get { return Item("lblRecordNumber").Text; } }

        /// <summary>Runs the message loop until the condition holds or the time is up.</summary>
        public static void Pump(Func<bool> until, int milliseconds = 10000)
        {
            DateTime end = DateTime.Now.AddMilliseconds(milliseconds);
            while (!until() && DateTime.Now < end)
            {
                Application.DoEvents();
                Thread.Sleep(10);
            }
        }

        /// <summary>Lets the print queue put out every earlier job first, so that a test that prints
        /// next takes none of their PDFs for its own.</summary>
        public static void WaitForPrintQueue()
        {
            Pump(() => Shell.Run("lpstat", "-o") == "", 20000);
            Pump(() => false, 1000);
        }

        /// <summary>Prints, and returns the first new PDF in ~/PDF whose text mine accepts (any, without it).</summary>
        public static string PrintedPdf(Action print, Func<string, bool> mine = null)
        {
            string pdfs = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "PDF");
            Directory.CreateDirectory(pdfs);
            WaitForPrintQueue();
            DateTime start = DateTime.Now;
            print();
            string pdf = null;
            Pump(() => (pdf = Directory.GetFiles(pdfs, "*.pdf").FirstOrDefault(f => File.GetLastWriteTime(f) >= start.AddSeconds(-1)
                && (mine == null || mine(Shell.Run("pdftotext", "\"" + f + "\" -"))))) != null, 30000);
            Pump(() => false, 1000);
            return pdf;
        }

        /// <summary>Answers the next dialog of type T from inside its modal loop.</summary>
        public static void Answer<T>(Action<T> answer) where T : Form
        {
            System.Windows.Forms.Timer timer = new System.Windows.Forms.Timer { Interval = 200 };
            timer.Tick += delegate
            {
                T dialog = Application.OpenForms.OfType<T>().FirstOrDefault(f => f.Visible);
                if (dialog != null)
                {
                    timer.Dispose();
                    answer(dialog);
                }
            };
            timer.Start();
        }

        /// <summary>Runs a program with the input on its standard input and returns what it writes.</summary>
        public static string Run(string program, string arguments, string input = "")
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

        public static object Field(object o, string field)
        {
            return o.GetType().GetField(field, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(o);
        }

        public void Dispose()
        {
            Form.Close();
            Form.Dispose();
            AppDomain.CurrentDomain.SetData(MainControl.CallsKey, null);
            AppDomain.CurrentDomain.SetData(MainControl.OffKey, null);
            // libgdiplus now and then crashed (a double free) deleting a font on Mono's finalizer
            // thread while the window thread drew; the test's fonts are released here, with no
            // window left to draw.
            GC.Collect();
            GC.WaitForPendingFinalizers();
        }
    }
}
