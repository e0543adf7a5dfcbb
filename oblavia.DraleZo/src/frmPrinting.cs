/*
 * Hosts plug-in modules in one MDI window. The constructors start a splash on a pool thread, apply
 * or create a UI config file, read die-cut sheet definitions and scan the modules folder,
 * recording each assembly's display name, path, icon and extensions in m_Modules. When the form is
 * first shown, a module is chosen from startup-argument extensions, a chooser dialog, supply data
 * or the last-used setting, and loadModule invokes its static Load by reflection, keeping the
 * returned IMainControl in activeModule and enabling controls from the Hashtable of flags the
 * module reports. Most menu and toolbar handlers forward to activeModule only when one is loaded,
 * routing errors to setStatusText and WriteToLog, while setMode changes between Normal, Edit and
 * New only when the module agrees. On Windows, registered window messages are decoded in WndProc
 * into byte-built strings; on Mono a D-Bus proxy is tried instead.
 */
namespace oblavia.DraleZo {
    using System.Reflection;
    using System.Drawing;
    using System.Windows.Forms;
    using System;
    using System.Runtime.InteropServices;
    using System.ComponentModel;
    using WinSpool;
    using oblavia.Properties;
    using System.Threading;
    using System.Collections;
    using System.IO;
    using System.Drawing.Printing;
    using System.Collections.Generic;
    using System.Diagnostics;
    using System.Globalization;
    using System.Text;
    using System.Xml;
    using System.Xml.Serialization;
    using GoogleAnalytics;

    /// <summary>
    /// This is the main form of the DraleZo interface,
    /// containing the menu strip, toolbar and main control sections.
    /// </summary>
    public class frmPrinting : System.Windows.Forms.Form {

       #region Constants
        /// <summary>
        /// Bus name looked for among the session bus names by IsDBusServiceRunning; the match is
        /// exact and case-sensitive, and InitializeDBusProxy creates the proxy only after it is
        /// found.
        /// </summary>
        private const string m_DBusServiceName = "com.Zalravia.shell";
        /// <summary>
        /// loadModule invokes, with a null target and m_args as the only argument, public methods
        /// of this name on any type whose simple name is DEFAULT_TYPE; the namespace is not
        /// checked, and the first such method that loads without error wins.
        /// </summary>
        private const string DEFAULT_METHOD = "Load";
        private const string DEFAULT_TYPE = "MainControl";
        /// <summary>
        /// OpenFileDialog filters written as label|pattern pairs; the database combo handlers use
        /// the first on Mono, where only *.db is offered, and the second elsewhere, where *.sdf is
        /// accepted too.
        /// </summary>
        private const string DB_FILTER_MONO = "DraleZo Database File|*.db|All Files|*.*";
        private const string DB_FILTER_NET = "DraleZo Database File|*.sdf;*.db|All Files|*.*";

        /// <summary>
        /// Passed with the literal 20 to SupplyC.initTrimSupply by both constructors, and only when
        /// not running on Mono.
        /// </summary>
        private const string SUPPLY_INFORMATION = "57800011802080404038";
        /// <summary>
        /// Win32 broadcast handle: a message posted to it goes to every top-level window, this form
        /// included; frmPrinting_Load posts the QT2S message this way.
        /// </summary>
        private const int HWND_BROADCAST = 0xffff;
        /// <summary>
        /// Win32 error 122, which EnumPrinters leaves when the buffer passed is too small;
        /// EnumeratePrinters treats it as the signal to allocate bytesNeeded and call again.
        /// </summary>
        private const int ERROR_INSUFFICIENT_BUFFER = 0x7a;
        #endregion

        #region Native Methods
        [DllImport("user32.dll", EntryPoint = "SendMessage", CharSet = CharSet.Auto)]
        private static extern IntPtr SendMessage(IntPtr hWnd, uint wMsg, IntPtr wParam, IntPtr lParam);

        /// <summary>
        /// Posts without waiting for the receiver, so the broadcast in frmPrinting_Load does not
        /// wait on any window that is slow to respond.
        /// </summary>
        [DllImport("user32.dll", EntryPoint = "PostMessage", CharSet = CharSet.Auto)]
        private static extern IntPtr PostMessage(IntPtr hwnd, uint wMsg, IntPtr wParam, IntPtr lParam);

        /// <summary>
        /// Returns the same message number for the same string in every process of the session,
        /// which is how this form and the shell agree on the five ids the constructors store.
        /// </summary>
        [DllImport("user32.dll", EntryPoint = "RegisterWindowMessage", CharSet = CharSet.Auto)]
        private static extern uint RegisterWindowMessage(string lpString);
        #endregion

        #region Properties
        /// <summary>
        /// Returns an array of module names loaded at runtime.
        /// </summary>
        public String[] Modules {
            // Copies the keys of m_Modules into a new array in Hashtable enumeration order, which
            // is not the order in which loadModules added them; with no modules the array is
            // empty.
            get {
                String[] moduleNames = new String[m_Modules.Count];
                IDictionaryEnumerator de = m_Modules.GetEnumerator();
                int i = 0;
                while (de.MoveNext()) {
                    moduleNames[i] = de.Key.ToString();
                    i++;
                }
                return moduleNames;
            }
        }
        #endregion

        #region Data Members
        /// <summary>
        /// Written by the splash's pool thread and polled by loadModules on the UI thread; volatile
        /// makes the polling read see the store rather than a cached null.
        /// </summary>
        private volatile frmLoadScreen m_LoadScreen;
        /// <summary>
        /// Bound to the splash's SetProgressMessage and called through m_LoadScreen.Invoke, so the
        /// text is set on the thread that owns the splash.
        /// </summary>
        private frmLoadScreen.ProgressMessageDelegate m_LoadScreenMessage;
        /// <summary>
        /// While true, the splash thread keeps pumping messages; frmPrinting_Shown sets it false,
        /// which ends that loop and closes the splash.
        /// </summary>
        private Boolean m_IsLoading = true;

        /// <summary>
        /// Null until loadModule succeeds and again after a failed load; nearly every handler tests
        /// it before forwarding a command.
        /// </summary>
        private IMainControl activeModule; //IMainControl object of the currently loaded module
        /// <summary>
        /// Maps each display name (string) to its cModule; Hashtable.Add throws ArgumentException
        /// for a name already present, and loadModules does not catch that.
        /// </summary>
        private Hashtable m_Modules;       //Hashtable of loaded module names                    
        private DisplayMode mode;          //Current DisplayMode of the form
        private Form activeModuleForm;     //The current form associated with the IMainControl activemodule                              
        /// <summary>
        /// Capability flags keyed by function name, replaced by each call to getFunctionalityList;
        /// readers unbox with a (bool) cast, so a key the module omits yields null and the cast
        /// throws NullReferenceException.
        /// </summary>
        private Hashtable m_Functions;      //A list of available functionality, typically used by the search box     
        /// <summary>
        /// Null when built by the parameterless constructor; passed as the only argument to each
        /// module's Load and set to null once a startup argument has led to a successful load.
        /// </summary>
        private string[] m_args;
        private ToolStripItem lblSearchBy;
        #endregion

        /// <summary>
        /// Constructor for the program with startup arguments. Populates the Hashtable of modules m_Modules with
        /// all files with the ".dll" extension in the modules directory. The modules are loaded via reflection, and
        /// must contain a default constructor as well as the Interface IMainControl.
        /// </summary>
        /// <param name="args">Command-line arguments. If included, the program will attempt to load the first module containing
        /// the listed arguments, as per the Dynamic Linking Request interface.</param>
        public frmPrinting(String[] args)
        {
            // Mono only: starts the window at 768 by 576 and keeps it from being shrunk below
            // that.
            if (MonoSupport.IsRunningOnMono)
            {
                Size = MinimumSize = new Size(768, 576);
            }

            //Comment out for Unit Test!
            if (!MonoSupport.IsRunningOnMono)
            {
                // Windows only: the ids are later compared with incoming message numbers in
                // ConvertIntToToroShellMessage; on Mono they stay 0 and WndProc skips decoding.
                MessageS2QT = RegisterWindowMessage("S2QT");
                MessageQT2S = RegisterWindowMessage("QT2S");
                MessageStringStart = RegisterWindowMessage("MSG_ST");
                MessageStringEnd = RegisterWindowMessage("MSG_END");
                MessageStringContinue = RegisterWindowMessage("MSG_CONT");

                SupplyC.initTrimSupply(SUPPLY_INFORMATION, 20);
            }
            else
            {
                // The returned bool is ignored; when the service is not on the session bus,
                // m_DBusSiProxy stays null.
                InitializeDBusProxy();
            }

            // The splash is created, shown and pumped on a pool thread so the UI thread can keep
            // building this form; its DoEvents loop spins until m_IsLoading becomes false, then
            // the using block closes and disposes it.
            ThreadPool.QueueUserWorkItem(x => {
                using (frmLoadScreen splash = new frmLoadScreen()) {
                    splash.Show();
                    // The delegate is assigned before m_LoadScreen is published, because
                    // loadModules waits only for m_LoadScreen to be non-null and then uses the
                    // delegate straight away.
                    m_LoadScreenMessage = new frmLoadScreen.ProgressMessageDelegate(splash.SetProgressMessage);
                    m_LoadScreen = splash;
                    splash.BringToFront();
                    while (m_IsLoading) {
                        Application.DoEvents();
                    }
                    splash.Close();
                }
            });

            // Must exist before loadModules runs, since that method fills it.
            m_Modules = new Hashtable();

            m_args = args;
            // InitializeComponent creates msMain, mainToolStrip and cboModules, so the calls after
            // it that touch those controls must stay below it.
            InitializeComponent();
            mainToolStrip.Renderer = new MainToolStripRenderer();
            AddSearchByMenuItem();
            InitFromUiConfig();
            DeserializeDieCutSheets();

            // Appends the executing assembly version; loadModule later replaces Text entirely with
            // the formatted title, dropping this suffix.
            this.Text = this.Text + " " + Assembly.GetExecutingAssembly().GetName().Version.ToString();

            // Static events: once subscribed, MainControlBase holds delegates to this form, and a
            // module raising them updates the status bar through setStatusText, which re-invokes
            // itself on the form's thread when called from another thread.
            MainControlBase.SetRecordCount += new ModuleStatusHandler(MainControlBase_SetRecordCount);
            MainControlBase.SetStatus += new ModuleStatusHandler(MainControlBase_SetStatus);
            // Runs last because it reports progress to the splash and fills cboModules.
            loadModules();
        }

        /// <summary>
        /// Constructor for the program with no startup arguments. Populates the Hashtable of modules m_Modules with
        /// all files with the ".dll" extension in the modules directory. The modules are loaded via reflection, and
        /// must contain a default constructor as well as the Interface IMainControl.
        /// </summary>
        public frmPrinting()
        {
            if (MonoSupport.IsRunningOnMono)
            {
                Size = MinimumSize = new Size(768, 576);
            }

            //Comment out for Unit Test!
            if (!MonoSupport.IsRunningOnMono)
            {
                MessageS2QT = RegisterWindowMessage("S2QT");
                MessageQT2S = RegisterWindowMessage("QT2S");
                MessageStringStart = RegisterWindowMessage("MSG_ST");
                MessageStringEnd = RegisterWindowMessage("MSG_END");
                MessageStringContinue = RegisterWindowMessage("MSG_CONT");

                SupplyC.initTrimSupply(SUPPLY_INFORMATION, 20);
            }
            else
            {
                InitializeDBusProxy();
            }

            ThreadPool.QueueUserWorkItem(x => {
                using (frmLoadScreen splash = new frmLoadScreen()) {
                    splash.Show();
                    m_LoadScreenMessage = new frmLoadScreen.ProgressMessageDelegate(splash.SetProgressMessage);
                    m_LoadScreen = splash;
                    splash.BringToFront();
                    while (m_IsLoading) {
                        Application.DoEvents();
                    }
                    splash.Close();
                }
            });

            m_Modules = new Hashtable();

            // Same steps as the constructor above, except that m_args stays null, so
            // frmPrinting_Shown skips argument matching and each module's Load receives null, and
            // the title gets no version suffix.
            InitializeComponent();
            mainToolStrip.Renderer = new MainToolStripRenderer();
            AddSearchByMenuItem();
            InitFromUiConfig();
            DeserializeDieCutSheets();

            MainControlBase.SetRecordCount += new ModuleStatusHandler(MainControlBase_SetRecordCount);
            MainControlBase.SetStatus += new ModuleStatusHandler(MainControlBase_SetStatus);
            loadModules();
        }

        /// <summary>
        /// Adds a right-aligned search caption to the main menu strip; on Mono a
        /// ToolStripMenuItemLabel, which cannot be selected, stands in for a ToolStripLabel. It
        /// needs msMain, so it runs after InitializeComponent.
        /// </summary>
        void AddSearchByMenuItem()
        {
            if (MonoSupport.IsRunningOnMono)
            {
                lblSearchBy = new ToolStripMenuItemLabel(Localizable.SearchBy);
            }
            else
            {
                lblSearchBy = new ToolStripLabel(Localizable.SearchBy);
            }

            lblSearchBy.Alignment = ToolStripItemAlignment.Right;
            lblSearchBy.Overflow = ToolStripItemOverflow.AsNeeded;
            msMain.Items.Add(lblSearchBy);
        }

        void InitFromUiConfig()
        {
            // Reads uiConfig.xml from the data folder when it exists and applies its menu font and
            // toolbar image size; otherwise writes a default frmPrintingConfig there and leaves
            // the designer values in place for this run.
            string configPath = Path.Combine(PathSupport.DuraSuiteDataPath, "uiConfig.xml");
            if (File.Exists(configPath))
            {
                //  Create an XML reader for this file.
                XmlTextReader reader = new XmlTextReader(configPath);
                // With no resolver the reader fetches no external DTDs or entities while
                // deserializing.
                reader.XmlResolver = null;
                reader.Normalization = false;
                reader.WhitespaceHandling = WhitespaceHandling.Significant;
                // Create a new instance of the XmlSerializer specifying the type of object to deserialize.
                XmlSerializer ser = new XmlSerializer(typeof(frmPrintingConfig));
                // A file that does not match frmPrintingConfig makes Deserialize throw
                // InvalidOperationException, which nothing here catches, so it propagates out of
                // the constructor.
                frmPrintingConfig config = (frmPrintingConfig)ser.Deserialize(reader);
                reader.Close();
                msMain.Font = config.MainMenuFont.Font;
                mainToolStrip.ImageScalingSize = config.ToolStripScalingSize;
            }
            else
            {
                // Creates the whole directory chain on first run so the StreamWriter below can
                // open the file.
                if (!Directory.Exists(Path.GetDirectoryName(configPath)))
                {
                    Directory.CreateDirectory(Path.GetDirectoryName(configPath));
                }

                // Write a default configuration file.
                frmPrintingConfig defaultConfig = new frmPrintingConfig();
                TextWriter writer = new StreamWriter(configPath);
                XmlSerializer ser = new XmlSerializer(typeof(frmPrintingConfig));
                // The defaults are written to disk but not applied to the controls; they are read
                // back and applied on the next start.
                ser.Serialize(writer, defaultConfig);
                writer.Close();
            }
        }

        bool InitializeDBusProxy()
        {
            // Returns without creating a proxy when the bus does not list the service, so Mono
            // code paths must allow m_DBusSiProxy to be null.
            if (!IsDBusServiceRunning(m_DBusServiceName))
            {
                return false;
            }

            // m_DBusSiObjPath is a field initializer, so it is set before the constructor body
            // reaches this call.
            m_DBusSiProxy = DBus.Bus.Session.GetObject<DBusSupplyInformation>(m_DBusServiceName, m_DBusSiObjPath);
            m_DBusSiProxy.SI_Update += m_DBusSiProxy_SupplyResponse;
            return true;
        }
        
        bool IsDBusServiceRunning(string serviceName)
        {
            // Asks the bus daemon itself for every name currently owned on the session bus, then
            // scans the list linearly.
            org.freedesktop.DBus.IBus bus = DBus.Bus.Session.GetObject<org.freedesktop.DBus.IBus>(
                "org.freedesktop.DBus", new DBus.ObjectPath("/org/freedesktop/DBus"));

            string[] names = bus.ListNames();

            foreach(string name in names)
            {
                if(name.Equals(serviceName))
                    return true;
            }
            return false;
        }

        public static void m_DBusSiProxy_SupplyResponse(string supplyInfo)
        {
        }

