/*
 * Watches one printer from a worker thread and raises events when the supply identifier or the
 * mileage stored in its printer data changes. Start creates the stop event and starts the thread.
 * MonitorPrinterThread opens the printer, takes a first reading, then waits on the stop event and
 * a spooler change-notification handle, reading both values again after each change. After five
 * seconds without a signal it polls the Spooler service, and reopens or drops the printer handles
 * when the service starts or stops. The public static getters read the same values once, without a
 * running monitor.
 */
using System;
using System.Text;
using System.ComponentModel;
using System.Threading;
using System.Drawing.Printing;
using System.ServiceProcess;
using System.Runtime.InteropServices;
using Microsoft.Win32.SafeHandles;

namespace oblavia {
    /// <summary>
    /// Used to monitor ZalraVia mileage / supply.
    /// </summary>
    public class ZalraViaMonitor : Component
    {

        #region DllImported Methods

        /// <summary>
        /// P/Invoke declarations for the spooler calls used by the monitor, plus one unmanaged
        /// PrinterDefaults block shared by every OpenPrinter call that asks for it.
        /// </summary>
        internal class WinSpool
        {
            /// <summary>
            /// The printer handle comes back wrapped in a SafePrinterHandle, so ClosePrinter runs
            /// when that wrapper is closed or finalized.
            /// </summary>
            [DllImport("winspool.drv", CharSet = CharSet.Unicode)]
            public static extern bool OpenPrinter([In] string printerName, out SafePrinterHandle hPrinter, [In] IntPtr pDefault);

            [DllImport("winspool.drv", CharSet = CharSet.Unicode)]
            public static extern bool ClosePrinter([In] IntPtr hPrinter);

            /// <summary>
            /// Called twice by each reader: first with a null buffer and size 0 to learn the byte
            /// count in pcbNeeded, then with a buffer of that size.
            /// </summary>
            [DllImport("winspool.drv", CharSet = CharSet.Unicode)]
            public static extern uint GetPrinterData([In] SafePrinterHandle hPrinter, [In] string pValueName, out uint pType, [Out] byte[] pData, [In] uint nSize, out uint pcbNeeded);

            /// <summary>
            /// Returns a waitable handle that becomes signaled when any change selected by
            /// fdwFilter happens on the printer.
            /// </summary>
            [DllImport("winspool.drv", CharSet = CharSet.Unicode)]
            public static extern SafeWaitHandle FindFirstPrinterChangeNotification([In] SafePrinterHandle hPrinter, uint fdwFilter, uint fdwOptions, [In, Optional] IntPtr pPrinterNotifyOptions);

            /// <summary>
            /// Must be called after each signal, before the handle is waited on again, because it
            /// resets the notification handle.
            /// </summary>
            [DllImport("winspool.drv", CharSet = CharSet.Unicode)]
            public static extern bool
                     FindNextPrinterChangeNotification([In] SafeWaitHandle hChange, [Out, Optional] out uint pdwChange, [In, Optional] IntPtr pPrinterNotifyOptions, [Out, Optional] IntPtr ppPrinterNotifyInfo);

            [DllImport("winspool.drv", CharSet = CharSet.Unicode)]
            public static extern bool FindClosePrinterChangeNotification([In] SafeWaitHandle hChange);

            /// <summary>
            /// Filter mask passed to FindFirstPrinterChangeNotification, asking for every kind of
            /// printer change.
            /// </summary>
            public const UInt32 PRINTER_CHANGE_ALL = 0x7777FFFF;
            /// <summary>
            /// Points to unmanaged memory that holds a PrinterDefaults block; it is built once and
            /// never freed, so it stays valid for every later OpenPrinter call.
            /// </summary>
            public static IntPtr PrinterAllAccess { get; internal set; }

