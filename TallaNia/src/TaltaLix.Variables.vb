' Holds the shared state of the TaltaLix form, split across its partial class: integer and Boolean
' flags and counters, file dialog filters, supply width bands, support folder locations, launcher
' and process name tables, two serial ports, XML supply documents and registered window message
' IDs. The form's other members read and write these fields, so their starting values are the
' state seen before any handler runs. Every initializer here runs when the form is constructed,
' before InitializeComponent, including the RegisterWindowMessage calls and the creation of the
' ports and XML documents. Dispose then releases the designer's components before the base form.
Imports System
Imports System.IO 'For the file read/write
Imports System.Runtime.CompilerServices
Imports System.IO.Ports
Imports System.Security
Imports System.Security.Permissions
Imports System.ComponentModel
Imports System.Xml
Imports Microsoft.Win32 'SystemEvents.PowerModeChanged 
Imports System.Diagnostics
Imports System.Management
Imports System.Net.Sockets

Partial Public Class TaltaLix
    Inherits System.Windows.Forms.Form

#Region " Variables "

    Dim low_pow As Integer = 0
    Dim BatPercent As Integer = 100
    Dim front As Integer = 0
    Dim DrvExit As Integer = 0
    Dim DrvD As Integer = 0
    Dim DrvE As Integer = 0
    Dim DrvF As Integer = 0
    Dim AudioON As Integer = 0
    Dim AudioOff As Integer = 0
    Public Enable As Integer = 0
    Public MessInc As Integer = 0
    Public Locked As Integer = 0
    Public StandByLock As Integer = 0
    ' Short time pattern of the current culture.
    Public DispHour As String = System.Windows.Forms.Application.CurrentCulture.DateTimeFormat.ShortTimePattern()
    '-------------------------------------------------------------------------------------
    Public args() As Object = New Object(1) {}
    ''' <summary>
    ''' Each filter uses the file dialog Filter format: a localized description from resources with
    ''' its patterns in parentheses for display, then a pipe, then the semicolon-separated patterns
    ''' that actually do the matching. They are declared As Object, so using one as a Filter relies
    ''' on conversion to String.
    ''' </summary>
    Public EditFilter As Object = My.Resources.WriterFiles + " (*.doc; *.xls; *.odt; *.ods; *.odg; *.dlp)|*.doc; *.xls; *.odt; *.ods; *.odg; *.dlp"
    Public GraphFilter As Object = My.Resources.SymbolFiles + " (*.emf; *.wmf; *.jpg; *.bmp)|*.emf; *.wmf; *.jpg; *.bmp"
    Public VideoFilter As Object = My.Resources.VideoFiles + " (*.wmv; *.mpg)|*.wmv; *.mpg"
    Public AllFilter As Object = My.Resources.AllFiles + " (*.*)|*.*"
    Public PDFFilter As Object = My.Resources.ManualFiles + " (*.pdf; *.doc; *.xls; *.odt; *.ods; *.txt)|*.pdf; *.doc; *.odt; *.xls; *.ods; *.txt"
    Public PrinterChange As Integer = 0
    Public IconChange As Integer = 0
    ''' <summary>
    ''' Boolean fields here are initialized from the integers 0 and 1, which VB converts to False
    ''' and True; so PrinterError, OSLock, Boot and UIDBoot start True and the rest start False.
    ''' </summary>
    Public DefaultPtrStat As Boolean = 0 'Index for default Printer
    Dim UpdateIcon As Boolean = 0
    Dim USBPtrCnt As Integer = 0
    Public Cnt1 As Integer = 0
    Public Cnt2 As Integer = 0
    Public TestCnt As Boolean = 0
    Public PrinterError As Boolean = 1
    Public SIDone As Boolean = 0
    Public LenDone As Boolean = 0
    Public StDone As Boolean = 0
    Public ErrDone As Boolean = 0
    Public AOpen As Boolean = 0
    Public AClose As Boolean = 0
    Public AErr As Boolean = 0
    Public ADone As Boolean = 0
    Public Com2Log As Boolean = 0
    Public Com1Log As Boolean = 0
    ''' <summary>
    ''' WithEvents lets Handles clauses elsewhere in the class bind to these ports' events; both
    ''' ports are created with default settings and are not opened here.
    ''' </summary>
    Public WithEvents ComPort1 As New System.IO.Ports.SerialPort()
    Public WithEvents ComPort2 As New System.IO.Ports.SerialPort()
    'Used in Com Debug
    Public trimch() As Char = {vbCr, vbVerticalTab}

    Public QTStatReq As Boolean = 0
    Public PendLenReq As Boolean = 0

    Public FailCnt As Integer = 0
    Public FailCntRFID As Integer = 0
    Public DebugHex As Boolean = False
    Public PrinterClosed As Boolean = False
    Public Supply_feet As Integer = 0
    Public SupplyError As Boolean = True
    Public USBOnLine As Boolean = 0

    Public Per As Double = 0
    Public ClearFF As Boolean = 0
    Public ClearSR As Boolean = 0
    Public ClearPFF As Boolean = 0
    Public EtherCardPresent As String = "0"
    Public PersistOn As Boolean = 0
    Public OSLock As Boolean = 1
    Public ClosedSIDecode As Boolean = 0
    Public IntLenStr As String = "NA"
    Public ShutdownState As Boolean = 0
    Public BatteryIn As Boolean = 0
    Public AutoDriver As Boolean = 0
    Public Supply_feet_prev As Integer = 0
    Public BatDontUse As String = "0" 'Used to trigger I2C Bus update Writing the new Charging current
    Public BatDisabled As Integer = 0
    Public SleepHeavy As Integer = 1
    Public BatteryLowDone As Integer = 0
    Public Boot As Boolean = 1
    Public DL9 As Boolean = 0
    Public MultiPrinters As Boolean = 0
    Public Military As Boolean = 0
    Public PtrChg As Boolean = 0
    Public ErrType As String = "00"

    Public IntSDDrv As String = ""
    'Actual or gauge Dimensions read from Paper Cassette Sticker
    'These numbers are the real media metrics, not what is reported on the front of the cartridge
    Public Rebo15mmLow As Double = 0.545625
    ''' <summary>
    ''' Each Low/High pair is one nominal value scaled by 0.97 and 1.03, a band of plus or minus
    ''' three percent: 0.5625 × 0.97 = 0.545625 and 0.5625 × 1.03 = 0.579375 for this pair, and a
    ''' nominal 1.0 gives the 0.97 to 1.03 pair.
    ''' </summary>
    Public Rebo15mmHigh As Double = 0.579375
    Public Rebo20mmLow As Double = 0.788125
    Public Rebo20mmHigh As Double = 0.836875
    Public Rebo25mmLow As Double = 0.97
    Public Rebo25mmHigh As Double = 1.03
    Public Rebo30mmLow As Double = 1.151875
    Public Rebo30mmHigh As Double = 1.223125
    Public Rebo60mmLow As Double = 2.303750
    Public Rebo60mmHigh As Double = 2.446250
    Public Rebo100mmLow As Double = 3.819375
    Public Rebo100mmHigh As Double = 4.055625
    ''' <summary>
    ''' These Support locations start with a backslash and carry no drive, so they stay relative to
    ''' whatever root is put in front of them; the *Path fields below hold full paths instead.
    ''' </summary>
    Public SupportPic As String = "\DLToro\Support\Support.jpg"
    Public SupportTemplates As String = "\DLToro\Templates"
    Public SupportVideos As String = "\DLToro\Videos"
    Public SupportManuals As String = "\DLToro\Manuals"
    Public SupportHowTos As String = "\DLToro\HowTos"
    Public SupportExamples As String = "\DLToro\Examples"
    Public SupportSymbols As String = "\DLToro\Symbols"
    Public SupportMyDoc As String = "C:\Documents and Settings\Default User\My Documents"
    Public SupportTemplatesPath As String = "C:\Documents and Settings\Default User\My Documents\Templates"
    Public SupportVideosPath As String = "C:\JallaVo\Videos"
    Public SupportManualsPath As String = "C:\JallaVo\Manuals"
    Public SupportHowTosPath As String = "C:\JallaVo\How To's"
    Public SupportExamplesPath As String = "C:\JallaVo\Label Examples"
    Public SupportSymbolsPath As String = "C:\Documents and Settings\Default User\My Documents\DLP Templates and Symbols\Symbols"
    ''' <summary>
    ''' Starts empty; nothing in this part adds to it.
    ''' </summary>
    Public SupportDirs As New List(Of String)()
    ''' <summary>
    ''' Each entry is a display name and an executable path joined by one comma; the first entry
    ''' pairs the localized None text with the word None in place of a path.
    ''' </summary>
    Public SupportAutoLaunch() As String = {My.Resources.None + ",None", _
                                            "NiceLabel,C:\Program Files\EuroPlus\NiceLabel 6\bin\nlabel6.exe", _
                                            "NiceData,C:\Program Files\EuroPlus\NiceLabel 6\bin\ndata6.exe", _
                                            "NiceForm,C:\Program Files\EuroPlus\NiceLabel 6\bin\nform6.exe", _
                                            "SignLab,C:\Program Files\SignLab\SignLab.exe", _
                                            "QuickLabel,C:\Quick-Label\qlab32.exe", _
                                            "TagPrintPro,C:\Program Files\HellermannTyton\TagPrintPro\TagPrint.exe", _
                                            "DuraSuite,C:\Program Files\DuraSuite\DuraSuite.exe", _
                                            "LabelForge,C:\JallaVo\Shell\QT\QTLabel.exe", _
                                            "Label Writer,c:\Program Files\OpenOffice.org 3\program\swriter.exe", _
                                            "Label Draw,c:\Program Files\OpenOffice.org 3\program\sdraw.exe", _
                                            "Label Spreadsheet,c:\Program Files\OpenOffice.org 3\program\scalc.exe", _
                                            "QLabel,c:\Program Files\Godex\QLabel-IV 1.19\EZPro.EXE"}
    ''' <summary>
    ''' Process names are given without the .exe extension, the form that Process.GetProcessesByName
    ''' matches against.
    ''' </summary>
    Public ProcessList() As String = {"soffice", _
                                     "DuraSuite", _
                                     "AcroRd32", _
                                     "QTLabel", _
                                     "nlabel6", _
                                     "nform6", _
                                     "ndata6"}

    Public ReboSystem As Boolean = 0
    Public HT As Boolean = 0
    Public TechSign As Boolean = 0
    Public SI_Slit As Integer = 0
    Public SI_SecColorW As Double = 0
    Public SI_NonCGapW As Double = 0
    Public SI_NonCLen As Double = 0
    Public SI_RollLen As Integer = 0
    Public SI_RollW As Double = 0
    Public SI_RollWPrior As Double = 0
    Public SI_driver_name As String = "Default"
    Public SI_ribbon_name As String = My.Resources.PremB
    Public SI_cut_name As String = My.Resources.Y
    Public SI_TagLength As Integer = 0
    Public SI_Static As Integer = 0
    Public SI_Error As Boolean = 0 'Just creating the variable
    Public SupplyDebug As Boolean = 0

    ''' <summary>
    ''' Both documents are created empty; nodes can only be read after they are loaded, for instance
    ''' from the file paths below.
    ''' </summary>
    Public xSupply As New XmlDocument
    Public xUID As New XmlDocument
    Public xTagUIDFile As String = "C:\JallaVo\Shell\SupplyUID.xml"
    Public xSupplyFile As String = "C:\JallaVo\Shell\SupplyList.xml"
    Public xDL9SupplyFile As String = "C:\JallaVo\Shell\DL9SupplyList.xml"
    Public UIDEnable As Boolean = 0
    Public UIDBoot As Boolean = 1

    '
    ' Custom window messages.
    '
    ' Message ID to send to QT in LParam of QuickView.
    Public MessageS2QT As Integer = RegisterWindowMessage("S2QT")
    ' Message ID to receive from QT in handleMessage(...).   
    Public MessageQT2S As Integer = RegisterWindowMessage("QT2S")
    ' QVS messages received from QT.
    Public MessageS As Integer = RegisterWindowMessage("MSG_ST")
    Public MessageE As Integer = RegisterWindowMessage("MSG_END")
    Public MessageC As Integer = RegisterWindowMessage("MSG_CONT")
    Public time As Integer = 200
    Public Len As String = "0"
    Public SI As String = "57800011802080404038"
    Public sTagUID As String = "0000000000000000"

    Public Status As String = "NA"
    ''' <summary>
    ''' CStr(False) yields the text "False", so ErrStr starts as that word rather than as an empty
    ''' string.
    ''' </summary>
    Public ErrStr As String = CStr(False)
    Public Str As String = ""

    ''' <summary>
    ''' WithEvents lets handlers elsewhere in the class bind to the events raised by this
    ''' BuildString instance.
    ''' </summary>
    Public WithEvents BS As New BuildString()
#End Region

    ''' <summary>
    ''' In VB every field initializer above runs before this constructor body, so the ports, XML
    ''' documents and message IDs already exist when InitializeComponent builds the controls.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is disposed even if disposing the components
        ' throws.
        Try
            ' Only an explicit Dispose call passes True; when disposing is False, components is
            ' left alone and only the base Dispose runs.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