        #region Load Modules
        /// <summary>
        /// Members of this function:
        /// Searches the "modules" folder below the startup path of the program for all .dll files.
        /// Removes the support libraries from the list (VistaSearch, cDB, cDBManager, cQueryBuilder,
        /// printlib, CoderJournal, dblib, FontListBox, BarCodeEncoder, Svg, sqlce, TBarCode, SQLite).
        /// 
        /// For each remaining assembly the module name, the supported file extensions and the icon
        /// are read from its resources. The module's name, file name, image and extensions are then added to
        /// the Main Form's hashtable of modules loaded at runtime.
        /// </summary>
        void loadModules()
        {
            // The splash is shown on its own thread; wait until it can take messages.
            while (m_LoadScreen == null) Thread.Sleep(10);
            // Invoke runs the delegate on the splash's thread, which is pumping messages in its
            // DoEvents loop, and blocks here until the text is set.
            m_LoadScreen.Invoke(m_LoadScreenMessage, new Object[] { "Searching for modules to load" });

            // Only the top level of the modules folder under the startup path is searched.
            String CurrentDir = Path.Combine(Application.StartupPath, "modules");
            List<String> modules = new List<String>();
            try
            {
                //Get Module File Names
                modules = new List<string>(Directory.GetFiles(CurrentDir, "*.dll"));
            }
            catch (Exception ex)
            {
                // A missing or unreadable folder leaves modules empty, so nothing is added and the
                // status bar shows the error instead.
                setStatusText(lblRecordNumber, String.Empty);
                setStatusText(statusLabel, Localizable.NoModulesError);
                WriteToLog(buildExceptionList(ex, 0));
            }

            // Remove all non 'Module' files from the modules list
            modules.RemoveAll(delegate(String modName)
            {
                return modName.Contains("VistaSearch")
                    || modName.Contains("cDB")
                    || modName.Contains("cDBManager")
                    || modName.Contains("cQueryBuilder")
                    || modName.Contains("printlib")
                    || modName.Contains("CoderJournal")
                    || modName.Contains("dblib")
                    || modName.Contains("FontListBox")
                    || modName.Contains("BarCodeEncoder")
                    || modName.Contains("Svg")
                    || modName.Contains("sqlce")
                    || modName.Contains("TBarCode")
                    || modName.Contains("SQLite");
            });

            // One-based position used in the progress text; the assembly named Label Designer is
            // counted even though it is not added, and the total shown is modules.Count after
            // filtering.
            int count = 0;

            // Add Modules
            foreach (String file in modules)
            {
                count++;

                // LoadFile places every remaining assembly in the process, including the one
                // skipped below; loadModule calls LoadFile again on the chosen path.
                Assembly asm = Assembly.LoadFile(file);
                // Label Designer holds the label controls that modules such as GHS OSHA load by
                // name: it is loaded with the modules, so that they find it, but not offered.
                if (asm.GetName().Name == "Label Designer")
                    continue;

                // Defaults to the assembly name unless a Properties resource supplies a
                // "modulename" string.
                var moduleName = asm.GetName().Name;
                var moduleExtensions = string.Empty;
                Image moduleImage = null;

                var resourceNames = asm.GetManifestResourceNames();
                foreach(var resource in resourceNames)
                {
                    if(resource.Contains("Properties"))
                    {
                        // A manifest name such as "Foo.Properties.Resources.resources" loses its
                        // last 10 characters, the ".resources" suffix, to give the base name
                        // "Foo.Properties.Resources" that ResourceManager expects.
                        var resourceManager = new System.Resources.ResourceManager(resource.Substring(0, resource.Length - 10), asm);   
                        try
                        {
                            // Each Properties resource overwrites moduleExtensions; a missing key
                            // returns null, and errors such as a missing manifest resource are
                            // swallowed.
                            moduleExtensions = resourceManager.GetString("extensions");
                        }
                        catch { }

                        if (moduleExtensions == null)
                            moduleExtensions = string.Empty;

                        try
                        {
                            string resourceModuleName = resourceManager.GetString("modulename");
                            if (resourceModuleName != null)
                            {
                                moduleName = resourceModuleName;
                                // Stops at the first resource that names the module, so extensions
                                // from later resources are not read; when none names it, the
                                // extensions of the last Properties resource remain.
                                break;
                            }
                        }
                        catch { }
                    }
                }

                m_LoadScreen.Invoke(m_LoadScreenMessage, new Object[] {
                    string.Format(CultureInfo.InvariantCulture, Localizable.LoadingMessageFormatted, moduleName, count, modules.Count)
                });

                // Every resource whose name contains "icon" (case-sensitive) is decoded, so the
                // last one in manifest order wins; the stream is left open, which Image.FromStream
                // needs for the life of the image.
                foreach(var resource in resourceNames)
                {
                    if(resource.Contains("icon"))
                    {
                        var stream = asm.GetManifestResourceStream(resource);
                        if(stream != null)
                        {
                            moduleImage = Image.FromStream(stream);
                        }
                    }
                }

                if (moduleImage == null)
                {
                    // A blank 64 by 64 bitmap stands in when the assembly embeds no icon, so each
                    // cModule created here has an image.
                    moduleImage = new Bitmap(64, 64);  //Sample File image until a real one is complete
                }

                // A second assembly with the same display name makes Add throw out of loadModules
                // and the constructor; the combo lists names in file order.
                m_Modules.Add(moduleName, new cModule(moduleName, file, moduleImage, moduleExtensions));
                cboModules.Items.Add(moduleName);
            }
        }

        /// <summary>
        /// Reads the names of the top modules from the given file.
        /// </summary>
        /// <param name="file">The file listing one module name per line.</param>
        /// <returns>The module names, or null if the file does not exist.</returns>
        private string[] getTopModuleNames(string file)
        {
            // Returns one name per line, or null after setting a status message when the file is
            // missing.
            if (File.Exists(file))
            {
                return File.ReadAllLines(file);
            }
            setStatusText(statusLabel, Localizable.NoTopModuleFileError);
            return null;
        }
        #endregion

        #region Main Control Events
        /// <summary>
        /// Catches the SetStatus event from the IMainControlInterface.
        /// Assigns the specified statuslabel text (ma.Message) from the module
        /// to the form's statuslabel for further (i.e Load)
        /// information based off the success/fail of the function invoked. 
        /// Example, upon a successful load, the statuslabel displays a "Module Loaded"
        /// message.
        /// </summary>
        /// <param name="ma">The argument from the IMainControl Interface containing the status message text.</param>
        void MainControlBase_SetStatus(ModuleArgs ma)
        {
            // Shows the module's message and clears the record-position label.
            setStatusText(statusLabel, ma.Message);
            setStatusText(lblRecordNumber, "");
        }

        /// <summary>
        /// Catches the SetRecordCount event from the IMainControlInterface.
        /// Assigns the total number of records in the current dataset to a
        /// formatted message and sends it to the statuslabel.
        /// </summary>
        /// <param name="ma">The argument from the IMainControl Interface containing the datatable.</param>
        void MainControlBase_SetRecordCount(ModuleArgs ma) {
            try {
                // A negative total clears only the position label, zero reports no results, and a
                // positive total shows the count with RecordNumber treated as zero-based: Total 3
                // with RecordNumber 0 gives the found text plus "s" and a position built from 1
                // and 3.
                if (ma.Total < 0) {
                    setStatusText(lblRecordNumber, "");
                } else if (ma.Total == 0) {
                    setStatusText(statusLabel, Localizable.NoResults);
                    setStatusText(lblRecordNumber, "");
                } else {
                    string message = string.Format(CultureInfo.InvariantCulture, Localizable.FoundRecordFormatted, ma.Total.ToString(CultureInfo.CurrentCulture));
                    // The plural is formed by appending "s" to the whole formatted string, so the
                    // localized format has to end with the noun; a total of 1 stays singular.
                    if (ma.Total > 1)
                        message += "s";

                    setStatusText(statusLabel, message);
                    setStatusText(lblRecordNumber, string.Format(CultureInfo.CurrentCulture, Localizable.DisplayResultsNumberFormatted, (ma.RecordNumber + 1).ToString(CultureInfo.CurrentCulture), ma.Total.ToString(CultureInfo.CurrentCulture)));

                }
            } catch (Exception ex) {
                setStatusText(lblRecordNumber, String.Empty);
                setStatusText(statusLabel, ex.Message);
                WriteToLog(buildExceptionList(ex, 0));
            }
        }

        /// <summary>
        /// Loads the module named by the clicked button.
        /// </summary>
        private void btn_Click(object sender, EventArgs e) {
            try {
                // The clicked Button's Text must be a key of m_Modules; otherwise the as-cast
                // gives null and the resulting NullReferenceException is reported by the catch
                // below.
                String moduleFile = (m_Modules[(sender as Button).Text] as cModule).FileName;
                loadModule((sender as Button).Text, moduleFile);
            } catch (Exception ex) {
                setStatusText(lblRecordNumber, String.Empty);
                setStatusText(statusLabel, ex.Message);
                WriteToLog(buildExceptionList(ex, 0));
            }
        }
        #endregion

        #region File
        /// <summary>
        /// Closes the main form.
        /// </summary>
        private void exitToolStripMenuItem_Click(object sender, EventArgs e) {
            this.Close();
        }

        /// <summary>
        /// Prints the module saved data at the current
        /// offset.
        /// </summary>
        private void printToolStripMenuItem_Click(object sender, EventArgs e) {
            // Each print path checks QueryPrinterDrivers first, sends an analytics event only
            // after the module's print call returns, and shows a message instead when no matching
            // driver is installed.
            if (activeModule != null) {
                try {
                    if (QueryPrinterDrivers()) {
                        activeModule.Print();
                        EventHit analytics = new EventHit(activeModule.ModuleName, "PrintClicked");
                        analytics.Send();
                    } else {
                        // MessageBox here is this form's MessageBoxProxy property, which hides
                        // System.Windows.Forms.MessageBox inside the class.
                        MessageBox.Show(Localizable.NoOblaViaerMessage, Localizable.NoOblaViaerTitle);
                    }

                } catch (Exception ex) {
                    setStatusText(lblRecordNumber, String.Empty);
                    setStatusText(statusLabel, ex.Message);
                    WriteToLog(buildExceptionList(ex, 0));
                }
            }
        }

        /// <summary>
        /// Utilities query to warn if no GP printer is installed.
        /// </summary>
        /// <returns></returns>
        private bool QueryPrinterDrivers() {
            // On Mono no check is made and printing is allowed.
            try {
                if (MonoSupport.IsRunningOnMono)
                    return true;

                bool foundDriver = false;
                // Lists both local printers and network connections; a null result means there
                // were none, so the loop is skipped and false is returned.
                PrinterInfo2[] printersInfo2 = EnumeratePrinters(PrinterEnumFlags.PRINTER_ENUM_LOCAL | PrinterEnumFlags.PRINTER_ENUM_CONNECTIONS);

                if (printersInfo2 != null) {
                    // Stops at the first printer whose driver name contains any of four fixed
                    // substrings; the match is case-sensitive.
                    for (int i = 0; i < printersInfo2.Length && !foundDriver; i++) {
                        // Search any printer driver for "Zalravia" string
                        if (printersInfo2[i].pDriverName.Contains("Zalravia") ||
                            printersInfo2[i].pDriverName.Contains("JallaVo") ||
                            printersInfo2[i].pDriverName.Contains("TSCTTP342M+") || 
                            printersInfo2[i].pDriverName.Contains("Godex EZ-6200 Plus"))
                        {
                            if (!foundDriver)
                                foundDriver = true;
                        }
                    }
                }
                return foundDriver;
            } catch (Exception ex) {
                // Any failure, including a printer with a null driver name, is logged and treated
                // as a found driver, so an enumeration failure does not block printing.
                WriteToLog(buildExceptionList(ex, 0));
                return true;
            }
        }

        /// <summary>
        /// Utilities query to discover a printer.
        /// </summary>
        /// <param name="pefFlags"></param>
        /// <returns></returns>
        private PrinterInfo2[] EnumeratePrinters(WinSpool.PrinterEnumFlags pefFlags) {
            // Two-call pattern: the first call with no buffer only reports bytesNeeded, and
            // succeeding there means there is nothing to return.
            UInt32 bytesNeeded = 0;
            UInt32 numberReturned = 0;

            if (WinSpoolFunctions.EnumPrinters(pefFlags, null, 2, IntPtr.Zero, 0, ref bytesNeeded, ref numberReturned))
                return null;

            // Level 2 asks for PRINTER_INFO_2 records; the buffer holds numberReturned fixed-size
            // records back to back, with their strings stored later in the same buffer.
            if (Marshal.GetLastWin32Error() == ERROR_INSUFFICIENT_BUFFER) {
                IntPtr printerInfoBuffer = Marshal.AllocHGlobal((int)bytesNeeded);
                if (WinSpoolFunctions.EnumPrinters(pefFlags, null, 2, printerInfoBuffer, bytesNeeded, ref bytesNeeded, ref numberReturned)) {
                    var result = new WinSpool.PrinterInfo2[numberReturned];
                    Int32 offset = printerInfoBuffer.ToInt32();
                    // Each record is read at the base address plus i times the marshalled record
                    // size; the buffer is freed only after all records have been converted.
                    Int32 inc = Marshal.SizeOf(typeof(PrinterInfo2));
                    for (int i = 0; i < numberReturned; i++) {
                        result[i] = (PrinterInfo2)Marshal.PtrToStructure(new IntPtr(offset), typeof(PrinterInfo2));
                        offset += inc;
                    }
                    Marshal.FreeHGlobal(printerInfoBuffer);
                    return result;
                }
                Marshal.FreeHGlobal(printerInfoBuffer);
            }
            // Reached when the sizing call fails with another error or the second call fails; the
            // last Win32 error is raised as a Win32Exception.
            throw new Win32Exception(Marshal.GetLastWin32Error());
        }

        /// <summary>
        /// Closes the current module and deletes it from memory. Should be placed before all loadModules()
        /// functions.
        /// </summary>
        /// <returns>True: Module was successfully closed. False: Module was not closed</returns>
        private bool closeActiveModule() {
            // Returns true when no module is loaded, otherwise the module's own answer, with any
            // exception from Close counted as a refusal. activeModule is not cleared here;
            // loadModule overwrites it after a successful close.
            if (activeModule != null) {
                try {
                    if (activeModule.Close()) {  //returns true if module agreed to close
                        // Forces a full garbage collection right after the module agrees to close.
                        GC.Collect();
                        return true;
                    } else {
                        return false;
                    }
                } catch {
                    return false;
                }
            }
            return true;  //If no module is active, return true by default
        }
        #endregion

        #region Help
        /// <summary>
        /// Displays the About ILS dialog box
        /// </summary>
        private void aboutToolStripMenuItem_Click(object sender, EventArgs e) {
            AboutILS about = new AboutILS();
            // A form shown with ShowDialog is hidden, not disposed, when it closes, so it is
            // disposed explicitly.
            about.ShowDialog();
            about.Dispose();
        }
        #endregion

        private void frmPrinting_Load(object sender, EventArgs e) {
            // Windows only: broadcasts QT2S with wParam 4 and lParam 1, the same pair that WndProc
            // treats as a supply request when it arrives as S2QT.
            if (!MonoSupport.IsRunningOnMono)
                PostMessage((IntPtr)HWND_BROADCAST, MessageQT2S, (IntPtr)4, (IntPtr)1);
            // Setting TopMost and clearing it again around Activate brings the window to the front
            // without leaving it always on top.
            TopMost = true;
            Activate();
            TopMost = false;
        }

        #region SearchBox Events
        /// <summary>
        /// Recieved when the user enters text into the main search box.
        /// </summary>
        private void searchBox_SearchTextChanged(object sender, EventArgs e) {
            try {
                if (activeModule != null) {
                    // The module is searched on every text change with the selected search type; a
                    // null or empty result disables both edit controls.
                    String[] results = activeModule.SearchDatabase(searchBox.Text, cboSearchType.Text);
                    searchBox.SearchResults = results;
                    btnEdit.Enabled = editModeToolStripMenuItem.Enabled = (results != null) && (results.Length > 0);
                }
            } catch (Exception ex) {
                setStatusText(lblRecordNumber, String.Empty);
                setStatusText(statusLabel, ex.Message);
                WriteToLog(buildExceptionList(ex, 0));
            }
        }

        /// <summary>
        /// Detects "Enter" key events on the main form, used to activate a query.
        /// </summary>
        private void searchBox_KeyPress(object sender, KeyPressEventArgs e) {
            try {
                if (e.KeyChar == (char)Keys.Enter) {
                    if (activeModule != null) {
                        // Enter repeats the search but ignores the returned array, so only the
                        // module's own reaction to the query shows.
                        activeModule.SearchDatabase(searchBox.Text, cboSearchType.Text);
                    }
                }
            } catch (Exception ex) {
                setStatusText(lblRecordNumber, String.Empty);
                setStatusText(statusLabel, ex.Message);
                WriteToLog(buildExceptionList(ex, 0));
            }
        }