            static WinSpool()
            {
                PrinterDefaults pd = new PrinterDefaults
                {
                    pDatatype = IntPtr.Zero,
                    pDevMode = IntPtr.Zero,
                    DesiredAccess = 0x000F000C
                };
                // The buffer must be as large as the marshaled struct, so it is sized with
                // Marshal.SizeOf of the instance.
                PrinterAllAccess = Marshal.AllocHGlobal(Marshal.SizeOf(pd));
                Marshal.StructureToPtr(pd, PrinterAllAccess, true);
            }
            /// <summary>
            /// Sequential layout keeps the field order the spooler expects for its defaults struct:
            /// datatype pointer, devmode pointer, then the access mask.
            /// </summary>
            [StructLayout(LayoutKind.Sequential)]
            internal class PrinterDefaults
            {
                public IntPtr pDatatype;
                public IntPtr pDevMode;
                public uint DesiredAccess;
            }
        }
        /// <summary>
        /// Wraps the printer change-notification handle as a WaitHandle, so that WaitHandle.WaitAny
        /// can wait on it together with the stop event.
        /// </summary>
        internal class PrinterChangeAllWaitHandle : WaitHandle
        {
            private SafeWaitHandle m_swhChangeEvent;

            public PrinterChangeAllWaitHandle(SafePrinterHandle sphPrinter)
            {
                m_swhChangeEvent = WinSpool.FindFirstPrinterChangeNotification(sphPrinter, WinSpool.PRINTER_CHANGE_ALL, 0, IntPtr.Zero);
                if (m_swhChangeEvent.IsInvalid)
                {
                    // A failed FindFirstPrinterChangeNotification is reported as a Win32Exception
                    // carrying the last error code, so the constructor never returns a wrapper
                    // around an invalid handle.
                    throw new Win32Exception(Marshal.GetLastWin32Error(), "Failed to create event objects");
                }
                SafeWaitHandle = m_swhChangeEvent;
            }

            /// <summary>
            /// Notification handles must be released with FindClosePrinterChangeNotification.
            /// SafeWaitHandle is set to null afterwards, so the base Dispose finds no handle to
            /// close a second time.
            /// </summary>
            protected override void Dispose(bool explicitDisposing)
            {
                if (SafeWaitHandle != null)
                {
                    WinSpool.FindClosePrinterChangeNotification(SafeWaitHandle);
                    GC.SuppressFinalize(SafeWaitHandle);
                    SafeWaitHandle = null;
                }

                base.Dispose(explicitDisposing);
            }   
        }
        /// <summary>
        /// Owns a spooler printer handle; zero means invalid, and releasing the handle calls
        /// ClosePrinter.
        /// </summary>
        internal class SafePrinterHandle : SafeHandle
        {
            #region Ctor/Dtor

            /// <summary>
            /// Parameterless constructor, used by the marshaler to fill out-parameters; it starts
            /// at zero and owns the handle.
            /// </summary>
            public SafePrinterHandle() : base(IntPtr.Zero, true) { }

            public SafePrinterHandle(IntPtr handle, bool ownHandle) : base(IntPtr.Zero, ownHandle) { SetHandle(handle); }

            protected override bool ReleaseHandle()
            {
                WinSpool.ClosePrinter(handle);
                return true;
            }

            #endregion

            public override bool IsInvalid
            {
                get { return handle == IntPtr.Zero; }
            }            
        }
        
        #endregion

        #region Properties

        /// <summary>
        /// Read by the monitor thread each time it opens the printer, so the setter refuses changes
        /// while that thread is running.
        /// </summary>
        string m_PrinterName;

        /// <summary>
        /// Gets or sets the printer nameto monitor supply and mileage.
        /// </summary>
        public string PrinterName
        {
            get { return m_PrinterName; }
            
            set
            {
                if (!this.DesignMode)
                {
                    // The masked result is zero only when the thread is neither Unstarted nor
                    // Stopped, meaning it is running, waiting or sleeping; an unstarted or
                    // finished thread lets the new name through.
                    if ((this.m_MonitorThread.ThreadState & (System.Threading.ThreadState.Unstarted | System.Threading.ThreadState.Stopped)) == 0)
                    {
                        throw new InvalidOperationException("Can't set printer name while monitor is running.");
                    }
                    // Throws ArgumentNullException for null or empty names and ArgumentException
                    // when PrinterSettings reports the name is not an installed printer.
                    ValidatePrinterName(value);
                }
                this.m_PrinterName = value;             
            }
        }
        
        /// <summary>
        /// Gets the supply identifier of the installed supply.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never),Browsable(false)]
        public string SupplyId
        {
            get {
                // In the designer no printer is queried; null is returned instead.
                if (this.DesignMode) return null;
                if (this.m_PrinterName == null) throw new System.ArgumentNullException("Set PrinterName before getting SupplyId");

                // Each read opens a new printer handle through the static getter; no cached value
                // from the monitor thread is used.
                return ZalraViaMonitor.GetSupplyId(this.m_PrinterName); 
            }
        }

