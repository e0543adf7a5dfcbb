/*
 * Starts the shell on one real pipe-marking module and gives its tests the tools to drive it. The
 * constructor copies the module DLL, its art folders and pipeContents.xml beside the test program,
 * starts a timer that records and answers message boxes, installs a Windows Forms synchronization
 * context, and answers the module picker if there are no arguments; only then does it open the
 * Shell. Control, Call and Set reach private members by reflection. Answer and AnswerSignInPieces
 * arm timers before a click opens a modal dialog. Printed finds the test's own PDF in ~/PDF;
 * PrintedPdf reads it with pdftotext and renders it with pdftoppm.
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
    /// The shell on one real pipe-marking module from bin/modules, with the art and lists the
    /// modules read beside the program. Message boxes are noted and answered No; printing goes to
    /// the CUPS PDF queue.
    /// </summary>
    public abstract class PipeModuleTestBase : IDisposable
    {
        /// <summary>
        /// Three folders up from the test program, where bin/modules and bin/pipeContents.xml are
        /// read.
        /// </summary>
        protected static readonly string Repo = Path.GetFullPath(Path.Combine(Application.StartupPath, "..", "..", ".."));
        /// <summary>
        /// The folder the PDF queue writes into.
        /// </summary>
        private static readonly string Pdfs = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "PDF");
        /// <summary>
        /// The text of each message box seen, in order; tests assert that it stays empty.
        /// </summary>
        protected readonly List<string> m_Boxes = new List<string>();
        /// <summary>
        /// A Windows Forms timer, so it ticks on the window thread whenever the message loop is
        /// pumped, including inside modal loops.
        /// </summary>
        private readonly Timer m_BoxWatch = new Timer { Interval = 100 };
        private readonly string m_Module;
        internal readonly Shell m_Shell;

        protected PipeModuleTestBase(string dll, string moduleName, string[] args)
        {
            Directory.CreateDirectory(Shell.ModulesDir);
            m_Module = Path.Combine(Shell.ModulesDir, dll);
            // Overwrites any copy left by an earlier test.
            File.Copy(Path.Combine(Repo, "bin", "modules", dll), m_Module, true);
            // The art stays open while a module runs, so files already in place are kept.
            foreach (string dir in new[] { "Arrows", "APMArrows", "Parts", "Placeholders" })
            {
                Directory.CreateDirectory(Path.Combine(Shell.ModulesDir, dir));
                foreach (string svg in Directory.GetFiles(Path.Combine(Repo, "bin", "modules", dir)))
                    if (!File.Exists(Path.Combine(Shell.ModulesDir, dir, Path.GetFileName(svg))))
                        File.Copy(svg, Path.Combine(Shell.ModulesDir, dir, Path.GetFileName(svg)));
            }
            // Copied only when it is not already there.
            if (!File.Exists(Path.Combine(Application.StartupPath, "pipeContents.xml")))
                File.Copy(Path.Combine(Repo, "bin", "pipeContents.xml"), Path.Combine(Application.StartupPath, "pipeContents.xml"));

            m_BoxWatch.Tick += delegate
            {
                // ToList takes a snapshot, because answering a box closes it and changes OpenForms
                // while it is being walked.
                foreach (Form box in Application.OpenForms.Cast<Form>().Where(f => f.Visible && f.GetType().Name == "MessageBoxForm").ToList())
                {
                    // The record is the box's control texts joined by spaces, followed by its
                    // caption.
                    m_Boxes.Add(string.Join(" ", box.Controls.Cast<Control>().Select(c => c.Text)) + box.Text);
                    // No answers any question the box asks and ends its modal loop.
                    box.DialogResult = DialogResult.No;
                }
            };
            m_BoxWatch.Start();
            // The modules load their art on background workers that report to the window thread.
            System.Threading.SynchronizationContext.SetSynchronizationContext(new WindowsFormsSynchronizationContext());
            // With arguments the shell opens what they name. Without them the picker opens during
            // construction, so its answer has to be armed first.
            if (args.Length == 0)
            {
                Shell.Answer<frmSplash>(picker =>
                {
                    ((ListView)Shell.Field(picker, "lvModules")).Items.Cast<ListViewItem>().Single(i => i.Text == moduleName).Selected = true;
                    picker.DialogResult = DialogResult.OK;
                });
            }
            // The Shell constructor returns only after the window has finished loading.
            m_Shell = new Shell(args);
            Shell.Pump(() => false, 1500);
        }

        protected IMainControl Module { get { return m_Shell.Get<IMainControl>("activeModule"); } }

        /// <summary>
        /// The owner defaults to the module window; the cast throws if the field is not of type T.
        /// </summary>
        protected T Control<T>(string field, object owner = null)
        {
            return (T)Shell.Field(owner ?? Module.MainForm, field);
        }

        /// <summary>
        /// Takes the first method with this name and parameter count, public or not, so overloads
        /// with the same count cannot be told apart.
        /// </summary>
        protected object Call(object target, string method, params object[] args)
        {
            return target.GetType().GetMethods(BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance)
                .First(m => m.Name == method && m.GetParameters().Length == args.Length).Invoke(target, args);
        }

        /// <summary>
        /// Only a public property is found by name.
        /// </summary>
        protected static void Set(object target, string property, object value)
        {
            target.GetType().GetProperty(property).SetValue(target, value);
        }

        /// <summary>
        /// Calls the handler as a click would, with no sender, then runs 300 ms of events so the
        /// click's work can settle.
        /// </summary>
        protected void Click(string handler)
        {
            m_Shell.Call(handler, null, EventArgs.Empty);
            Shell.Pump(() => false, 300);
        }

        /// <summary>Answers the next visible form whose type has the given name.</summary>
        protected static void Answer(string typeName, Action<Form> answer)
        {
            // A timer for each answer, disposed on the tick that finds the dialog, so it answers
            // once and a later tick cannot answer the same dialog again.
            Timer timer = new Timer { Interval = 200 };
            timer.Tick += delegate
            {
                Form dialog = Application.OpenForms.Cast<Form>().FirstOrDefault(f => f.Visible && f.GetType().Name == typeName);
                if (dialog != null)
                {
                    timer.Dispose();
                    answer(dialog);
                }
            };
            timer.Start();
        }

        /// <summary>Answers the module's sign dialog: pieces of at most length, overlapping.</summary>
        protected void AnswerSignInPieces(int width, int length, int overlap)
        {
            Answer("frmSupplySize", dialog =>
            {
                // The method is set first, and then the width, length and overlap for the pieces;
                // OK ends the dialog.
                Set(dialog, "Method", Enum.Parse(dialog.GetType().GetNestedType("SignPrintMethod"), "MaxLength"));
                Set(dialog, "NewWidth", width);
                Set(dialog, "NewLength", length);
                Set(dialog, "NewOverlap", overlap);
                Call(dialog, "btnOK_Click", null, EventArgs.Empty);
            });
        }

        /// <summary>
        /// Runs the command and returns the PDF it printed: the first new one that the test
        /// recognises (other programs may be printing to the same queue).
        /// </summary>
        protected static PrintedPdf Printed(Action print, Func<PrintedPdf, bool> mine)
        {
            Directory.CreateDirectory(Pdfs);
            // Earlier jobs finish first, so their PDFs date from before start.
            Shell.WaitForPrintQueue();
            DateTime start = DateTime.Now;
            print();
            PrintedPdf printed = null;
            Shell.Pump(delegate
            {
                // Files written from one second before the command on are considered, oldest
                // first.
                foreach (string pdf in Directory.GetFiles(Pdfs, "*.pdf").Where(f => File.GetLastWriteTime(f) >= start.AddSeconds(-1)).OrderBy(File.GetLastWriteTime))
                {
                    // Runs the message loop for half a second more before each file is read.
                    Shell.Pump(() => false, 500);
                    PrintedPdf candidate = new PrintedPdf(pdf);
                    // A file that parses to no pages is passed over and tried again on the next
                    // round.
                    if (candidate.Pages.Count > 0 && mine(candidate))
                    {
                        printed = candidate;
                        return true;
                    }
                }
                return false;
            }, 30000);
            // Fails the test if nothing matched within the 30 seconds.
            Assert.NotNull(printed);
            return printed;
        }

        protected sealed class PrintedPdf
        {
            public readonly string File;
            public readonly List<SizeF> Pages = new List<SizeF>();
            public readonly List<string> Words = new List<string>();

            public PrintedPdf(string file)
            {
                File = file;
                // With -bbox, pdftotext writes HTML giving each page's size and each word's box;
                // "-" sends it to standard output.
                string html = Shell.Run("pdftotext", "-bbox \"" + file + "\" -");
                // Skip(1) drops the header before the first page element.
                foreach (string page in Regex.Split(html, "<page ").Skip(1))
                {
                    // Page width and height are in points.
                    Match size = Regex.Match(page, "^width=\"([0-9.]+)\" height=\"([0-9.]+)\"");
                    SizeF bounds = new SizeF(float.Parse(size.Groups[1].Value), float.Parse(size.Groups[2].Value));
                    Pages.Add(bounds);
                    foreach (Match w in Regex.Matches(page, "xMin=\"([-0-9.]+)\" yMin=\"([-0-9.]+)\" xMax=\"([-0-9.]+)\" yMax=\"([-0-9.]+)\">([^<]*)<"))
                    {
                        // Group 5 is the word itself, and groups 1 to 4 its box.
                        Words.Add(w.Groups[5].Value);
                        // A turned page may be reported either way round.
                        float xMax = float.Parse(w.Groups[3].Value), yMax = float.Parse(w.Groups[4].Value);
                        // A word counts as outside if its box starts below zero, or ends past the
                        // page when the page is taken either way round.
                        if (float.Parse(w.Groups[1].Value) < 0 || float.Parse(w.Groups[2].Value) < 0
                            || !((xMax <= bounds.Width && yMax <= bounds.Height) || (xMax <= bounds.Height && yMax <= bounds.Width)))
                        {
                            Outside.Add(w.Value);
                        }
                    }
                }
            }

            /// <summary>Words that reach past the edge of their page.</summary>
            public readonly List<string> Outside = new List<string>();

            /// <summary>A page (the first unless told) drawn at 100 dpi, so that a pixel is 1/100 inch.</summary>
            public Bitmap Render(int page = 1)
            {
                // A base name with no extension; with -singlefile, pdftoppm adds ".png".
                string png = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"));
                // -r 100 renders at 100 dpi, and -f and -l limit the output to the one page.
                Shell.Run("pdftoppm", "-png -r 100 -f " + page + " -l " + page + " -singlefile \"" + File + "\" \"" + png + "\"");
                using (Image image = Image.FromFile(png + ".png"))
                {
                    // Image.FromFile keeps the file locked until the image is disposed, so a copy
                    // is made before the file is deleted.
                    Bitmap copy = new Bitmap(image);
                    System.IO.File.Delete(png + ".png");
                    return copy;
                }
            }
        }

        /// <summary>
        /// Stops the box watch, closes the shell and removes the copied DLL; the art files and
        /// pipeContents.xml stay for later tests.
        /// </summary>
        public virtual void Dispose()
        {
            m_BoxWatch.Dispose();
            m_Shell.Dispose();
            File.Delete(m_Module);
        }
    }
}