        /// <summary>
        /// Clears and sets focus to the contents of the criteria box.
        /// </summary>
        private void cboSearchType_SelectedIndexChanged(object sender, EventArgs e) {
            // Switching the search type discards the current criteria and returns focus to the
            // search box.
            this.searchBox.Text = "";
            this.searchBox.Focus();
        }
        #endregion

        #region Navigation Button
        /// <summary>
        /// Sends a GoToFirstRecord command to the current module.
        /// </summary>
        private void btnFirstRecord_Click(object sender, EventArgs e) {
            try {
                if (activeModule != null) {
                    // The four navigation handlers forward to the module and report exceptions;
                    // setMode and lockNavigation decide whether their buttons are enabled.
                    activeModule.GoToFirstRecord();
                }
            } catch (Exception ex) {
                setStatusText(lblRecordNumber, String.Empty);
                setStatusText(statusLabel, ex.Message);
                WriteToLog(buildExceptionList(ex, 0));
            }
        }

        /// <summary>
        /// Sends a GoToPreviousRecord command to the current module.
        /// </summary>
        private void btnPrevRecord_Click(object sender, EventArgs e) {
            try {
                if (activeModule != null) {
                    activeModule.GoToPreviousRecord();
                }
            } catch (Exception ex) {
                setStatusText(lblRecordNumber, String.Empty);
                setStatusText(statusLabel, ex.Message);
                WriteToLog(buildExceptionList(ex, 0));
            }
        }

        /// <summary>
        /// Sends a GoToNextRecord command to the current module.
        /// </summary>
        private void btnNextRecord_Click(object sender, EventArgs e) {
            try {
                if (activeModule != null) {
                    activeModule.GoToNextRecord();
                }
            } catch (Exception ex) {
                setStatusText(lblRecordNumber, String.Empty);
                setStatusText(statusLabel, ex.Message);
                WriteToLog(buildExceptionList(ex, 0));
            }
        }

        /// <summary>
        /// Sends a GoToLastRecord command to the current module.
        /// </summary>
        private void btnLastRecord_Click(object sender, EventArgs e) {
            try {
                if (activeModule != null) {
                    activeModule.GoToLastRecord();
                }
            } catch (Exception ex) {
                setStatusText(lblRecordNumber, String.Empty);
                // Unlike the other navigation handlers, this catch updates the status bar without
                // writing to the log.
                setStatusText(statusLabel, ex.Message);
            }
        }

        #endregion

        #region Printing Mode Buttons

        /// <summary>
        /// Sends a SaveRecord command to the current module.
        /// </summary>
        private void btnSave_Click(object sender, EventArgs e) {
            try {
                if (activeModule != null) {
                    // Same flow as Save: a false result reports failure and keeps the mode;
                    // success returns Edit or New to Normal before showing the saved message and
                    // sending an analytics event.
                    if (!activeModule.SaveRecord()) {
                        setStatusText(lblRecordNumber, String.Empty);
                        setStatusText(statusLabel, Localizable.SaveFailedError);
                    } else {
                        if (mode == DisplayMode.Edit || mode == DisplayMode.New) {
                            setMode(DisplayMode.Normal);
                        }
                        setStatusText(lblRecordNumber, String.Empty);
                        setStatusText(statusLabel, Localizable.Saved);
                        EventHit analytics = new EventHit(activeModule.ModuleName, "SaveClicked");
                        analytics.Send();
                    }
                }
            } catch (Exception ex) {
                setStatusText(lblRecordNumber, String.Empty);
                setStatusText(statusLabel, ex.Message);
                WriteToLog(buildExceptionList(ex, 0));
            }
        }

        /// <summary>
        /// Sends a Print command the current module.
        /// </summary>
        private void btnPrint_Click(object sender, EventArgs e) {
            try {
                if (activeModule != null) {
                    if (QueryPrinterDrivers()) {
                        // QuickPrint is sent to the module only after the driver check passes.
                        activeModule.QuickPrint();
                        EventHit analytics = new EventHit(activeModule.ModuleName, "QuickPrintClicked");
                        analytics.Send();
                    } else {
                        MessageBox.Show(Localizable.NoOblaViaerMessage, Localizable.NoOblaViaerTitle);
                    }
                }
            } catch (Exception ex) {
                setStatusText(lblRecordNumber, String.Empty);
                setStatusText(statusLabel, ex.Message);
                WriteToLog(buildExceptionList(ex, 0));
            }
        }

        /// <summary>
        /// Attempts to change the display mode to a NEW mode, ready
        /// for saving data.
        /// </summary>
        private void btnNewLabel_Click(object sender, EventArgs e) {
            try {
                if (activeModule != null) {
                    // btnNewLabel has no CheckOnClick, so Checked still shows the current state:
                    // checked means New is active and the click asks for Normal, otherwise for
                    // New; setMode sets Checked itself on success.
                    if (btnNewLabel.Checked) {
                        if (!setMode(DisplayMode.Normal)) {
                            btnNewLabel.Checked = true;
                        }

                    } else {
                        if (!setMode(DisplayMode.New)) {
                            btnNewLabel.Checked = false;
                        }
                    }
                }
            } catch (Exception ex) {
                setStatusText(lblRecordNumber, String.Empty);
                setStatusText(statusLabel, ex.Message);
                WriteToLog(buildExceptionList(ex, 0));
            }
        }

        /// <summary>
        /// Attempts to change the display mode to EDIT mode, 
        /// to enable editing and saving of records
        /// </summary>
        private void btnEdit_Click(object sender, EventArgs e) {
            try {
                // editModeToolStripMenuItem is set to the opposite of the button's state before
                // the click, which is the mode being requested; when the click came from that menu
                // item, this overwrites whatever its CheckOnClick toggle did.
                editModeToolStripMenuItem.Checked = !btnEdit.Checked;
                if (activeModule != null) {
                    if (btnEdit.Checked) {
                        setMode(DisplayMode.Normal);
                    } else {
                        setMode(DisplayMode.Edit);
                    }
                }
            } catch (Exception ex) {
                setStatusText(lblRecordNumber, String.Empty);
                setStatusText(statusLabel, ex.Message);
                WriteToLog(buildExceptionList(ex, 0));
            }
        }

        #endregion

        #region GUI Controls

        /// <summary>
        /// Matches setStatusText's signature so it can be passed to Control.Invoke.
        /// </summary>
        delegate void SetText(ToolStripStatusLabel c, String str);

        /// <summary>
        /// Settext delegate that sets the Main Form's statuslabel text to a new message.
        /// </summary>
        /// <param name="c">Statuslabel control</param>
        /// <param name="str">string of the new statuslabel text.</param>
        private void setStatusText(ToolStripStatusLabel c, String str) {
            // Calls from other threads are re-invoked on the form's thread, where the second call
            // takes the else branch.
            if (this.InvokeRequired) {
                SetText d = new SetText(setStatusText);

                this.Invoke(d, new Object[] { c, str });
            } else {
                statusStrp.Visible = true;
                // Each non-empty message flips the strip between light blue and the beige RGB(EC,
                // E9, D8), so two messages in a row look different; empty text changes only the
                // label.
                if (str != String.Empty) {
                    if (statusStrp.BackColor != Color.LightBlue) {
                        statusStrp.BackColor = Color.LightBlue;
                    } else {
                        statusStrp.BackColor = Color.FromArgb(0xEC, 0xE9, 0xD8);  //SystemColors.Control
                    }
                }
                c.Text = str;
            }
        }

        /// <summary>
        /// Updates the offset display statuslabel.
        /// </summary>
        private void updateOffset() {
            // Requires activeModule to be non-null; both offsets are formatted with the current
            // culture.
            setStatusText(lblOffset, "X: " + activeModule.XOffset.ToString() + " Y: " + activeModule.YOffset.ToString());
        }

        /// <summary>
        /// Disables the navigation buttons.
        /// </summary>
        private void lockNavigation() {
            this.btnNextRecord.Enabled = false;
            this.btnLastRecord.Enabled = false;
            this.btnFirstRecord.Enabled = false;
            this.btnPrevRecord.Enabled = false;
            this.tscmbDatabases.Enabled = false;
            // Focus is moved to cboSearchType before it and the search box are disabled.
            this.cboSearchType.Focus();
            this.searchBox.Enabled = false;
            this.cboSearchType.Enabled = false;
        }

        /// <summary>
        /// Enables the navigation buttons.
        /// </summary>
        private void unlockNavigation() {
            if (activeModule != null) {
                // Fetches the capability table if it has not been read yet; this method only
                // enables controls, so anything already disabled for which the module has no
                // capability stays disabled.
                if (m_Functions == null) {
                    getFunctionalityList();
                }

                if ((bool)m_Functions["GoToFirstRecord"])
                    btnFirstRecord.Enabled = true;
                if ((bool)m_Functions["GoToLastRecord"])
                    btnLastRecord.Enabled = true;
                if ((bool)m_Functions["GoToNextRecord"])
                    btnNextRecord.Enabled = true;
                if ((bool)m_Functions["GoToPreviousRecord"])
                    btnPrevRecord.Enabled = true;
                if ((bool)m_Functions["DatabaseFile"])
                    tscmbDatabases.Enabled = true;
                if ((bool)m_Functions["SearchDatabase"]) {
                    searchBox.Enabled = true;
                    cboSearchType.Enabled = true;
                }
            }
        }

        /// <summary>
        /// Changes the display mode to the indicated setting.
        /// </summary>
        /// <param name="dm">display mode to change to.</param>
        /// <returns>When true, mode has changed to the requested setting.</returns>
        private bool setMode(DisplayMode dm) {
            // replied starts true, so with no module the method returns true without touching
            // mode, and when the SetEditMode or SetNewMode flag is false the case does nothing yet
            // mode still becomes dm.
            bool replied = true;
            try {
                if (activeModule != null) {
                    switch (dm) {
                        case DisplayMode.Normal:
                            replied = activeModule.SetMode(DisplayMode.Normal);
                            // The module must accept the change before any control is updated.
                            if (replied) {
                                unlockNavigation();
                                btnEdit.Checked = false;
                                btnEdit.Enabled = (bool)m_Functions["SetEditMode"];
                                btnNewLabel.Enabled = (bool)m_Functions["SetNewMode"];
                                btnNewLabel.Checked = false;
                                btnDelete.Enabled = (bool)m_Functions["DeleteRecord"];
                                deleteToolStripMenuItem.Enabled = (bool)m_Functions["Delete"];

                                // Worked case: RecordTotal 5 with RecordNumber 2 shows the found
                                // message with "s" and a position built from 2 and 5; a negative
                                // total clears both labels while calibration is available, so
                                // lblOffset stays visible, and otherwise hides the strip.
                                if (activeModule.RecordTotal >= 0) {
                                    String message = string.Format(CultureInfo.CurrentCulture, Localizable.FoundRecordFormatted, activeModule.RecordTotal.ToString(CultureInfo.CurrentCulture));
                                    if (activeModule.RecordTotal > 1)  //Make plural if bigger than 1
                                        message += "s";
                                    setStatusText(statusLabel, message);
                                    setStatusText(lblRecordNumber, string.Format(CultureInfo.CurrentCulture, Localizable.DisplayResultsNumberFormatted, activeModule.RecordNumber.ToString(CultureInfo.CurrentCulture), activeModule.RecordTotal.ToString(CultureInfo.CurrentCulture)));
                                } else if (calibrationToolStripMenuItem.Enabled) {
                                    setStatusText(statusLabel, String.Empty);
                                    setStatusText(lblRecordNumber, String.Empty);
                                } else {
                                    statusStrp.Visible = false; //remove status bar if no records to report
                                }

                                // Hands focus back to the module's MDI child after the toolbar
                                // changes.
                                if (MdiChildren.Length > 0)
                                    MdiChildren[0].Focus();  //Tells control to retake focus after setting mode.
                            }
                            break;

                        case DisplayMode.Edit:
                            if ((bool)m_Functions["SetEditMode"]) {
                                replied = activeModule.SetMode(DisplayMode.Edit);
                                if (replied) {
                                    // Edit and New lock navigation, the database combo and search,
                                    // and enable Save; unlockNavigation reverses the lock on the
                                    // way back to Normal.
                                    lockNavigation();
                                    btnNewLabel.Checked = false;
                                    btnDelete.Enabled = false;
                                    deleteToolStripMenuItem.Enabled = false;
                                    btnEdit.Checked = true;
                                    btnSave.Enabled = true;

                                    if (activeModule.RecordTotal >= 0) {
                                        setStatusText(statusLabel, Localizable.EditHint);
                                        setStatusText(lblRecordNumber, Localizable.SaveHint);
                                    } else if (!calibrationToolStripMenuItem.Enabled) {
                                        statusStrp.Visible = false;
                                    }
                                }
                            }
                            break;

                        case DisplayMode.New:
                            if ((bool)m_Functions["SetNewMode"]) {
                                replied = activeModule.SetMode(DisplayMode.New);
                                if (replied) {
                                    lockNavigation();


                                    // Only the module whose ModuleName is Label Designer keeps
                                    // Delete enabled in New mode.
                                    if (activeModule.ModuleName != "Label Designer") {

                                        btnDelete.Enabled = false;
                                        deleteToolStripMenuItem.Enabled = false;
                                    }
                                    else {
                                        btnDelete.Enabled = true;
                                        deleteToolStripMenuItem.Enabled = true;
                                    }

                                    btnNewLabel.Checked = true;
                                    btnEdit.Checked = false;
                                    btnSave.Enabled = true;

                                    if (activeModule.RecordTotal >= 0) {
                                        setStatusText(statusLabel, Localizable.NewHint);
                                        setStatusText(lblRecordNumber, Localizable.SaveHint);
                                    } else if (!calibrationToolStripMenuItem.Enabled) {
                                        statusStrp.Visible = false;
                                    }
                                }
                            }
                            break;
                    }

                    // mode follows the module's answer; an exception thrown after SetMode returned
                    // true skips this line while the method still returns true.
                    if (replied) {
                        mode = dm;
                    }
                }
            } catch (Exception ex) {
                setStatusText(lblRecordNumber, String.Empty);
                setStatusText(statusLabel, ex.Message);
                WriteToLog(buildExceptionList(ex, 0));
            }
            return replied;
        }
        #endregion