        /// <summary>
        /// Gets the mileage of the current ZalraVia.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never), Browsable(false)]
        public int Mileage
        {
            get {
                // In the designer this returns 0 instead of querying the printer.
                if (this.DesignMode) return 0;
                if (this.m_PrinterName == null) throw new System.ArgumentNullException("Set PrinterName before getting Mileage");
                
                return ZalraViaMonitor.GetMileage(this.m_PrinterName); 
            }
        }

        #endregion

        #region Events

        /// <summary>
        /// Occurs when the supply in the printer changes
        /// </summary>
        public event ZalraViaSupplyEventHandler ZalraViaSupplyChanged;

        /// <summary>
        /// Raises the ZalraViaSupplyChanged event. 
        /// </summary>
        /// <param name="e">Event Arguments.</param>
        protected virtual void OnZalraViaSupplyChanged(ZalraViaSupplyEventArgs e)
        {
            // Handlers run on the monitor thread, so UI code has to marshal back to its own
            // thread.
            if (this.ZalraViaSupplyChanged != null)
            {
                ZalraViaSupplyChanged(this, e);
            }
        }

        /// <summary>
        /// Occurs when the mileage in the printer changes.
        /// </summary>
        public event ZalraViaMileageEventHandler ZalraViaMileageChanged;

        /// <summary>
        ///  Raises the ZalraViaMileageChanged event.
        /// </summary>
        /// <param name="e">Event Arguments</param>
        protected virtual void OnZalraViaMileageChanged(ZalraViaMileageEventArgs e)
        {
            if (this.ZalraViaMileageChanged != null)
            {
                ZalraViaMileageChanged(this, e);
            }
        }
        
        #endregion


        #region Private Methods
        
        /// <summary>
        /// Validate printer name
        /// </summary>
        /// <param name="printerName">Printer name to validate</param>
        private static void ValidatePrinterName(string printerName)
        {
            // Null and empty names are both rejected with ArgumentNullException before any printer
            // lookup.
            if (string.IsNullOrEmpty(printerName)) throw new ArgumentNullException();

            PrinterSettings ps = new PrinterSettings() { PrinterName = printerName };
            if (!ps.IsValid)
            {
                throw new System.ArgumentException();
            }
        }
        
        /// <summary>
        /// Monitor printer thread
        /// </summary>
        private void MonitorPrinterThread()
        {
            // Starting values: the first reading raises SupplyChanged unless the supply id is an
            // empty string, and raises MileageChanged unless the mileage is 0. A null supply id
            // therefore fires the event with null, and an absent mileage fires it with -1.
            string lastSupplyId = string.Empty;
            int lastMileage = 0;

            SafePrinterHandle sphPrinter;
            // First open uses no defaults block (IntPtr.Zero); reopening after a spooler restart
            // uses PrinterAllAccess.
            WinSpool.OpenPrinter(m_PrinterName, out sphPrinter, IntPtr.Zero);
            GetLatestPrinterData(false, sphPrinter, ref lastSupplyId, ref lastMileage);

            PrinterChangeAllWaitHandle pcwh = new PrinterChangeAllWaitHandle(sphPrinter);
            ServiceController ctrl = new ServiceController("Spooler");
            ServiceControllerStatus status = ctrl.Status;
            WaitHandle[] objs;

            // Check the print spooler status
            ctrl.Refresh();
            status = ctrl.Status;

            // The stop event comes first, so when both handles are signaled WaitAny returns 0 and
            // stopping wins over a pending change.
            objs = new WaitHandle[] { m_StopThreadEvent, pcwh };

            while (true)
            {
                // Returns 0 for stop, 1 for a printer change, or WaitTimeout after 5000 ms, which
                // triggers the spooler status poll.
                int idx = WaitHandle.WaitAny(objs, 5000);
                if (idx == 0)
                {
                    break;
                }
                else if (idx == 1)
                {
                    uint dwChange;
                    // Resets the notification before the values are read, so a change that happens
                    // during the read signals the handle again.
                    bool result = WinSpool.FindNextPrinterChangeNotification(pcwh.SafeWaitHandle, out dwChange, IntPtr.Zero, IntPtr.Zero);
                    GetLatestPrinterData(true, sphPrinter, ref lastSupplyId, ref lastMileage);
                }
                else if (idx == WaitHandle.WaitTimeout)
                {
                    ctrl.Refresh();
                    // Only a change in status since the last poll leads to action. For example,
                    // Running to Stopped drops the handles, and Stopped back to Running reopens
                    // them.
                    if (ctrl.Status != status)
                    {
                        if (ctrl.Status == ServiceControllerStatus.Running)
                        {
                            // Once the spooler is running again, the printer is reopened and read
                            // immediately, and a new notification handle is created and put back
                            // into the wait list.
                            WinSpool.OpenPrinter(m_PrinterName, out sphPrinter, WinSpool.PrinterAllAccess);
                            GetLatestPrinterData(false, sphPrinter, ref lastSupplyId, ref lastMileage);
                            pcwh = new PrinterChangeAllWaitHandle(sphPrinter);
                            objs = new WaitHandle[] { m_StopThreadEvent, pcwh };
                        }
                        else
                        {
                            // While the spooler is down, only the stop event is waited on; the
                            // wait still times out every five seconds, so polling continues.
                            objs = new WaitHandle[] { m_StopThreadEvent };
                            pcwh.Close();
                            sphPrinter.Close();
                        }
                        status = ctrl.Status;
                    }
                }
            }
            // The stop event is closed and cleared here, on the monitor thread, once the loop has
            // exited.
            m_StopThreadEvent.Close();
            m_StopThreadEvent = null;

            pcwh.Close();
            sphPrinter.Close();
        }

