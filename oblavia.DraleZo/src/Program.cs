/*
 * Starts the desktop application. On Mono it reads the LANG environment variable and switches the
 * UI culture to English when that value contains "en". It then sends unhandled exceptions to
 * console handlers, sets up Windows Forms rendering and analytics defaults, and runs the printing
 * form until it closes. After that it ends the analytics session, and any exception thrown along
 * the way is printed to the console.
 */
using System;
using System.Windows.Forms;

namespace oblavia.DraleZo
{
    static class Program
    {
        /// <summary>
        /// The main entry point for the application.
        /// </summary>
        [STAThread]
        static void Main(string[] args)
        {
			try
			{
                // Temporary workaround for mono/suse: don't known
                // why this misbehaves on this platform.
                if (MonoSupport.IsRunningOnMono)
                {
                    // A missing LANG becomes empty, so the later checks see no dot and no "en" and
                    // leave the culture unchanged.
                    string lang = Environment.GetEnvironmentVariable("LANG") ?? string.Empty;
                    if (lang.Contains( "."))
                    {
                        // Cuts off the encoding suffix at the last dot and turns the underscore
                        // into a hyphen, so "en_US.UTF-8" becomes "en-US".
                        lang = lang.Substring(0, lang.LastIndexOf('.'));
                    }

                    lang = lang.Replace('_', '-');

                    try
                    {
                        if (lang.Contains("en"))
                        {
                            System.Threading.Thread.CurrentThread.CurrentUICulture = new System.Globalization.CultureInfo("en");

                        }
                    }
                    catch (ArgumentException)
                    {
                        // Fallback options
                        System.Threading.Thread.CurrentThread.CurrentUICulture = System.Globalization.CultureInfo.GetCultureInfo("en");
                    }
                }

                // With CatchException, UI-thread exceptions go to the ThreadException handler.
                // This mode must be set before any control is created, so it comes before the form
                // is built.
                Application.SetUnhandledExceptionMode(UnhandledExceptionMode.CatchException);
                Application.ThreadException += new System.Threading.ThreadExceptionEventHandler(Application_ThreadException);
                AppDomain.CurrentDomain.UnhandledException += CurrentDomain_UnhandledException;

                Application.EnableVisualStyles();
                Application.SetCompatibleTextRenderingDefault(false);

                GoogleAnalytics.AbstractHit.DefaultTrackingId = "UA-XXXXXXXX-X";
                GoogleAnalytics.AbstractHit.DefaultApplicationName = "DuraSuite";
                GoogleAnalytics.AbstractHit.DefaultApplicationVersion = new Version(Application.ProductVersion);

                if (args != null)
                {
                    Application.Run(new frmPrinting(args));
                }
                else
                {
                    Application.Run(new frmPrinting());
                }

                // Runs only after Application.Run returns, which happens when the printing form's
                // message loop ends.
                GoogleAnalytics.AbstractHit.EndSession();
                GoogleAnalytics.AbstractHit.AbortPendingRequests();
            }
			catch (Exception ex)
			{
                Console.WriteLine("Exception caught at top-level");
                Console.WriteLine(ex);
			}

        }
        
        static void CurrentDomain_UnhandledException(object sender, UnhandledExceptionEventArgs e)
        {
            Console.WriteLine("Caught exception in CurrentDomain_UnhandledException");
            Console.WriteLine(e.ExceptionObject);

        }

        static void Application_ThreadException(object sender, System.Threading.ThreadExceptionEventArgs e)
        {
            Console.WriteLine("Caught exception in Application_ThreadException");
            Console.WriteLine(e.Exception);
        }
    }
}