        #region Main Functions
        /// <summary>
        /// The main function which contains the code necessary to load a module and assign it as the currently
        /// active module. This is how all DraleZo functions are invoked from the active module.
        /// 
        /// Members of this function:
        /// Using Reflection, enumerates through the provided assembly file for a specified default type (MainControl),
        /// and a specified default invoking method (Load). The function expects that the user will also supply the
        /// IMainControl Interface, which allows greater reflection functionality. Otherwise, the functions
        /// could not be synchronized between the module and the main application.
        /// 
        /// Once the active module has been set, the modules functionality is separated out of its IMainControl
        /// and into the Hashtable, "m_Functions", populated by getFunctionalityList(). The functions availabilty is
        /// also assigned to each button on the toolbar, causing buttons to be activated/deactivates based on the
        /// available functionality.
        /// 
        /// The new module's offset is assigned to the offset statuslabel on the main form.
        /// 
        /// The display mode is solidified as NORMAL.
        /// 
        /// The main form's text window is updated to show the new module in use.
        /// 
        /// The module's name is saved in the settings as the last module used.
        /// 
        /// The module's main form is reassigned as a child of the main DraleZo form for display.
        /// 
        /// All the above occurs under the primary try {} catch (), which will catch any failures of the module
        /// loader, file access or display function.
        /// </summary>
        /// <param name="name">Module name</param>
        /// <param name="file">Filename of the module with type that governs it [assembly]</param>
        /// <returns>When true, module has been successfully loaded</returns>
        private bool loadModule(String name, String file) {
            try {
                // Loading or type enumeration failures, such as ReflectionTypeLoadException from
                // GetTypes, land in the outer catch and show AssemblyFailError.
                Assembly assembly = Assembly.LoadFile(file);
                Type[] types = assembly.GetTypes();

                foreach (Type type in types) {
                    MethodInfo[] methods = type.GetMethods();
                    if (type.Name == DEFAULT_TYPE) {
                        foreach (MethodInfo method in methods) {
                            if (method.Name == DEFAULT_METHOD) {
                                try {
                                    // The current module is asked to close first; if it refuses,
                                    // loading stops and it stays active.
                                    if (!closeActiveModule()) {
                                        return false;
                                    }

                                    object[] parameters = new object[1];
                                    parameters[0] = m_args;
                                    // Invoked with a null target, so Load must be static; its
                                    // result must implement IMainControl or the cast throws into
                                    // the catch below.
                                    this.activeModule = (IMainControl)method.Invoke(null, parameters);   //invoke the module's active control [load]

                                    // Must run first: it reads the new module's capability table,
                                    // which the DatabaseFile check below and setMode both read.
                                    setFunctionButtons();
                                    tscmbDatabases.Items.Clear();
                                    tscmbDatabases.Text = string.Empty;
                                    if ((bool)m_Functions["DatabaseFile"]) {
                                        RefreshDatabaseHistory();
                                    }

                                    updateOffset();

                                    cboSearchType.Items.Clear();
                                    cboSearchType.Text = string.Empty;
                                    this.cboSearchType.Items.AddRange(activeModule.SearchTypes);
                                    // Selects the first search type only when the module offers at
                                    // least one; SearchTypes must not be null, because AddRange
                                    // above would throw.
                                    if (activeModule.SearchTypes.GetLength(0) > 0) {
                                        this.cboSearchType.SelectedIndex = 0;
                                    }

                                    // Moving to the first record before setMode(Normal) lets
                                    // setMode report that record's position and total.
                                    activeModule.GoToFirstRecord();

                                    setMode(DisplayMode.Normal);

                                    if (!activeModule.HasImages) {
                                        btnTogglePics.Enabled = false;
                                        btnTogglePics.Checked = false;
                                        btnTogglePics.ToolTipText = Localizable.SymbolsDisabled;
                                    } else {
                                        // Pressed means the symbols are shown.
                                        btnTogglePics.Checked = !(activeModule is ImcNfpa) || ((ImcNfpa)activeModule).DisplaySymbols;
                                        btnTogglePics.Enabled = true;
                                        btnTogglePics.ToolTipText = btnTogglePics.Checked ? Localizable.SymbolsEnabled : Localizable.SymbolsDisabled;
                                    }

                                    // Replaces the whole title, including the version suffix added
                                    // by the args constructor.
                                    Text = string.Format(CultureInfo.CurrentCulture, Localizable.TitleFormatted, Application.ProductName, name);

                                    cboModules.Text = name;
                                    // Remembered so the fallback in frmPrinting_Shown can reload
                                    // it on the next start; Mono uses a separate save method.
                                    Properties.Settings.Default.ilsLastModule = name;
                                    if (MonoSupport.IsRunningOnMono) {
                                        Properties.Settings.Default.SaveMono();
                                    } else {
                                        Properties.Settings.Default.Save();
                                    }

                                    // The module's form becomes an MDI child placed at the
                                    // top-left of the client area.
                                    activeModuleForm = activeModule.MainForm;
                                    activeModuleForm.Location = new Point(0, 0);
                                    activeModuleForm.MdiParent = this;
                                    activeModuleForm.Show();

                                    var screenView = new ScreenViewHit(activeModule.ModuleName);
                                    screenView.Send();

                                    return true;
                                } catch (Exception ex) {
                                    Console.WriteLine(ex);
                                    // A failure after the old module closed closes the new one if
                                    // it was assigned, clears activeModule and reports
                                    // LoadFailedError; there is no return here, so the loops go on
                                    // to any other matching Load method or MainControl type.
                                    closeActiveModule();
                                    activeModule = null;
                                    setStatusText(statusLabel, Localizable.LoadFailedError);
                                    setStatusText(lblRecordNumber, String.Empty);
                                    WriteToLog(buildExceptionList(ex, 0));
                                }
                            }
                        }
                    }
                }
            } catch (Exception ex) {
                Console.WriteLine(ex);
                closeActiveModule();
                activeModule = null;
                setStatusText(statusLabel, Localizable.AssemblyFailError);
                setStatusText(lblRecordNumber, String.Empty);
                WriteToLog(buildExceptionList(ex, 0));
            }

            // Reached when no type and method matched or every attempt failed.
            return false;
        }
        #endregion

        #region Submenu Actions

        /// <summary>
        /// Turns the image display on/off for modules that support the disable function.
        /// </summary>
        private void btnTogglePics_Click(object sender, EventArgs e) {
            try {
                if (activeModule != null) {
                    // btnTogglePics has no CheckOnClick; Checked means symbols are shown, so a
                    // checked click hides them and Checked is flipped by hand afterwards.
                    if (btnTogglePics.Checked) {
                        activeModule.HideImages();
                    } else {
                        activeModule.ShowImages();
                    }
                    btnTogglePics.Checked = !btnTogglePics.Checked;
                }
            } catch (Exception ex) {
                setStatusText(lblRecordNumber, String.Empty);
                setStatusText(statusLabel, ex.Message);
                WriteToLog(buildExceptionList(ex, 0));
            }
        }

        /// <summary>
        /// Removes the current record from the active module's database
        /// and removes all references throughout the module's functionality.
        /// </summary>
        private void btnDelete_Click(object sender, EventArgs e) {
            try {
                if (activeModule != null) {
                    activeModule.DeleteRecord();
                    // As after a search with no match, Edit is offered only while a record is left.
                    if (activeModule.RecordTotal == 0)
                        btnEdit.Enabled = editModeToolStripMenuItem.Enabled = false;
                }
            } catch (Exception ex) {
                setStatusText(lblRecordNumber, String.Empty);
                setStatusText(statusLabel, ex.Message);
                WriteToLog(buildExceptionList(ex, 0));
            }
        }
        #endregion

        #region Change Active Modules

        /// <summary>
        /// Switches the currently active module with another module.
        /// </summary>
        private void cboModules_SelectedIndexChanged(object sender, EventArgs e) {
            // Set by AutoSizeToolStripComboBoxDropDownWidth while it reselects items on Mono, so
            // those programmatic changes do not reload a module.
            if (m_IgnoreModulesIndexChange)
                return;

            if (activeModule != null) {
                // Picking the entry whose name equals the active module's ModuleName does nothing.
                if (activeModule.ModuleName == cboModules.Items[cboModules.SelectedIndex].ToString()) {
                    return;
                }
            }

            // Items are the m_Modules keys, so the selected item indexes the table directly.
            String newModule = (m_Modules[cboModules.Items[cboModules.SelectedIndex]] as cModule).FileName;
            loadModule(cboModules.Items[cboModules.SelectedIndex] as String, newModule);
        }

        #endregion

        #region UI Alterations
        /// <summary>
        /// Keeps the main search box aligned to the right edge of the form when it is resized.
        /// </summary>
        private void frmPrinting_Resize(object sender, EventArgs e) {
            // Keeps the search box flush with the right edge of the client area, then repaints the
            // whole form.
            searchBox.Left = ClientSize.Width - searchBox.Width;
            Refresh();
        }

        /// <summary>
        /// Invokes the current active module's settings interface (if avaliable)
        /// </summary>
        private void optionsToolStripMenuItem_Click(object sender, EventArgs e) {
            try {
                // The dialog also opens with no module loaded, since activeModule may be null
                // here; modules implementing IMainControlEx get an extra settings tab.
                frmSettings fs = new frmSettings(activeModule, this);
                if (activeModule is IMainControlEx) {
                    fs.AddSettingsTab((activeModule as IMainControlEx).ModuleSettingsTab);
                }
                fs.ShowDialog();
                fs.Dispose();
            } catch (Exception ex) {
                setStatusText(lblRecordNumber, String.Empty);
                setStatusText(statusLabel, ex.Message);
                WriteToLog(buildExceptionList(ex, 0));
            }
        }
        #endregion

        #region Toolstrip Functions

        /// <summary>
        /// Prints all of the found records to printer.
        /// </summary>
        private void printAllToolStripMenuItem_Click(object sender, EventArgs e) {
            if (activeModule != null) {
                try {
                    if (QueryPrinterDrivers()) {
                        // Prints every found record; the analytics event uses the same name as the
                        // single Print command.
                        activeModule.PrintAll();
                        EventHit analytics = new EventHit(activeModule.ModuleName, "PrintClicked");
                        analytics.Send();
                    } else {
                        MessageBox.Show(Localizable.NoOblaViaerMessage, Localizable.NoOblaViaerTitle);
                    }

                } catch (Exception ex) {
                    setStatusText(lblRecordNumber, String.Empty);
                    setStatusText(statusLabel, ex.Message);
                    WriteToLog(buildExceptionList(ex, 0));
                }
            }
        }

        /// <summary>
        /// Prints current selection of found records to printer.
        /// </summary>
        private void printCurrentSelectionToolStripMenuItem_Click(object sender, EventArgs e) {
            if (activeModule != null) {
                try {
                    if (QueryPrinterDrivers()) {
                        activeModule.PrintSelection();
                        EventHit analytics = new EventHit(activeModule.ModuleName, "PrintFoundRecordsClicked");
                        analytics.Send();
                    } else {
                        MessageBox.Show(Localizable.NoOblaViaerMessage, Localizable.NoOblaViaerTitle);
                    }

                } catch (Exception ex) {
                    setStatusText(lblRecordNumber, String.Empty);
                    setStatusText(statusLabel, ex.Message);
                    WriteToLog(buildExceptionList(ex, 0));
                }
            }
        }

        /// <summary>
        /// Prints a custom set of identified records to printer.
        /// </summary>
        private void printCustomToolStripMenuItem_Click(object sender, EventArgs e) {
            if (activeModule != null) {
                try {
                    if (QueryPrinterDrivers()) {
                        activeModule.PrintCustom();
                        EventHit analytics = new EventHit(activeModule.ModuleName, "PrintCustomClicked");
                        analytics.Send();
                    } else {
                        MessageBox.Show(Localizable.NoOblaViaerMessage, Localizable.NoOblaViaerTitle);
                    }

                } catch (Exception ex) {
                    setStatusText(lblRecordNumber, String.Empty);
                    setStatusText(statusLabel, ex.Message);
                    WriteToLog(buildExceptionList(ex, 0));
                }
            }
        }

        /// <summary>
        /// View a print preview of the module's printed output data.
        /// </summary>
        private void tsBtnPrintPreview_Click(object sender, EventArgs e) {

            // Same driver check as the print commands, but no analytics event is sent for a
            // preview.
            if (activeModule != null) {
                try {
                    if (QueryPrinterDrivers()) {
                        activeModule.PrintPreview();
                    } else {
                        MessageBox.Show(Localizable.NoOblaViaerMessage, Localizable.NoOblaViaerTitle);
                    }

                } catch (Exception ex) {
                    setStatusText(lblRecordNumber, String.Empty);
                    setStatusText(statusLabel, ex.Message);
                    WriteToLog(buildExceptionList(ex, 0));
                }
            }
        }

        /// <summary>
        /// Assign what a new file will be labeled when saved.
        /// </summary>
        private void newToolStripMenuItem_Click(object sender, EventArgs e) {
            if (activeModule != null) {
                // Requests New mode directly; btnNewLabel's Checked is updated by setMode when the
                // module agrees.
                setMode(DisplayMode.New);
            }
        }

        /// <summary>
        /// Open a record from the database.
        /// </summary>
        private void openToolStripMenuItem_Click(object sender, EventArgs e) {
            if (activeModule != null) {
                // Forwards without a try block, so an exception from the module is not caught
                // here.
                activeModule.OpenRecord();
            }
        }

        /// <summary>
        /// Save the current record to the database.
        /// </summary>
        private void saveToolStripMenuItem_Click(object sender, EventArgs e) {
            Save();
        }

        /// <summary>
        /// Save the current record to the database.
        /// </summary>
        private void Save()
        {
            try
            {
                if (activeModule != null)
                {
                    // A false result keeps the current mode and shows SaveFailedError; only
                    // success leaves Edit or New for Normal.
                    if (!activeModule.SaveRecord())
                    {
                        setStatusText(lblRecordNumber, String.Empty);
                        setStatusText(statusLabel, Localizable.SaveFailedError);
                    }
                    else
                    {
                        if (mode == DisplayMode.Edit || mode == DisplayMode.New)
                        {
                            setMode(DisplayMode.Normal);
                        }
                        setStatusText(lblRecordNumber, String.Empty);
                        setStatusText(statusLabel, Localizable.Saved);
                        EventHit analytics = new EventHit(activeModule.ModuleName, "SaveClicked");
                        analytics.Send();
                    }
                }
            }
            catch (Exception ex)
            {
                setStatusText(lblRecordNumber, String.Empty);
                setStatusText(statusLabel, ex.Message);
                WriteToLog(buildExceptionList(ex, 0));
            }
        }

        /// <summary>
        /// Save a current record to a new database.
        /// </summary>
        private void saveAsToolStripMenuItem_Click(object sender, EventArgs e) {
            try {
                if (activeModule != null) {
                    // Same flow as Save but calls SaveRecordAs and sends a distinct analytics
                    // event name.
                    if (!activeModule.SaveRecordAs()) {
                        setStatusText(lblRecordNumber, String.Empty);
                        setStatusText(statusLabel, Localizable.SaveFailedError);
                    } else {
                        if (mode == DisplayMode.Edit || mode == DisplayMode.New) {
                            setMode(DisplayMode.Normal);
                        }
                        setStatusText(lblRecordNumber, String.Empty);
                        setStatusText(statusLabel, Localizable.Saved);
                        EventHit analytics = new EventHit(activeModule.ModuleName, "SaveAsClicked");
                        analytics.Send();
                    }
                }
            } catch (Exception ex) {
                setStatusText(lblRecordNumber, String.Empty);
                setStatusText(statusLabel, ex.Message);
                WriteToLog(buildExceptionList(ex, 0));
            }
        }

        /// <summary>
        /// The clipboard and undo commands forward directly without a try block, so module
        /// exceptions escape these handlers.
        /// </summary>
        private void cutToolStripMenuItem_Click(object sender, EventArgs e) {
            if (activeModule != null) {
                activeModule.Cut();
            }
        }

        private void copyToolStripMenuItem_Click(object sender, EventArgs e) {
            if (activeModule != null) {
                activeModule.Copy();
            }
        }

        private void pasteToolStripMenuItem_Click(object sender, EventArgs e) {
            if (activeModule != null) {
                activeModule.Paste();
            }
        }

        private void deleteToolStripMenuItem_Click(object sender, EventArgs e) {
            if (activeModule != null) {
                // Reuses the toolbar delete handler, including its catch and the Edit disabling
                // when no records remain.
                btnDelete_Click(sender, e);
            }
        }

        private void editModeToolStripMenuItem_Click(object sender, EventArgs e) {
            if (activeModule != null) {
                // Reuses btnEdit_Click, which also sets this menu item's check.
                btnEdit_Click(sender, e);
            }
        }

        private void redoToolStripMenuItem_Click(object sender, EventArgs e) {
            if (activeModule != null) {
                activeModule.Redo();
            }
        }

        private void undoToolStripMenuItem_Click(object sender, EventArgs e) {
            if (activeModule != null) {
                activeModule.Undo();
            }
        }
        #endregion

        #region Helper Functions