        /// <summary>
        /// Reads both values and raises an event for each one that differs from the thread's last
        /// copy, updating that copy through the ref parameter. With useCache false, it first tries
        /// to open its own handle with PrinterAllAccess.
        /// </summary>
        private void GetLatestPrinterData(bool useCache, SafePrinterHandle sphPrinter, ref string lastSupplyId, ref int lastMileage)
        {
            SafePrinterHandle sph;
            if (!useCache)
            {
                if (WinSpool.OpenPrinter(m_PrinterName, out sph, WinSpool.PrinterAllAccess))
                {
                    sphPrinter = sph;
                }
            }

            string supplyId = GetSupplyId(sphPrinter);
            int mileage = GetMileage(sphPrinter);

            // Plain string equality, so null against "" counts as a change, and two identical ids
            // read one after another raise nothing.
            if (supplyId != lastSupplyId)
            {
                lastSupplyId = supplyId;
                ZalraViaSupplyEventArgs args = new ZalraViaSupplyEventArgs(supplyId);
                OnZalraViaSupplyChanged(args);
            }

            if (mileage != lastMileage)
            {
                lastMileage = mileage;
                ZalraViaMileageEventArgs args = new ZalraViaMileageEventArgs(mileage);
                OnZalraViaMileageChanged(args);
            }
        }

        #endregion

        #region Public Methods

        /// <summary>
        /// Start monitoring the printer for supply/mileage changes.
        /// </summary>
        /// <remarks>PrinterName cannot be null</remarks>
        public void Start()
        {
            // Checked again here because the setter lets a null value through in design mode.
            if (string.IsNullOrEmpty(m_PrinterName))
            {
                throw new InvalidOperationException();
            }
            // Made before the thread runs, so Stop right after Start finds an event to set.
            if (m_StopThreadEvent == null) m_StopThreadEvent = new ManualResetEvent(false);
            // A Thread object can be started only once; calling Start on a stopped thread throws
            // ThreadStateException.
            this.m_MonitorThread.Start();
        }

        /// <summary>
        /// Stops monitoring the printer for supply/mileage changes.
        /// </summary>
        public void Stop()
        {
            // Stop is allowed only while the thread is neither Unstarted nor Stopped, which
            // matches the check in the PrinterName setter.
            if ((this.m_MonitorThread.ThreadState & (ThreadState.Unstarted | ThreadState.Stopped)) != 0)
            {
                throw new InvalidOperationException("Can't stop, monitor is not running.");
            }
            // Signals the loop to exit; Stop returns at once without waiting for the thread to
            // finish.
            m_StopThreadEvent.Set();
        }
        
        #endregion

        #region Static Methods

        /// <summary>
        /// Gets the supply identifier of the installed supply.
        /// </summary>
        /// <param name="printerName">Name of the installed printer.</param>
        /// <returns></returns>
        public static string GetSupplyId(string printerName)
        {
            // An invalid name throws before any spooler call is made.
            ValidatePrinterName(printerName);

            SafePrinterHandle sphPrinter;
            WinSpool.OpenPrinter(printerName, out sphPrinter, IntPtr.Zero);

            return GetSupplyId(sphPrinter);
        }

        /// <summary>
        /// Gets the supply identifier of the installed supply.
        /// </summary>
        /// <returns></returns>
        internal static string GetSupplyId(SafePrinterHandle sphPrinter)
        {
            uint type, bytesNeeded;
            WinSpool.GetPrinterData(sphPrinter, "SupplyIdentifier", out type, null, 0, out bytesNeeded);
            // A required size of zero means the printer has no SupplyIdentifier value, and null is
            // returned.
            if (bytesNeeded == 0)
            {
                return null;
            }

            byte[] buffer = new byte[bytesNeeded];
            WinSpool.GetPrinterData(sphPrinter, "SupplyIdentifier", out type, buffer, (uint)buffer.Length, out bytesNeeded);

            // A reported size of exactly 42 bytes is decoded as UTF-16; any other size is decoded
            // with the system default code page. The full buffer is decoded, so any terminating
            // zero bytes end up in the string.
            Encoding encoding = bytesNeeded == 42u ? Encoding.Unicode : Encoding.Default;
            return encoding.GetString(buffer);
        }

        /// <summary>
        /// Gets the mileage of the current ZalraVia.
        /// </summary>
        /// <param name="printerName">Name of the printer.</param>
        /// <returns></returns>
        public static int GetMileage(string printerName)
        {
            ValidatePrinterName(printerName);

            SafePrinterHandle sphPrinter;
            WinSpool.OpenPrinter(printerName, out sphPrinter, IntPtr.Zero);

            return GetMileage(sphPrinter);
        }

        /// <summary>
        /// Gets the mileage of the current ZalraVia.
        /// </summary>
        /// <returns></returns>
        internal static int GetMileage(SafePrinterHandle sphPrinter)
        {
            uint type, bytesNeeded;
            WinSpool.GetPrinterData(sphPrinter, "Mileage", out type, null, 0, out bytesNeeded);
            if (bytesNeeded == 0)
            {
                // -1 marks a printer with no Mileage value; GetLatestPrinterData compares it like
                // any other reading.
                return -1;
            }

            byte[] buffer = new byte[bytesNeeded];
            WinSpool.GetPrinterData(sphPrinter, "Mileage", out type, buffer, (uint)buffer.Length, out bytesNeeded);

            // Reads the first four bytes in machine byte order. For example, bytes 10 27 00 00 on
            // a little-endian machine give 10000.
            int mileage = BitConverter.ToInt32(buffer, 0);
            return mileage;
        }
        #endregion

        #region IDisposable Methods

        /// <summary>
        /// Cleans up any resources being used.
        /// </summary>
        /// <param name="disposing">Dispose managed objects.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
                // Setting the stop event lets a running monitor thread leave its loop during
                // disposal; the event exists only once Start has been called.
                if (this.m_StopThreadEvent != null) this.m_StopThreadEvent.Set();
            }

            base.Dispose(disposing);
        }
        #endregion



        #region Component Designer generated code

        private System.ComponentModel.IContainer components;

        /// <summary>
        /// Initializes a new instance of the <see cref="ZalraViaMonitor"/> class.
        /// </summary>
        public ZalraViaMonitor()
        {
            InitializeComponent();
            // Each instance gets one worker thread, created here but not started. IsBackground
            // keeps its default of false, so a running monitor keeps the process alive until it is
            // signaled to stop.
            m_MonitorThread = new Thread(MonitorPrinterThread);
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="ZalraViaMonitor"/> class.
        /// </summary>
        /// <param name="container">The container.</param>
        public ZalraViaMonitor(IContainer container)
        {
            container.Add(this);
            InitializeComponent();
            m_MonitorThread = new Thread(MonitorPrinterThread);
        }

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
        }

        #endregion

        /// <summary>
        /// Created in the constructor, so the PrinterName setter and Stop can read its ThreadState
        /// before Start is ever called.
        /// </summary>
        private Thread m_MonitorThread;
        /// <summary>
        /// Created in Start and closed and set to null by the monitor thread when it finishes.
        /// </summary>
        private ManualResetEvent m_StopThreadEvent;
    }
}