        /// <summary>
        /// Based upon the Function List retrieved from the module, activates / disables funtion buttons
        /// based upon the capabilities of the module.
        /// </summary>
        private void setFunctionButtons() {
            // Re-reads the capability table and sets each control from its flag; every key read
            // here must be present in the module's table, so this list of names is what modules
            // have to supply.
            getFunctionalityList();
            //Links the grabbed function list with the available buttons on the main menu toolbar.
            btnDelete.Enabled = (bool)m_Functions["DeleteRecord"];
            btnEdit.Enabled = (bool)m_Functions["SetEditMode"];
            btnFirstRecord.Enabled = (bool)m_Functions["GoToFirstRecord"];
            btnLastRecord.Enabled = (bool)m_Functions["GoToLastRecord"];
            btnNextRecord.Enabled = (bool)m_Functions["GoToNextRecord"];
            btnPrevRecord.Enabled = (bool)m_Functions["GoToPreviousRecord"];
            btnNewLabel.Enabled = (bool)m_Functions["SetNewMode"];
            btnPrint.Enabled = (bool)m_Functions["QuickPrint"];
            btnSave.Enabled = (bool)m_Functions["SaveRecord"];
            // Enabled when the module can either show or hide images; loadModule then overrides
            // this from HasImages.
            btnTogglePics.Enabled = ((bool)m_Functions["ShowImages"] || (bool)m_Functions["HideImages"]);
            tsBtnPrintPreview.Enabled = (bool)m_Functions["PrintPreview"];

            // On Mono the caption stays disabled and only its colour signals whether search is
            // available.
            if (MonoSupport.IsRunningOnMono)
            {
                this.lblSearchBy.Enabled = false;
                lblSearchBy.ForeColor = (bool)m_Functions["SearchDatabase"] ? Color.Black : SystemColors.ControlText;
            }
            else
            {
                this.lblSearchBy.Enabled = this.cboSearchType.Enabled = (bool)m_Functions["SearchDatabase"];
            }
            // Overwrites the cboSearchType state set just above on the non-Mono path, so both
            // search controls end up following SearchDatabase.
            this.cboSearchType.Enabled = this.searchBox.Enabled = (bool)m_Functions["SearchDatabase"];
            newToolStripMenuItem.Enabled = (bool)m_Functions["SetNewMode"];
            openToolStripMenuItem.Enabled = (bool)m_Functions["OpenRecord"];
            saveAsToolStripMenuItem.Enabled = (bool)m_Functions["SaveRecordAs"];
            saveToolStripMenuItem.Enabled = (bool)m_Functions["SaveRecord"];
            // The print-special submenu opens when any of its five commands is available.
            printSpecialToolStripMenuItem.Enabled = (bool)m_Functions["PrintCustom"] || (bool)m_Functions["PrintAll"] || (bool)m_Functions["PrintSelection"] || (bool)m_Functions["PrintSign"] || (bool)m_Functions["PrintDieCutSheet"];
            printAllToolStripMenuItem.Enabled = (bool)m_Functions["PrintAll"];
            printCurrentSelectionToolStripMenuItem.Enabled = (bool)m_Functions["PrintSelection"];
            printCustomToolStripMenuItem.Enabled = (bool)m_Functions["PrintCustom"];
            printDieCutSheetsToolStripMenuItem.Enabled = (bool)m_Functions["PrintDieCutSheet"];
            printToolStripMenuItem.Enabled = (bool)m_Functions["Print"];
            printSignToolStripMenuItem.Enabled = (bool)m_Functions["PrintSign"];
            cutToolStripMenuItem.Enabled = (bool)m_Functions["Cut"];
            copyToolStripMenuItem.Enabled = (bool)m_Functions["Copy"];
            pasteToolStripMenuItem.Enabled = (bool)m_Functions["Paste"];
            deleteToolStripMenuItem.Enabled = (bool)m_Functions["Delete"];
            undoToolStripMenuItem.Enabled = (bool)m_Functions["Undo"];
            redoToolStripMenuItem.Enabled = (bool)m_Functions["Redo"];
            editModeToolStripMenuItem.Enabled = (bool)m_Functions["SetEditMode"];
            // This state also decides in setMode whether the status strip stays visible when there
            // are no records.
            calibrationToolStripMenuItem.Enabled = (bool)m_Functions["XOffset"] || (bool)m_Functions["YOffset"];
            // Computed from the child items already set above, so it must stay after them.
            editToolStripMenuItem.Enabled = cutToolStripMenuItem.Enabled || copyToolStripMenuItem.Enabled || pasteToolStripMenuItem.Enabled || deleteToolStripMenuItem.Enabled || editModeToolStripMenuItem.Enabled || undoToolStripMenuItem.Enabled || redoToolStripMenuItem.Enabled;
            tslblDatabase.Enabled = tscmbDatabases.Enabled = (bool)m_Functions["DatabaseFile"];
        }

        /// <summary>
        /// Assigns the current functionality list as set by the active module to the Main Form Function Hashtable.
        /// 
        /// Ex. mHashtable["moduleFunction1"] = true, DraleZo will attempt to invoke "moduleFunction1".
        /// </summary>
        private void getFunctionalityList() {
            // The old table is cleared in place before being replaced; with no active module it
            // stays empty, and any later (bool) cast on it throws.
            if (m_Functions != null)
                m_Functions.Clear();

            if (activeModule != null) {
                m_Functions = activeModule.GetFunctionalityList();
            }
        }

        /// <summary>
        /// Send a keyboard command to the currently active module.
        /// </summary>
        protected override bool ProcessCmdKey(ref Message msg, Keys keyData) {
            if (activeModule != null) {
                // F5 to F8 act only while the matching navigation button is enabled, so they
                // follow the same locks as the toolbar; returning true marks the key as handled,
                // and other keys go to the base class.
                switch (keyData) {
                    case Keys.F5:
                        if (btnFirstRecord.Enabled) {
                            activeModule.GoToFirstRecord();
                            return true;
                        }
                        break;
                    case Keys.F6:
                        if (btnPrevRecord.Enabled) {
                            activeModule.GoToPreviousRecord();
                            return true;
                        }
                        break;
                    case Keys.F7:
                        if (btnNextRecord.Enabled) {
                            activeModule.GoToNextRecord();
                            return true;
                        }
                        break;
                    case Keys.F8:
                        if (btnLastRecord.Enabled) {
                            activeModule.GoToLastRecord();
                            return true;
                        }
                        break;
                    default:
                        break;
                }
            }
            return base.ProcessCmdKey(ref msg, keyData);
        }

        /// <summary>
        /// Print a sign from the module.
        /// </summary>
        private void printSignToolStripMenuItem_Click(object sender, EventArgs e) {
            if (activeModule != null) {
                // Unlike the other print commands, this handler has no try block, so a module
                // exception is not reported in the status bar.
                if (QueryPrinterDrivers()) {
                    activeModule.PrintSign();
                    EventHit analytics = new EventHit(activeModule.ModuleName, "PrintSignClicked");
                    analytics.Send();
                } else {
                    MessageBox.Show(Localizable.NoOblaViaerMessage, Localizable.NoOblaViaerTitle);
                }
            }
        }

        /// <summary>
        /// Print a preview of a saved sign from the module.
        /// </summary>
        private void printPreviewToolStripMenuItem_Click(object sender, EventArgs e) {
            if (activeModule != null) {
                try {
                    if (QueryPrinterDrivers()) {
                        activeModule.PrintPreview();
                    } else {
                        MessageBox.Show(Localizable.NoOblaViaerMessage, Localizable.NoOblaViaerTitle);
                    }
                } catch (Exception ex) {
                    WriteToLog(buildExceptionList(ex, 0));
                    setStatusText(lblRecordNumber, String.Empty);
                    setStatusText(statusLabel, ex.Message);
                }
            }
        }

        /// <summary>
        /// Assign X and Y offset values for the current module.
        /// </summary>
        private void calibrationToolStripMenuItem_Click(object sender, EventArgs e) {
            if (activeModule != null) {
                // Shows the module's current offsets; only OK writes the edited values back and
                // refreshes lblOffset.
                frmCalibrate calibration = new frmCalibrate();
                calibration.XOffset = activeModule.XOffset;
                calibration.YOffset = activeModule.YOffset;
                calibration.ShowDialog();
                if (calibration.DialogResult == DialogResult.OK) {
                    activeModule.XOffset = calibration.XOffset;
                    activeModule.YOffset = calibration.YOffset;
                    updateOffset();
                }
                calibration.Dispose();
            }
        }
        #endregion

        private void frmPrinting_DragEnter(object sender, DragEventArgs e) {
        }

        /// <summary>
        /// Checks for software updates.
        /// </summary>
        private void checkForUpdatesToolStripMenuItem_Click(object sender, EventArgs e) {
            try {
                frmUpdate update = new frmUpdate();
                // On OK the active module must agree to close before the form closes; on Abort, or
                // if checking throws, the user may choose to open the update page in a browser.
                if (update.CheckNewUpdates()) {
                    DialogResult dr = update.ShowDialog();
                    if (dr == DialogResult.OK) {
                        if (closeActiveModule()) {
                            Close();
                        }
                    } else if (dr == DialogResult.Abort) {
                        try {
                            if (MessageBox.Show(Localizable.DownloadFailedMessage, Localizable.UpdateErrorTitle, MessageBoxButtons.OKCancel) == DialogResult.OK) {
                                Process.Start("http://www.vendor.example/updates.php");
                            }
                        } catch {
                            MessageBox.Show(Localizable.BrowserLaunchFailed);
                        }
                    }
                } else {
                    MessageBox.Show(Localizable.UpToDateMessage, Localizable.UpToDateTitle, MessageBoxButtons.OK);
                }

                Refresh();
            } catch (Exception) {
                try {
                    if (MessageBox.Show(Localizable.CouldNotConnectMessage, Localizable.UpdateErrorTitle, MessageBoxButtons.OKCancel) == DialogResult.OK) {
                        Process.Start("http://www.vendor.example/updates.php");
                    }
                } catch {
                    MessageBox.Show(Localizable.BrowserLaunchFailed);
                }
            }
        }

        /// <summary>
        /// Writes a message to the error log text file.
        /// </summary>
        /// <param name="message">The message to write to the log file.</param>
        private static void WriteToLog(string message) {
            //We use StreamWriter here to avoid using the User's library when we write to the log file.
            //We are using it to catch errors with the User Library and User.config, so we don't want to use them.
            StreamWriter sw = new StreamWriter(System.IO.Path.Combine(Application.LocalUserAppDataPath, "ErrorLog.txt"), true);
            // Appends, since the second StreamWriter argument is true; each entry carries only the
            // short time, not the date. An error opening the file is thrown from inside the
            // calling catch block.
            sw.WriteLine(DateTime.Now.ToShortTimeString() + " : " + message);
            sw.Close();
        }

        /// <summary>
        /// Parses a series of exceptions to generate a complete stack trace, including messages from each
        /// type of exception generated.
        /// </summary>
        /// <param name="ex">The series of exceptions.</param>
        /// <param name="level">Used to limit the recursive calls to the function.</param>
        /// <returns>Formatted list of exceptions and accompanying stack trace.</returns>
        private static string buildExceptionList(Exception ex, int level) {
            // Recursion stops at level 2, so at most three messages are joined: level 0, its inner
            // exception at level 1 and that one's inner at level 2; deeper inner exceptions are
            // dropped, and outer text comes first.
            string iex = string.Empty;
            if ((ex.InnerException != null) && (level < 2))
                iex = buildExceptionList(ex.InnerException, level = level + 1);

            return ex.Message + " :: " + ex.StackTrace + Environment.NewLine + iex;
        }

        private void btnModules_Click(object sender, EventArgs e) {
            // Any result other than Cancel loads splash.ModuleName, which must be a key of
            // m_Modules.
            frmSplash splash = new frmSplash(m_Modules);
            if (splash.ShowDialog() != DialogResult.Cancel) {
                loadModule(splash.ModuleName, (m_Modules[splash.ModuleName] as cModule).FileName);
            }
        }

        private void AutoSizeToolStripComboBoxDropDownWidth(Object sender, EventArgs e) {
            // Widens the drop-down to the widest item text, never narrower than the combo: items
            // measuring 80.3 and 140.6 pixels on a 120-pixel combo give 141, plus the scroll-bar
            // width when there are more items than MaxDropDownItems.
            ToolStripComboBox toolStripComboBox = sender as ToolStripComboBox;
            Graphics graphics = this.CreateGraphics();
            int widest = toolStripComboBox.Width;
            foreach (Object o in toolStripComboBox.Items) {
                // Get the string representation of the object
                string s = o.ToString();

                // Measure the string width
                SizeF size = graphics.MeasureString(s, toolStripComboBox.Font);

                // If this one is the widest so far the record it
                if (size.Width > widest) {
                    widest = (int)Math.Ceiling(size.Width);
                }
            }

            // Add the width of the vertical scroll bar if the combo box has more items than will be viewable at once
            if (toolStripComboBox.MaxDropDownItems < toolStripComboBox.Items.Count) {
                widest += SystemInformation.VerticalScrollBarWidth;
            }

            if (widest != toolStripComboBox.DropDownWidth) {
                toolStripComboBox.DropDownWidth = widest;
            }

            // Mono only: reselecting index 0 and then the old index, with
            // m_IgnoreModulesIndexChange set, makes the combo refresh its selection without
            // reloading a module; with no items, setting index 0 throws
            // ArgumentOutOfRangeException.
            if (MonoSupport.IsRunningOnMono) {
                (toolStripComboBox.Control as ComboBox).EndUpdate();

                m_IgnoreModulesIndexChange = true;
                int i = toolStripComboBox.SelectedIndex;
                toolStripComboBox.SelectedIndex = 0;
                toolStripComboBox.SelectedIndex = i;
                m_IgnoreModulesIndexChange = false;
            }
        }

        #region Vertical Menu

        /// <summary>Loads Last loaded module at startup and enables
        /// the splashscreen modules list on the vertical button bar.
        /// </summary>
        private void frmPrinting_Shown(object sender, EventArgs e) {
            // Lets the splash thread leave its loop and close.
            m_IsLoading = false;

            string lastModule = Properties.Settings.Default.ilsLastModule;

            #region Analytics Registration and Hits
            // Register unique Client ID and defaults for UA tracking
            if (Settings.Default.AnalyticsClientId == Guid.Empty) {
                Settings.Default.AnalyticsClientId = Guid.NewGuid();
                Settings.Default.AnalyticsEnabled = (MessageBox.Show(
                    Localizable.TrackingOptInMessage, Localizable.TrackingOptInTitle,
                    MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) == DialogResult.Yes);
                Settings.Default.SaveXPlat();
            }
            // Analytics hits sent later use these defaults.
            AbstractHit.DefaultClientId = Settings.Default.AnalyticsClientId;
            AbstractHit.Enabled = Settings.Default.AnalyticsEnabled;

            AbstractHit.StartSession();
            #endregion Analytics Registration and Hits

            #region Startup argument processing
            // Check module extensions to see if arguments makes sense.
            if (m_args != null && m_args.Length > 0) {
                // Modules are tried in Hashtable order; for each non-empty comma-separated
                // extension, the first argument containing it as a case-sensitive substring
                // triggers loadModule. Example: extensions ".lbl,.xml" and argument "C:\x\a.lbl"
                // match on ".lbl"; a failed load moves on to the next extension.
                foreach (string s in m_Modules.Keys) {
                    string[] extensions = (m_Modules[s] as cModule).Extensions.Split(','); //split the module extensions into individual strings;
                    foreach (string e1 in extensions) {
                        if (!string.IsNullOrEmpty(e1)) {
                            foreach (string s1 in m_args) {
                                if (!string.IsNullOrEmpty(s1) && s1.Contains(e1)) {
                                    // Cleared only after a successful loadModule, so the module's Load still
                                    // receives the arguments. Later loads get null.
                                    if (loadModule(s, (m_Modules[s] as cModule).FileName))
                                        m_args = null;
                                    break;
                                }
                            }
                        }
                        // These checks break out right after a successful load, before the
                        // now-null m_args would be enumerated again.
                        if (activeModule != null)
                            break;
                    }
                    if (activeModule != null)
                        break;
                }
            }
            #endregion Startup argument processing

            #region Selection processing
            else if (Properties.Settings.Default.showSplash) {
                // The chooser takes priority when enabled; any result other than OK loads the last
                // module instead, and if the chosen module fails, the fallback at the end loads
                // the last module.
                frmSplash splash = new frmSplash(m_Modules);
                if (splash.ShowDialog() == DialogResult.OK) {
                    loadModule(splash.ModuleName, (m_Modules[splash.ModuleName] as cModule).FileName);
                } else {
                    if (m_Modules.ContainsKey(lastModule)) {
                        loadModule(lastModule, (m_Modules[lastModule] as cModule).FileName);
                    }
                }
            }
            #endregion Selection processing

            #region Auto selection processing
            else {
                // Reached only when there are no startup arguments and the chooser is turned off;
                // sizes come from SupplyC in whole inches plus sixteenths.
                SupplyC.Format supplyFormat = (SupplyC.Format)SupplyC.getFormat();
                if (supplyFormat != SupplyC.Format.NoSupply) {
                    int rollWidthInches = SupplyC.getRollWidthInches();
                    int rollWidthFrac = SupplyC.getRollWidthFrac();
                    int nonContinuousInt = SupplyC.getNonContinuousLengthInt();
                    int nonContinuousFrac = SupplyC.getNonContinuousLengthFrac();

                    // Sixteenths: 4 inches and 8 sixteenths give 4.5, and 6 with 0 give 6.
                    float width = rollWidthInches + (rollWidthFrac * 0.0625f);
                    float length = nonContinuousInt + (nonContinuousFrac * 0.0625f);
                    cModule autoModule = null;
                    // One format maps to one family string, two others share a second; any other
                    // format selects nothing.
                    switch (supplyFormat) { // pickup values from RFID
                        case SupplyC.Format.RFIDNFPA: {
                                autoModule = FindModule("NFPA", width, length);
                                break;
                            }
                        case SupplyC.Format.RFIDRTK:
                        case SupplyC.Format.RFIDLNX: {
                                autoModule = FindModule("RTK", width, length);
                                break;
                            }
                        default:
                            break;
                    }
                    if (autoModule != null) {
                        loadModule(autoModule.Name, autoModule.FileName);
                    }
                }
            }
            #endregion Auto selection processing

            #region Fallback and auto search processing
            // Loads the last-used module whenever none of the paths above produced an active
            // module and that name is still installed.
            if (activeModule == null && m_Modules.ContainsKey(lastModule)) {
                loadModule(lastModule, (m_Modules[lastModule] as cModule).FileName);
            }
            #endregion Fallback and auto search processing
        }

        /// <summary>
        /// Returns the module whose key contains familyName, ignoring case, and also contains both
        /// sizes as text; returns null when none matches. ToString uses the current culture, so 4.5
        /// may appear as 4,5.
        /// </summary>
        cModule FindModule(string familyName, float width, float length) {
            cModule theOne = null;
            foreach (string s in m_Modules.Keys) {
                if (s.IndexOf(familyName, StringComparison.OrdinalIgnoreCase) >= 0) {
                    // Both numbers are matched as plain substrings: width 6 and length 4 match any
                    // key with "6" and "4" anywhere, such as one containing "64".
                    if (s.Contains(width.ToString()) &&
                        s.Contains(length.ToString()))
                        theOne = (m_Modules[s] as cModule);
                }
                // The break tests activeModule, which the loop does not change: with a module
                // already loaded only the first key is examined; otherwise every key is checked
                // and the last match in Hashtable order is returned.
                if (activeModule != null)
                    break;
            }
            return theOne;
        }
        /// <summary>
        /// Processing of keyboard shotcuts specific to the main frame only (not child frames).
        /// alt key always translate to menu items
        /// </summary>
        protected override bool ProcessDialogChar(char charCode) {
            // Returning true marks the character as handled unless Alt is held, so unmodified keys
            // do not trigger mnemonics on this form.
            if ((Control.ModifierKeys & Keys.Alt) == Keys.Alt)
                return base.ProcessDialogChar(charCode);
            else
                return true;
        }

        void fullScreenToolStripMenuItem_Click(object sender, EventArgs e) {
            // CheckOnClick has already toggled Checked, so true means entering full screen;
            // dropping to Normal first makes the maximize apply to the borderless window, and
            // leaving full screen restores the border but keeps the window state.
            if (fullScreenToolStripMenuItem.Checked) {
                FormBorderStyle = FormBorderStyle.None;
                if (WindowState == FormWindowState.Maximized) {
                    WindowState = FormWindowState.Normal; //Set this before we maximize to avoid flicker
                }
                WindowState = FormWindowState.Maximized;
            } else {
                FormBorderStyle = FormBorderStyle.Sizable;
            }
        }
#endregion Vertical Menu Event Handlers


        /// <summary>
        /// Used to catch Shell Messages on the output queue.
        /// </summary>
        protected override void WndProc(ref Message m) {
            // Decoding runs only on Windows; every message, handled or not, still reaches
            // base.WndProc at the end.
            if (!MonoSupport.IsRunningOnMono) {
                ToroShellMessage incomingMessage = ConvertIntToToroShellMessage(m.Msg);

                switch (incomingMessage) {
                    case ToroShellMessage.ShellToQt: {
                        IntPtr wParam = m.WParam;     // Appl ID
                        int iwParam = wParam.ToInt32();
                        // wParam 4 with lParam 1 marks a supply-information request; the flag
                        // makes the next completed string update AutoConfig.
                        if (iwParam == 4) {
                            IntPtr lParam = m.LParam; //1 = request for supply information 
                            int ilParam = lParam.ToInt32();
                            if (ilParam == 1) {
                                m_AwaitingSIResponse = true;
                            }
                        }
                        break;
                    }
                    case ToroShellMessage.StartString: { //Begin a string
                        // Each string starts fresh, and the low byte of lParam carries one byte
                        // per message; a ContinueString or EndString before any StartString finds
                        // m_SbToroShellMessage null and throws.
                        m_SbToroShellMessage = new BuildString();
                        m_SbToroShellMessage.Append((byte)(int)m.LParam);
                        break;
                    }
                    case ToroShellMessage.ContinueString: { //Add to a string
                        m_SbToroShellMessage.Append((byte)(int)m.LParam);
                        break;
                    }
                    case ToroShellMessage.EndString: { //End a string marked by '0'
                        m_SbToroShellMessage.Append((byte)(int)m.LParam);
                        // ToString throws unless the byte just appended is 0, so the sender must
                        // end every string with a zero byte.
                        string completeMessage = m_SbToroShellMessage.ToString();
                        if (m_AwaitingSIResponse) {
                            m_AwaitingSIResponse = false;
                            // Only when a request was pending are the format and material names
                            // copied from SupplyC into AutoConfig.
                            AutoConfig.FormatName = SupplyC.getFormatStr();
                            AutoConfig.MaterialName = SupplyC.getMaterialTypeStr();
                        }
                        break;
                    }
                }
            }

            base.WndProc(ref m);
        }

        /// <summary>
        /// Used to assist in identifying the type of message recieved from the Shell
        /// on Windows systems.
        /// </summary>
        private ToroShellMessage ConvertIntToToroShellMessage(int message) {
            // Maps a raw message number to the enum by comparing it with the five registered ids;
            // anything else, including every standard window message, becomes None.
            if (message == MessageQT2S) {
                return ToroShellMessage.QtToShell;
            } else if (message == MessageS2QT) {
                return ToroShellMessage.ShellToQt;
            } else if (message == MessageStringStart) {
                return ToroShellMessage.StartString;
            } else if (message == MessageStringEnd) {
                return ToroShellMessage.EndString;
            } else if (message == MessageStringContinue) {
                return ToroShellMessage.ContinueString;
            }
            return ToroShellMessage.None;
        }

        /// <summary>
        /// Build a string from bytes recieved from the ToolShell message PostOffice.
        /// </summary>
        public class BuildString {
            private const int HWND_BROADCAST = 0xffff;

            [DllImport("user32.dll", EntryPoint = "PostMessage", CharSet = CharSet.Auto)]
            private static extern IntPtr PostMessage(IntPtr hwnd, uint wMsg, IntPtr wParam, IntPtr lParam);

            [DllImport("user32.dll", EntryPoint = "RegisterWindowMessage", CharSet = CharSet.Auto)]
            private static extern int RegisterWindowMessage(string lpString);

            /// <summary>
            /// Bytes in arrival order, including the terminating zero.
            /// </summary>
            List<byte> m_Raw = new List<byte>();

            public Encoding Encoding {
                get { return m_Encoding; }
                set { m_Encoding = value; }
            }
            /// <summary>
            /// UTF-8 unless a caller sets Encoding before ToString.
            /// </summary>
            Encoding m_Encoding = Encoding.UTF8;


            public void Append(byte b) {
                m_Raw.Add(b);
            }

            /// <summary>
            /// Requires a non-empty list ending in 0: bytes 0x41, 0x42, 0x00 decode to "AB"
            /// followed by a NUL character, since the terminator is decoded too; an empty list
            /// makes the index -1 throw ArgumentOutOfRangeException.
            /// </summary>
            public override string ToString() {
                //Should not be called until we have a complete string.
                if (m_Raw[m_Raw.Count - 1] != 0) {
                    throw new InvalidOperationException();
                }

                return m_Encoding.GetString(m_Raw.ToArray());
            }
        }

        /// <summary>
        /// Displays the settings dialog and configures the print driver.
        /// </summary>
        private void printSettingsToolStripMenuItem_Click(object sender, EventArgs e) {
            // activeModule may be null here; only OK stores the chosen ribbon in AutoConfig.
            frmPrintSettings ps = new frmPrintSettings(activeModule);
            if (ps.ShowDialog() == DialogResult.OK) {
                AutoConfig.RibbonName = ps.Ribbon;
            }
        }


        private void RefreshDatabaseHistory()
        {
            // The flag makes the database combo handlers ignore selection events raised while the
            // list is rebuilt; Browse is added after the history, so index 0 is the first history
            // entry, or Browse itself when there is no history.
            if (!m_RefreshingDatabaseHistory)
            {
                m_RefreshingDatabaseHistory = true;
                tscmbDatabases.Items.Clear();

                // Take extra care to ensure that Browse... is always the last item.
                if (activeModule.DatabaseHistory != null)
                {
                    tscmbDatabases.Items.AddRange(activeModule.DatabaseHistory);
                }

                tscmbDatabases.Items.Add(Localizable.BrowseDatabases);

                // Select the first item of the collection.
                tscmbDatabases.SelectedIndex = 0;

                m_RefreshingDatabaseHistory = false;
            }
        }

        private string GetActiveModuleDbDirectory()
        {
            // Falls back to the startup folder without a module; an invalid or too-long
            // DatabaseFile path, or one with no directory part, gives an empty string.
            string result = string.Empty;

            try
            {
                if (activeModule == null)
                {
                    result = Application.StartupPath;
                }
                else
                {
                    result = Path.GetDirectoryName(activeModule.DatabaseFile);
                }
            }
            catch (ArgumentException) { }
            catch (PathTooLongException) { }

            if (result == null)
            {
                result = string.Empty;
            }

            return result;
        }

        /// <summary>
        /// For Mono Linux OSes workaround:
        /// MONO:MacOS; LINUX:[FIXED; UNKNOWN]
        /// Cmnt: To allow keyboard entries to refresh the combobox
        /// </summary>
        private void tscmbDatabases_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Mono only, and only while the list is dropped down and not being rebuilt; since the
            // outer test already requires Mono, DB_FILTER_MONO is the filter used here.
            if (MonoSupport.IsRunningOnMono && tscmbDatabases.DroppedDown && !m_RefreshingDatabaseHistory)
            {
                string filename = null;
                if (tscmbDatabases.Items[tscmbDatabases.SelectedIndex].ToString() == Localizable.BrowseDatabases)
                {
                    OpenFileDialog ofd = new OpenFileDialog();
                    ofd.InitialDirectory = GetActiveModuleDbDirectory();

                    if (MonoSupport.IsRunningOnMono)
                    {
                        ofd.Filter = DB_FILTER_MONO;
                    }
                    else
                    {
                        ofd.Filter = DB_FILTER_NET;
                    }

                    if (ofd.ShowDialog() == DialogResult.OK)
                    {
                        filename = ofd.FileName;
                    }
                    else
                    {
                        // Cancelling the dialog leaves the current database unchanged.
                        return;
                    }
                }
                else
                {
                    filename = tscmbDatabases.SelectedItem.ToString();
                }

                ChangeDatabase(filename);
            }
        }

        /// <summary>
        /// For Windows OS workaround:
        /// MONO:MacOS; LINUX:[FIXED; UNKNOWN]
        /// Cmnt: To prevent an exception on keyboard entry & refreshs
        /// </summary>
        private void tscmbDatabases_DropDownClosed(object sender, EventArgs e)
        {
            // Windows counterpart of the handler above, acting when the list closes; here the
            // non-Mono filter applies.
            if (!MonoSupport.IsRunningOnMono && !m_RefreshingDatabaseHistory)
            {
                string filename = null;
                if (tscmbDatabases.SelectedItem.ToString() == Localizable.BrowseDatabases)
                {
                    OpenFileDialog ofd = new OpenFileDialog();
                    ofd.InitialDirectory = GetActiveModuleDbDirectory();

                    if (MonoSupport.IsRunningOnMono)
                    {
                        ofd.Filter = DB_FILTER_MONO;
                    }
                    else
                    {
                        ofd.Filter = DB_FILTER_NET;
                    }

                    if (ofd.ShowDialog() == DialogResult.OK)
                    {
                        filename = ofd.FileName;
                    }
                    else
                    {
                        return;
                    }
                }
                else
                {
                    filename = tscmbDatabases.SelectedItem.ToString();
                }

                ChangeDatabase(filename);
            }
        }

        private void ChangeDatabase(string dbPath)
        {
            // Rebuilds the history list and re-applies every capability flag after the module
            // switches files.
            if (activeModule != null)
            {
                activeModule.SetDatabaseFile(dbPath);
                RefreshDatabaseHistory();
                setFunctionButtons();
            }
        }

        private void tscmbDatabases_KeyUp(object sender, KeyEventArgs e)
        {
            // Plain Enter, with no modifier, uses whatever text is typed in the combo as the
            // database path.
            if (e.KeyCode == Keys.Return && !e.Alt && !e.Control && !e.Shift)
            {
                ChangeDatabase(tscmbDatabases.Text);
            }
        }

        private void printDieCutSheetsToolStripMenuItem_Click(object sender, EventArgs e) {
            // Only modules implementing IPrintDieCutSheets can print sheets; a null Records passes
            // the first check, while an empty one stops with an error.
            IPrintDieCutSheets module = activeModule as IPrintDieCutSheets;
            if (module != null) {
                if (module.Records != null && module.Records.Count <= 0) {
                    MessageBox.Show(Localizable.DieCutPrintNoRecordsErrorMessage, Localizable.DieCutPrintErrorTitle, MessageBoxButtons.OK, MessageBoxIcon.Error);
                    return;
                }

                bool foundMatchingSheet = false;
                if (Sheets != null) {
                    foreach (DieSheet sheet in Sheets) {
                        // A sheet matches when the size of its first die equals the module's
                        // DieSize; with no sheets loaded nothing matches. The dialog still
                        // receives every sheet, not only matching ones.
                        if (sheet.Dies[0].Size == module.DieSize) {
                            foundMatchingSheet = true;
                            break;
                        }
                    }
                }

                if (!foundMatchingSheet) {
                    MessageBox.Show(Localizable.DieCutPrintNoMatchingSheetErrorMessage, Localizable.DieCutPrintErrorTitle, MessageBoxButtons.OK, MessageBoxIcon.Error);
                    return;
                }

                frmPrintSheet printSheet = new frmPrintSheet(this.Sheets);
                printSheet.Module = module;
                printSheet.ShowDialog();
                // Sent after the dialog closes, whatever its result.
                EventHit analytics = new EventHit(activeModule.ModuleName, "PrintDieCutSheetsClicked");
                analytics.Send();
            }
        }

        /// <summary>
        /// Null until DeserializeDieCutSheets finds its file.
        /// </summary>
        private DieSheetCollection Sheets {
            get;
            set;
        }

        private void DeserializeDieCutSheets() {
            // Reads the sheet list from an XML file in a DieCutSheets folder under the startup
            // path, with the same reader settings as the UI config; a missing file leaves Sheets
            // null.
            string path = Path.Combine(Application.StartupPath, Path.Combine("DieCutSheets", "JallaVo.xml"));
            if (File.Exists(path)) {
                XmlTextReader reader = new XmlTextReader(path);
                reader.XmlResolver = null;
                reader.Normalization = false;
                reader.WhitespaceHandling = WhitespaceHandling.Significant;
                XmlSerializer ser = new XmlSerializer(typeof(DieSheetCollection));
                this.Sheets = (DieSheetCollection)ser.Deserialize(reader);
                reader.Close();
            }
        }

        /// <summary>
        /// Hide the MDI Control box and ControlMenuItem
        /// Also The system menu icon is hidden when in full screen
        /// mode so we need to hide them for maximized mode as well.
        /// </summary>
        private void msMain_ItemAdded(object sender, ToolStripItemEventArgs e)
        {
            // On Mono, the system-menu and control-box items that the MDI machinery adds to the
            // menu strip are hidden; they are recognised by their full type names.
            if (MonoSupport.IsRunningOnMono)
            {
                switch (e.Item.GetType().ToString())
                {
                    case "System.Windows.Forms.MdiControlStrip+SystemMenuItem":
                    case "System.Windows.Forms.MdiControlStrip+ControlBoxMenuItem":
                        e.Item.Visible = false;
                        break;
                    default: // do nothing
                        break;
                }
            }
        }

        /// <summary>
        /// Handles supply changes, and changes to a pre-calibrated module.
        /// </summary>
        private void zalraViaMonitor_ZalraViaSupplyChanged(object sender, ZalraViaSupplyEventArgs e) {

            // Make sure it is on the right thread. See Also frmPrinting.ctor#InitializeDBusProxy
            if (this.InvokeRequired) {
                // Re-enters itself on the UI thread and returns, so the code below runs only on
                // the form's thread.
                this.Invoke(new ZalraViaSupplyEventHandler(this.zalraViaMonitor_ZalraViaSupplyChanged), sender, e);
                return;
            }

            // This function will always be called on startup, as the monitor connects the single-shot
            // CallSupplyInfo at the beginning of the app. We don't want to change right away on startup,
            // so we ignore the first supply change.
            if (m_FirstSupplyChange) {
                // The first notification is dropped; later ones build a BroncoSupply from the
                // supply id.
                m_FirstSupplyChange = false;
                return;
            }

            BroncoSupply bronco = new BroncoSupply(e.SupplyId);
        }

        /// <summary>
        /// Inside this class, MessageBox.Show resolves to this property, so message box calls go
        /// through a MessageBoxProxy created on first use with this form.
        /// </summary>
        protected MessageBoxProxy MessageBox {
            get {
                if (m_MessageBoxProxy == null) {
                    m_MessageBoxProxy = new MessageBoxProxy(this);
                }
                return m_MessageBoxProxy;
            }
        }

        /// <summary>
        /// True while RefreshDatabaseHistory rebuilds the combo.
        /// </summary>
        bool m_RefreshingDatabaseHistory = false;
        /// <summary>
        /// True only during the Mono reselection in AutoSizeToolStripComboBoxDropDownWidth.
        /// </summary>
        bool m_IgnoreModulesIndexChange = false;

        /// <summary>
        /// D-Bus object path for the proxy; as a field initializer it is set before any constructor
        /// body runs.
        /// </summary>
        readonly DBus.ObjectPath m_DBusSiObjPath = new DBus.ObjectPath("/driver");

        // Toro ToolShell Registered messages.
        uint MessageS2QT = 0;
        /// <summary>
        /// Registered message ids, 0 until the constructor registers them on Windows; on Mono they
        /// stay 0.
        /// </summary>
        uint MessageQT2S = 0;
        uint MessageStringStart = 0;
        uint MessageStringEnd = 0;
        uint MessageStringContinue = 0;

        //Toolshell messaging variables
        BuildString m_SbToroShellMessage;
        /// <summary>
        /// Set by a supply request in WndProc and cleared when the next string ends.
        /// </summary>
        bool m_AwaitingSIResponse = false;

        DBusSupplyInformation m_DBusSiProxy;
        /// <summary>
        /// True until the first supply-change notification has been dropped.
        /// </summary>
        bool m_FirstSupplyChange = true;

        MessageBoxProxy m_MessageBoxProxy;

        #region Designer
        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.MenuStrip msMain;
        private System.Windows.Forms.ToolStripMenuItem fileToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem printToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem exitToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem helpToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem aboutToolStripMenuItem;
        protected internal System.Windows.Forms.ToolStripButton btnNewLabel;
        protected internal System.Windows.Forms.ToolStripButton btnEdit;
        protected internal System.Windows.Forms.ToolStripButton btnSave;
        protected internal System.Windows.Forms.ToolStripButton btnDelete;
        protected internal System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
        protected internal System.Windows.Forms.ToolStripButton btnTogglePics;
        protected internal System.Windows.Forms.ToolStripSeparator toolStripSeparator3;
        protected internal System.Windows.Forms.ToolStripButton btnPrint;
        private System.Windows.Forms.ToolStripButton btnFirstRecord;
        private System.Windows.Forms.ToolStripButton btnPrevRecord;
        private System.Windows.Forms.ToolStripButton btnNextRecord;
        private System.Windows.Forms.ToolStripButton btnLastRecord;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator4;
        protected internal System.Windows.Forms.ToolStripStatusLabel statusLabel;
        protected internal System.Windows.Forms.ToolStripStatusLabel lblRecordNumber;
        protected internal System.Windows.Forms.ToolStripStatusLabel lblOffset;
        protected internal System.Windows.Forms.ToolStripStatusLabel toolStripStatusLabel1;
        protected internal System.Windows.Forms.ToolStripStatusLabel toolStripStatusLabel2;
        private System.Windows.Forms.ToolStripStatusLabel labelTip;
        private System.Windows.Forms.ToolStrip mainToolStrip;
        private System.Windows.Forms.StatusStrip statusStrp;
        private System.Windows.Forms.ToolStripComboBox cboModules;
        private System.Windows.Forms.FlowLayoutPanel flpModules;
        private System.Windows.Forms.ToolStripMenuItem toolsToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem optionsToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem printSpecialToolStripMenuItem;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator6;
        private System.Windows.Forms.ToolStripMenuItem printAllToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem printCurrentSelectionToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem printCustomToolStripMenuItem;
        private System.Windows.Forms.ToolStripButton tsBtnPrintPreview;
        private System.Windows.Forms.ToolStripMenuItem newToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem openToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem saveToolStripMenuItem;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator8;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator7;
        private System.Windows.Forms.ToolStripMenuItem saveAsToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem editToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem cutToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem copyToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem pasteToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem deleteToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem editModeToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem undoToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem redoToolStripMenuItem;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator9;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator10;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator11;
        private System.Windows.Forms.ToolStripMenuItem printSignToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem printPreviewToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem calibrationToolStripMenuItem;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator2;
        private System.Windows.Forms.ToolStripMenuItem checkForUpdatesToolStripMenuItem;
        private System.Windows.Forms.ToolStripButton btnModules;
        private SearchBox searchBox;
        private System.Windows.Forms.ToolStripMenuItem fullScreenToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem printSettingsToolStripMenuItem;
        private System.Windows.Forms.TableLayoutPanel tableLayoutPanel1;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator5;
        private System.Windows.Forms.ToolStripLabel tslblDatabase;
        private System.Windows.Forms.ToolStripComboBox tscmbDatabases;
        private System.Windows.Forms.ComboBox cboSearchType;
        private System.Windows.Forms.ToolStripMenuItem printDieCutSheetsToolStripMenuItem;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing) {
            // Standard designer pattern: components is disposed only on explicit disposal, not
            // from the finalizer path.
            if (disposing && (components != null)) {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Required method for Designer support.
        /// </summary>
        private void InitializeComponent() {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmPrinting));
            this.msMain = new System.Windows.Forms.MenuStrip();
            this.fileToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.newToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.openToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator8 = new System.Windows.Forms.ToolStripSeparator();
            this.saveToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.saveAsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator7 = new System.Windows.Forms.ToolStripSeparator();
            this.printSettingsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.printPreviewToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.printToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.printSpecialToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.printAllToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.printCurrentSelectionToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.printCustomToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.printSignToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.printDieCutSheetsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator6 = new System.Windows.Forms.ToolStripSeparator();
            this.exitToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.editToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.undoToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.redoToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator9 = new System.Windows.Forms.ToolStripSeparator();
            this.cutToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.copyToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.pasteToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.deleteToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator10 = new System.Windows.Forms.ToolStripSeparator();
            this.editModeToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.optionsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator2 = new System.Windows.Forms.ToolStripSeparator();
            this.calibrationToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.fullScreenToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.helpToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.aboutToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.checkForUpdatesToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.mainToolStrip = new System.Windows.Forms.ToolStrip();
            this.btnNewLabel = new System.Windows.Forms.ToolStripButton();
            this.btnEdit = new System.Windows.Forms.ToolStripButton();
            this.btnSave = new System.Windows.Forms.ToolStripButton();
            this.btnDelete = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.btnTogglePics = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator3 = new System.Windows.Forms.ToolStripSeparator();
            this.btnPrint = new System.Windows.Forms.ToolStripButton();
            this.tsBtnPrintPreview = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator5 = new System.Windows.Forms.ToolStripSeparator();
            this.tslblDatabase = new System.Windows.Forms.ToolStripLabel();
            this.tscmbDatabases = new System.Windows.Forms.ToolStripComboBox();
            this.toolStripSeparator11 = new System.Windows.Forms.ToolStripSeparator();
            this.btnFirstRecord = new System.Windows.Forms.ToolStripButton();
            this.btnPrevRecord = new System.Windows.Forms.ToolStripButton();
            this.btnNextRecord = new System.Windows.Forms.ToolStripButton();
            this.btnLastRecord = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator4 = new System.Windows.Forms.ToolStripSeparator();
            this.btnModules = new System.Windows.Forms.ToolStripButton();
            this.cboModules = new System.Windows.Forms.ToolStripComboBox();
            this.statusStrp = new System.Windows.Forms.StatusStrip();
            this.statusLabel = new System.Windows.Forms.ToolStripStatusLabel();
            this.lblRecordNumber = new System.Windows.Forms.ToolStripStatusLabel();
            this.toolStripStatusLabel1 = new System.Windows.Forms.ToolStripStatusLabel();
            this.toolStripStatusLabel2 = new System.Windows.Forms.ToolStripStatusLabel();
            this.labelTip = new System.Windows.Forms.ToolStripStatusLabel();
            this.lblOffset = new System.Windows.Forms.ToolStripStatusLabel();
            this.flpModules = new System.Windows.Forms.FlowLayoutPanel();
            this.tableLayoutPanel1 = new System.Windows.Forms.TableLayoutPanel();
            this.searchBox = new SearchBox();
            this.cboSearchType = new System.Windows.Forms.ComboBox();
            this.msMain.SuspendLayout();
            this.mainToolStrip.SuspendLayout();
            this.statusStrp.SuspendLayout();
            this.tableLayoutPanel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // msMain
            // 
            resources.ApplyResources(this.msMain, "msMain");
            this.msMain.GripMargin = new System.Windows.Forms.Padding(0);
            this.msMain.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.fileToolStripMenuItem,
            this.editToolStripMenuItem,
            this.toolsToolStripMenuItem,
            this.helpToolStripMenuItem});
            this.msMain.Name = "msMain";
            this.msMain.ItemAdded += new System.Windows.Forms.ToolStripItemEventHandler(this.msMain_ItemAdded);
            // 
            // fileToolStripMenuItem
            // 
            resources.ApplyResources(this.fileToolStripMenuItem, "fileToolStripMenuItem");
            this.fileToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.newToolStripMenuItem,
            this.openToolStripMenuItem,
            this.toolStripSeparator8,
            this.saveToolStripMenuItem,
            this.saveAsToolStripMenuItem,
            this.toolStripSeparator7,
            this.printSettingsToolStripMenuItem,
            this.printPreviewToolStripMenuItem,
            this.printToolStripMenuItem,
            this.printSpecialToolStripMenuItem,
            this.toolStripSeparator6,
            this.exitToolStripMenuItem});
            this.fileToolStripMenuItem.Name = "fileToolStripMenuItem";
            // 
            // newToolStripMenuItem
            // 
            resources.ApplyResources(this.newToolStripMenuItem, "newToolStripMenuItem");
            this.newToolStripMenuItem.Name = "newToolStripMenuItem";
            this.newToolStripMenuItem.Click += new System.EventHandler(this.newToolStripMenuItem_Click);
            // 
            // openToolStripMenuItem
            // 
            resources.ApplyResources(this.openToolStripMenuItem, "openToolStripMenuItem");
            this.openToolStripMenuItem.Name = "openToolStripMenuItem";
            this.openToolStripMenuItem.Click += new System.EventHandler(this.openToolStripMenuItem_Click);
            // 
            // toolStripSeparator8
            // 
            resources.ApplyResources(this.toolStripSeparator8, "toolStripSeparator8");
            this.toolStripSeparator8.Name = "toolStripSeparator8";
            // 
            // saveToolStripMenuItem
            // 
            resources.ApplyResources(this.saveToolStripMenuItem, "saveToolStripMenuItem");
            this.saveToolStripMenuItem.Name = "saveToolStripMenuItem";
            this.saveToolStripMenuItem.Click += new System.EventHandler(this.saveToolStripMenuItem_Click);
            // 
            // saveAsToolStripMenuItem
            // 
            resources.ApplyResources(this.saveAsToolStripMenuItem, "saveAsToolStripMenuItem");
            this.saveAsToolStripMenuItem.Name = "saveAsToolStripMenuItem";
            this.saveAsToolStripMenuItem.Click += new System.EventHandler(this.saveAsToolStripMenuItem_Click);
            // 
            // toolStripSeparator7
            // 
            resources.ApplyResources(this.toolStripSeparator7, "toolStripSeparator7");
            this.toolStripSeparator7.Name = "toolStripSeparator7";
            // 
            // printSettingsToolStripMenuItem
            // 
            resources.ApplyResources(this.printSettingsToolStripMenuItem, "printSettingsToolStripMenuItem");
            this.printSettingsToolStripMenuItem.Image = Properties.Resources.PrintSetupHS;
            this.printSettingsToolStripMenuItem.Name = "printSettingsToolStripMenuItem";
            this.printSettingsToolStripMenuItem.Click += new System.EventHandler(this.printSettingsToolStripMenuItem_Click);
            // 
            // printPreviewToolStripMenuItem
            // 
            resources.ApplyResources(this.printPreviewToolStripMenuItem, "printPreviewToolStripMenuItem");
            this.printPreviewToolStripMenuItem.Name = "printPreviewToolStripMenuItem";
            this.printPreviewToolStripMenuItem.Click += new System.EventHandler(this.printPreviewToolStripMenuItem_Click);
            // 
            // printToolStripMenuItem
            // 
            resources.ApplyResources(this.printToolStripMenuItem, "printToolStripMenuItem");
            this.printToolStripMenuItem.Name = "printToolStripMenuItem";
            this.printToolStripMenuItem.Click += new System.EventHandler(this.printToolStripMenuItem_Click);
            // 
            // printSpecialToolStripMenuItem
            // 
            resources.ApplyResources(this.printSpecialToolStripMenuItem, "printSpecialToolStripMenuItem");
            this.printSpecialToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.printAllToolStripMenuItem,
            this.printCurrentSelectionToolStripMenuItem,
            this.printCustomToolStripMenuItem,
            this.printSignToolStripMenuItem,
            this.printDieCutSheetsToolStripMenuItem});
            this.printSpecialToolStripMenuItem.Name = "printSpecialToolStripMenuItem";
            // 
            // printAllToolStripMenuItem
            // 
            resources.ApplyResources(this.printAllToolStripMenuItem, "printAllToolStripMenuItem");
            this.printAllToolStripMenuItem.Name = "printAllToolStripMenuItem";
            this.printAllToolStripMenuItem.Click += new System.EventHandler(this.printAllToolStripMenuItem_Click);
            // 
            // printCurrentSelectionToolStripMenuItem
            // 
            resources.ApplyResources(this.printCurrentSelectionToolStripMenuItem, "printCurrentSelectionToolStripMenuItem");
            this.printCurrentSelectionToolStripMenuItem.Name = "printCurrentSelectionToolStripMenuItem";
            this.printCurrentSelectionToolStripMenuItem.Click += new System.EventHandler(this.printCurrentSelectionToolStripMenuItem_Click);
            // 
            // printCustomToolStripMenuItem
            // 
            resources.ApplyResources(this.printCustomToolStripMenuItem, "printCustomToolStripMenuItem");
            this.printCustomToolStripMenuItem.Name = "printCustomToolStripMenuItem";
            this.printCustomToolStripMenuItem.Click += new System.EventHandler(this.printCustomToolStripMenuItem_Click);
            // 
            // printSignToolStripMenuItem
            // 
            resources.ApplyResources(this.printSignToolStripMenuItem, "printSignToolStripMenuItem");
            this.printSignToolStripMenuItem.Name = "printSignToolStripMenuItem";
            this.printSignToolStripMenuItem.Click += new System.EventHandler(this.printSignToolStripMenuItem_Click);
            // 
            // printDieCutSheetsToolStripMenuItem
            // 
            resources.ApplyResources(this.printDieCutSheetsToolStripMenuItem, "printDieCutSheetsToolStripMenuItem");
            this.printDieCutSheetsToolStripMenuItem.Name = "printDieCutSheetsToolStripMenuItem";
            this.printDieCutSheetsToolStripMenuItem.Click += new System.EventHandler(this.printDieCutSheetsToolStripMenuItem_Click);
            // 
            // toolStripSeparator6
            // 
            resources.ApplyResources(this.toolStripSeparator6, "toolStripSeparator6");
            this.toolStripSeparator6.Name = "toolStripSeparator6";
            // 
            // exitToolStripMenuItem
            // 
            resources.ApplyResources(this.exitToolStripMenuItem, "exitToolStripMenuItem");
            this.exitToolStripMenuItem.Name = "exitToolStripMenuItem";
            this.exitToolStripMenuItem.Click += new System.EventHandler(this.exitToolStripMenuItem_Click);
            // 
            // editToolStripMenuItem
            // 
            resources.ApplyResources(this.editToolStripMenuItem, "editToolStripMenuItem");
            this.editToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.undoToolStripMenuItem,
            this.redoToolStripMenuItem,
            this.toolStripSeparator9,
            this.cutToolStripMenuItem,
            this.copyToolStripMenuItem,
            this.pasteToolStripMenuItem,
            this.deleteToolStripMenuItem,
            this.toolStripSeparator10,
            this.editModeToolStripMenuItem});
            this.editToolStripMenuItem.Name = "editToolStripMenuItem";
            // 
            // undoToolStripMenuItem
            // 
            resources.ApplyResources(this.undoToolStripMenuItem, "undoToolStripMenuItem");
            this.undoToolStripMenuItem.Name = "undoToolStripMenuItem";
            this.undoToolStripMenuItem.Click += new System.EventHandler(this.undoToolStripMenuItem_Click);
            // 
            // redoToolStripMenuItem
            // 
            resources.ApplyResources(this.redoToolStripMenuItem, "redoToolStripMenuItem");
            this.redoToolStripMenuItem.Name = "redoToolStripMenuItem";
            this.redoToolStripMenuItem.Click += new System.EventHandler(this.redoToolStripMenuItem_Click);
            // 
            // toolStripSeparator9
            // 
            resources.ApplyResources(this.toolStripSeparator9, "toolStripSeparator9");
            this.toolStripSeparator9.Name = "toolStripSeparator9";
            // 
            // cutToolStripMenuItem
            // 
            resources.ApplyResources(this.cutToolStripMenuItem, "cutToolStripMenuItem");
            this.cutToolStripMenuItem.Name = "cutToolStripMenuItem";
            this.cutToolStripMenuItem.Click += new System.EventHandler(this.cutToolStripMenuItem_Click);
            // 
            // copyToolStripMenuItem
            // 
            resources.ApplyResources(this.copyToolStripMenuItem, "copyToolStripMenuItem");
            this.copyToolStripMenuItem.Name = "copyToolStripMenuItem";
            this.copyToolStripMenuItem.Click += new System.EventHandler(this.copyToolStripMenuItem_Click);
            // 
            // pasteToolStripMenuItem
            // 
            resources.ApplyResources(this.pasteToolStripMenuItem, "pasteToolStripMenuItem");
            this.pasteToolStripMenuItem.Name = "pasteToolStripMenuItem";
            this.pasteToolStripMenuItem.Click += new System.EventHandler(this.pasteToolStripMenuItem_Click);
            // 
            // deleteToolStripMenuItem
            // 
            resources.ApplyResources(this.deleteToolStripMenuItem, "deleteToolStripMenuItem");
            this.deleteToolStripMenuItem.Name = "deleteToolStripMenuItem";
            this.deleteToolStripMenuItem.Click += new System.EventHandler(this.deleteToolStripMenuItem_Click);
            // 
            // toolStripSeparator10
            // 
            resources.ApplyResources(this.toolStripSeparator10, "toolStripSeparator10");
            this.toolStripSeparator10.Name = "toolStripSeparator10";
            // 
            // editModeToolStripMenuItem
            // 
            resources.ApplyResources(this.editModeToolStripMenuItem, "editModeToolStripMenuItem");
            this.editModeToolStripMenuItem.CheckOnClick = true;
            this.editModeToolStripMenuItem.Name = "editModeToolStripMenuItem";
            this.editModeToolStripMenuItem.Click += new System.EventHandler(this.editModeToolStripMenuItem_Click);
            // 
            // toolsToolStripMenuItem
            // 
            resources.ApplyResources(this.toolsToolStripMenuItem, "toolsToolStripMenuItem");
            this.toolsToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.optionsToolStripMenuItem,
            this.toolStripSeparator2,
            this.calibrationToolStripMenuItem,
            this.fullScreenToolStripMenuItem});
            this.toolsToolStripMenuItem.Name = "toolsToolStripMenuItem";
            // 
            // optionsToolStripMenuItem
            // 
            resources.ApplyResources(this.optionsToolStripMenuItem, "optionsToolStripMenuItem");
            this.optionsToolStripMenuItem.Name = "optionsToolStripMenuItem";
            this.optionsToolStripMenuItem.Click += new System.EventHandler(this.optionsToolStripMenuItem_Click);
            // 
            // toolStripSeparator2
            // 
            resources.ApplyResources(this.toolStripSeparator2, "toolStripSeparator2");
            this.toolStripSeparator2.Name = "toolStripSeparator2";
            // 
            // calibrationToolStripMenuItem
            // 
            resources.ApplyResources(this.calibrationToolStripMenuItem, "calibrationToolStripMenuItem");
            this.calibrationToolStripMenuItem.Name = "calibrationToolStripMenuItem";
            this.calibrationToolStripMenuItem.Click += new System.EventHandler(this.calibrationToolStripMenuItem_Click);
            // 
            // fullScreenToolStripMenuItem
            // 
            resources.ApplyResources(this.fullScreenToolStripMenuItem, "fullScreenToolStripMenuItem");
            this.fullScreenToolStripMenuItem.CheckOnClick = true;
            this.fullScreenToolStripMenuItem.Name = "fullScreenToolStripMenuItem";
            this.fullScreenToolStripMenuItem.Click += new System.EventHandler(this.fullScreenToolStripMenuItem_Click);
            // 
            // helpToolStripMenuItem
            // 
            resources.ApplyResources(this.helpToolStripMenuItem, "helpToolStripMenuItem");
            this.helpToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.aboutToolStripMenuItem,
            this.checkForUpdatesToolStripMenuItem});
            this.helpToolStripMenuItem.Name = "helpToolStripMenuItem";
            // 
            // aboutToolStripMenuItem
            // 
            resources.ApplyResources(this.aboutToolStripMenuItem, "aboutToolStripMenuItem");
            this.aboutToolStripMenuItem.Name = "aboutToolStripMenuItem";
            this.aboutToolStripMenuItem.Click += new System.EventHandler(this.aboutToolStripMenuItem_Click);
            // 
            // checkForUpdatesToolStripMenuItem
            // 
            resources.ApplyResources(this.checkForUpdatesToolStripMenuItem, "checkForUpdatesToolStripMenuItem");
            this.checkForUpdatesToolStripMenuItem.Name = "checkForUpdatesToolStripMenuItem";
            this.checkForUpdatesToolStripMenuItem.Click += new System.EventHandler(this.checkForUpdatesToolStripMenuItem_Click);
            // 
            // mainToolStrip
            // 
            resources.ApplyResources(this.mainToolStrip, "mainToolStrip");
            this.mainToolStrip.BackColor = System.Drawing.SystemColors.Control;
            this.mainToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
            this.mainToolStrip.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.btnNewLabel,
            this.btnEdit,
            this.btnSave,
            this.btnDelete,
            this.toolStripSeparator1,
            this.btnTogglePics,
            this.toolStripSeparator3,
            this.btnPrint,
            this.tsBtnPrintPreview,
            this.toolStripSeparator5,
            this.tslblDatabase,
            this.tscmbDatabases,
            this.toolStripSeparator11,
            this.btnFirstRecord,
            this.btnPrevRecord,
            this.btnNextRecord,
            this.btnLastRecord,
            this.toolStripSeparator4,
            this.btnModules,
            this.cboModules});
            this.mainToolStrip.Name = "mainToolStrip";
            // 
            // btnNewLabel
            // 
            resources.ApplyResources(this.btnNewLabel, "btnNewLabel");
            this.btnNewLabel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.btnNewLabel.Name = "btnNewLabel";
            this.btnNewLabel.Click += new System.EventHandler(this.btnNewLabel_Click);
            // 
            // btnEdit
            // 
            resources.ApplyResources(this.btnEdit, "btnEdit");
            this.btnEdit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.btnEdit.Name = "btnEdit";
            this.btnEdit.Click += new System.EventHandler(this.btnEdit_Click);
            // 
            // btnSave
            // 
            resources.ApplyResources(this.btnSave, "btnSave");
            this.btnSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.btnSave.Name = "btnSave";
            this.btnSave.Click += new System.EventHandler(this.btnSave_Click);
            // 
            // btnDelete
            // 
            resources.ApplyResources(this.btnDelete, "btnDelete");
            this.btnDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.btnDelete.Name = "btnDelete";
            this.btnDelete.Click += new System.EventHandler(this.btnDelete_Click);
            // 
            // toolStripSeparator1
            // 
            resources.ApplyResources(this.toolStripSeparator1, "toolStripSeparator1");
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            // 
            // btnTogglePics
            // 
            resources.ApplyResources(this.btnTogglePics, "btnTogglePics");
            this.btnTogglePics.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.btnTogglePics.Name = "btnTogglePics";
            this.btnTogglePics.Click += new System.EventHandler(this.btnTogglePics_Click);
            // 
            // toolStripSeparator3
            // 
            resources.ApplyResources(this.toolStripSeparator3, "toolStripSeparator3");
            this.toolStripSeparator3.Name = "toolStripSeparator3";
            // 
            // btnPrint
            // 
            resources.ApplyResources(this.btnPrint, "btnPrint");
            this.btnPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.btnPrint.Name = "btnPrint";
            this.btnPrint.Click += new System.EventHandler(this.btnPrint_Click);
            // 
            // tsBtnPrintPreview
            // 
            resources.ApplyResources(this.tsBtnPrintPreview, "tsBtnPrintPreview");
            this.tsBtnPrintPreview.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.tsBtnPrintPreview.Name = "tsBtnPrintPreview";
            this.tsBtnPrintPreview.Click += new System.EventHandler(this.tsBtnPrintPreview_Click);
            // 
            // toolStripSeparator5
            // 
            resources.ApplyResources(this.toolStripSeparator5, "toolStripSeparator5");
            this.toolStripSeparator5.Name = "toolStripSeparator5";
            // 
            // tslblDatabase
            // 
            resources.ApplyResources(this.tslblDatabase, "tslblDatabase");
            this.tslblDatabase.Name = "tslblDatabase";
            // 
            // tscmbDatabases
            // 
            resources.ApplyResources(this.tscmbDatabases, "tscmbDatabases");
            this.tscmbDatabases.Items.AddRange(new object[] {
            resources.GetString("tscmbDatabases.Items")});
            this.tscmbDatabases.Name = "tscmbDatabases";
            this.tscmbDatabases.DropDown += new System.EventHandler(this.AutoSizeToolStripComboBoxDropDownWidth);
            this.tscmbDatabases.DropDownClosed += new System.EventHandler(this.tscmbDatabases_DropDownClosed);
            this.tscmbDatabases.SelectedIndexChanged += new System.EventHandler(this.tscmbDatabases_SelectedIndexChanged);
            this.tscmbDatabases.KeyUp += new System.Windows.Forms.KeyEventHandler(this.tscmbDatabases_KeyUp);
            // 
            // toolStripSeparator11
            // 
            resources.ApplyResources(this.toolStripSeparator11, "toolStripSeparator11");
            this.toolStripSeparator11.Name = "toolStripSeparator11";
            // 
            // btnFirstRecord
            // 
            resources.ApplyResources(this.btnFirstRecord, "btnFirstRecord");
            this.btnFirstRecord.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.btnFirstRecord.Name = "btnFirstRecord";
            this.btnFirstRecord.Click += new System.EventHandler(this.btnFirstRecord_Click);
            // 
            // btnPrevRecord
            // 
            resources.ApplyResources(this.btnPrevRecord, "btnPrevRecord");
            this.btnPrevRecord.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.btnPrevRecord.Name = "btnPrevRecord";
            this.btnPrevRecord.Click += new System.EventHandler(this.btnPrevRecord_Click);
            // 
            // btnNextRecord
            // 
            resources.ApplyResources(this.btnNextRecord, "btnNextRecord");
            this.btnNextRecord.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.btnNextRecord.Name = "btnNextRecord";
            this.btnNextRecord.Click += new System.EventHandler(this.btnNextRecord_Click);
            // 
            // btnLastRecord
            // 
            resources.ApplyResources(this.btnLastRecord, "btnLastRecord");
            this.btnLastRecord.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.btnLastRecord.Name = "btnLastRecord";
            this.btnLastRecord.Click += new System.EventHandler(this.btnLastRecord_Click);
            // 
            // toolStripSeparator4
            // 
            resources.ApplyResources(this.toolStripSeparator4, "toolStripSeparator4");
            this.toolStripSeparator4.Name = "toolStripSeparator4";
            // 
            // btnModules
            // 
            resources.ApplyResources(this.btnModules, "btnModules");
            this.btnModules.Name = "btnModules";
            this.btnModules.Click += new System.EventHandler(this.btnModules_Click);
            // 
            // cboModules
            // 
            resources.ApplyResources(this.cboModules, "cboModules");
            this.cboModules.Name = "cboModules";
            this.cboModules.DropDown += new System.EventHandler(this.AutoSizeToolStripComboBoxDropDownWidth);
            this.cboModules.SelectedIndexChanged += new System.EventHandler(this.cboModules_SelectedIndexChanged);
            // 
            // statusStrp
            // 
            resources.ApplyResources(this.statusStrp, "statusStrp");
            this.statusStrp.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.statusLabel,
            this.lblRecordNumber,
            this.toolStripStatusLabel1,
            this.toolStripStatusLabel2,
            this.labelTip,
            this.lblOffset});
            this.statusStrp.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow;
            this.statusStrp.Name = "statusStrp";
            this.statusStrp.RenderMode = System.Windows.Forms.ToolStripRenderMode.ManagerRenderMode;
            this.statusStrp.SizingGrip = false;
            this.statusStrp.Stretch = false;
            // 
            // statusLabel
            // 
            resources.ApplyResources(this.statusLabel, "statusLabel");
            this.statusLabel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
            this.statusLabel.Name = "statusLabel";
            // 
            // lblRecordNumber
            // 
            resources.ApplyResources(this.lblRecordNumber, "lblRecordNumber");
            this.lblRecordNumber.Name = "lblRecordNumber";
            // 
            // toolStripStatusLabel1
            // 
            resources.ApplyResources(this.toolStripStatusLabel1, "toolStripStatusLabel1");
            this.toolStripStatusLabel1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
            this.toolStripStatusLabel1.Name = "toolStripStatusLabel1";
            // 
            // toolStripStatusLabel2
            // 
            resources.ApplyResources(this.toolStripStatusLabel2, "toolStripStatusLabel2");
            this.toolStripStatusLabel2.Name = "toolStripStatusLabel2";
            // 
            // labelTip
            // 
            resources.ApplyResources(this.labelTip, "labelTip");
            this.labelTip.Name = "labelTip";
            // 
            // lblOffset
            // 
            resources.ApplyResources(this.lblOffset, "lblOffset");
            this.lblOffset.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
            this.lblOffset.BackColor = System.Drawing.Color.FromArgb(0xEC, 0xE9, 0xD8);
            this.lblOffset.Name = "lblOffset";
            // 
            // flpModules
            // 
            resources.ApplyResources(this.flpModules, "flpModules");
            this.flpModules.BackColor = System.Drawing.Color.DarkGray;
            this.flpModules.Name = "flpModules";
            // 
            // tableLayoutPanel1
            // 
            resources.ApplyResources(this.tableLayoutPanel1, "tableLayoutPanel1");
            this.tableLayoutPanel1.Controls.Add(this.searchBox, 2, 0);
            this.tableLayoutPanel1.Controls.Add(this.msMain, 0, 0);
            this.tableLayoutPanel1.Controls.Add(this.cboSearchType, 1, 0);
            this.tableLayoutPanel1.Name = "tableLayoutPanel1";
            // 
            // searchBox
            // 
            resources.ApplyResources(this.searchBox, "searchBox");
            this.searchBox.BackColor = System.Drawing.SystemColors.Control;
            this.searchBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.searchBox.Name = "searchBox";
            this.searchBox.ReadOnly = false;
            this.searchBox.SearchTextChanged += new System.EventHandler(this.searchBox_SearchTextChanged);
            this.searchBox.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.searchBox_KeyPress);
            // 
            // cboSearchType
            // 
            resources.ApplyResources(this.cboSearchType, "cboSearchType");
            this.cboSearchType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboSearchType.FormattingEnabled = true;
            this.cboSearchType.Name = "cboSearchType";
            this.cboSearchType.SelectedIndexChanged += new System.EventHandler(this.cboSearchType_SelectedIndexChanged);
            // 
            // frmPrinting
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.AutoValidate = System.Windows.Forms.AutoValidate.EnableAllowFocusChange;
            this.Controls.Add(this.mainToolStrip);
            this.Controls.Add(this.tableLayoutPanel1);
            this.Controls.Add(this.flpModules);
            this.Controls.Add(this.statusStrp);
            this.IsMdiContainer = true;
            this.KeyPreview = true;
            this.MainMenuStrip = this.msMain;
            this.Name = "frmPrinting";
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
            this.TransparencyKey = System.Drawing.SystemColors.Control;
            this.WindowState = System.Windows.Forms.FormWindowState.Maximized;
            this.Load += new System.EventHandler(this.frmPrinting_Load);
            this.Shown += new System.EventHandler(this.frmPrinting_Shown);
            this.DragEnter += new System.Windows.Forms.DragEventHandler(this.frmPrinting_DragEnter);
            this.Resize += new System.EventHandler(this.frmPrinting_Resize);
            this.msMain.ResumeLayout(false);
            this.msMain.PerformLayout();
            this.mainToolStrip.ResumeLayout(false);
            this.mainToolStrip.PerformLayout();
            this.statusStrp.ResumeLayout(false);
            this.statusStrp.PerformLayout();
            this.tableLayoutPanel1.ResumeLayout(false);
            this.tableLayoutPanel1.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
        #endregion

        // Special item for Mono bug workaround
        class ToolStripMenuItemLabel : ToolStripMenuItem {
            public ToolStripMenuItemLabel(string text)
                : base(text) {
            }

            /// <summary>
            /// Reporting false keeps the menu strip from highlighting or activating the caption.
            /// </summary>
            public override bool CanSelect {
                get {
                    return false;
                }
            }
        }

        /// <summary>
        /// QtToShell has no case in WndProc, so this form's own broadcast from frmPrinting_Load,
        /// which reaches it as a top-level window, passes straight to base.WndProc.
        /// </summary>
        protected enum ToroShellMessage {
            None,
            ShellToQt,
            QtToShell,
            StartString,
            EndString,
            ContinueString
        }
    }
}
