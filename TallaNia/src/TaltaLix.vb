' Declares the state and native entry points for a Windows Forms window. Two shared wrappers
' forward window-message calls to BuildString, and a large set of Declare functions reach an
' external supply library for CRC calculation, supply property getters and setters. Kernel32
' provides memory copying and power status. The fields hold screen-saver and mouse-inactivity
' values, registry, WMI and reflection handles, default printer names and cached strings, all
' declared without initializers.
Imports System.IO.Ports
Imports System.Xml
Imports System.Threading
Imports Microsoft.Win32
Imports System.Management
Imports System.Runtime.InteropServices
Imports System.Environment
Imports System.Reflection

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class TaltaLix
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handler methods bind to these menu items through Handles clauses, and
    ''' assigning a new item to either field moves those handlers to the new instance.
    ''' </summary>
    Friend WithEvents ToolStripMenuItem19 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem20 As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' Calls the ANSI entry point directly and blocks until the target window has handled the
    ''' message; window handles are passed as Integer, so they must fit in 32 bits.
    ''' </summary>
    Private Declare Function SendMessage Lib "user32.dll" Alias "SendMessageA" (ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As IntPtr) As IntPtr
    ''' <summary>
    ''' Narrows lParam with CInt before forwarding to BuildString.PostMessage, so a value outside
    ''' the Int32 range raises OverflowException instead of being truncated; for example 5000000000
    ''' throws, while 42 passes through unchanged.
    ''' </summary>
    Private Shared Function PostMessage(ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Long) As Integer
        Return BuildString.PostMessage(hwnd, wMsg, wParam, CInt(lParam))
    End Function
    ''' <summary>
    ''' Passes the string straight to BuildString.RegisterWindowMessage and returns its result with
    ''' no checking.
    ''' </summary>
    Private Shared Function RegisterWindowMessage(ByVal lpString As String) As Integer
        Return BuildString.RegisterWindowMessage(lpString)
    End Function
    ''' <summary>
    ''' RtlMoveMemory copies cbCopy bytes from source to destination and tolerates overlapping
    ''' ranges; both pointers must address at least cbCopy valid bytes, since nothing here checks
    ''' them.
    ''' </summary>
    Private Declare Sub CopyMemory Lib "kernel32" Alias "RtlMoveMemory" (ByVal hpvDest As IntPtr, ByVal hpvSource As IntPtr, ByVal cbCopy As IntPtr)

    Private Const HWND_BROADCAST As Long = &HFFFF ' broadcast to all windows 
    ''' <summary>
    ''' Declare statements without a charset marshal String arguments as ANSI, so mes reaches the
    ''' library as a null-terminated byte string, and nBytes tells the library how many of those
    ''' bytes to use.
    ''' </summary>
    Public Declare Function crcSlow Lib "c:\JallaVo\Shell\Drivers\supplyc.dll" (ByVal mes As String, ByVal nBytes As Int32) As Int32
    Public Declare Function crcFast Lib "c:\JallaVo\Shell\Drivers\supplyc.dll" (ByVal mes As String, ByVal nBytes As Int32) As Int32
    Public Declare Function getFormat Lib "c:\JallaVo\Shell\Drivers\supplyc.dll" () As Int32
    Public Declare Function getSecondaryColor Lib "c:\JallaVo\Shell\Drivers\supplyc.dll" () As Int32
    Public Declare Function getSlit Lib "c:\JallaVo\Shell\Drivers\supplyc.dll" () As Int32
    Public Declare Function getSecColorWidthFrac Lib "c:\JallaVo\Shell\Drivers\supplyc.dll" () As Int32
    Public Declare Function getSecColorWidthInches Lib "c:\JallaVo\Shell\Drivers\supplyc.dll" () As Int32
    Public Declare Sub calcCrc Lib "c:\JallaVo\Shell\Drivers\supplyc.dll" (ByVal len As Int32)
    ''' <summary>
    ''' StringBuf and bufLen travel together, so bufLen has to agree with the length of the string
    ''' passed in.
    ''' </summary>
    Public Declare Sub initSupply Lib "c:\JallaVo\Shell\Drivers\supplyc.dll" (ByVal StringBuf As String, ByVal bufLen As Int32)
    Public Declare Function getVersion Lib "c:\JallaVo\Shell\Drivers\supplyc.dll" () As Int32
    Public Declare Function compareCrc Lib "c:\JallaVo\Shell\Drivers\supplyc.dll" (ByVal storedCrc As Int32, ByVal StringBuf As String) As Int32
    ''' <summary>
    ''' The parameterless getters here and above can only return values held inside the library
    ''' itself, because nothing is passed to them from this class.
    ''' </summary>
    Public Declare Function getNonContiguousGapWidth Lib "c:\JallaVo\Shell\Drivers\supplyc.dll" () As Int32
    Public Declare Function getNonContinuousLengthFrac Lib "c:\JallaVo\Shell\Drivers\supplyc.dll" () As Int32
    Public Declare Function getNonContinuousLengthInt Lib "c:\JallaVo\Shell\Drivers\supplyc.dll" () As Int32
    Public Declare Function getColor Lib "c:\JallaVo\Shell\Drivers\supplyc.dll" () As Int32
    Public Declare Function getMaterialType Lib "c:\JallaVo\Shell\Drivers\supplyc.dll" () As Int32
    Public Declare Function getRollWidthFrac Lib "c:\JallaVo\Shell\Drivers\supplyc.dll" () As Int32
    Public Declare Function getRollLengthFeet Lib "c:\JallaVo\Shell\Drivers\supplyc.dll" () As Int32
    Public Declare Function getRollWidthInches Lib "c:\JallaVo\Shell\Drivers\supplyc.dll" () As Int32
    Public Declare Function getCrc Lib "c:\JallaVo\Shell\Drivers\supplyc.dll" () As Int32
    Public Declare Sub testBarr Lib "c:\JallaVo\Shell\Drivers\supplyc.dll" ()
    Public Declare Sub crcInit Lib "c:\JallaVo\Shell\Drivers\supplyc.dll" ()
    ''' <summary>
    ''' These string results are converted by the custom marshaler TallaNia.MarshalPtrToUtf8 rather
    ''' than by the default ANSI string marshaling used for strmsg and passStr.
    ''' </summary>
    Public Declare Function getSecColorStr Lib "c:\JallaVo\Shell\Drivers\supplyc.dll" () As <MarshalAs(UnmanagedType.CustomMarshaler, MarshalType:="TallaNia.MarshalPtrToUtf8")> String
    Public Declare Function getColorStr Lib "c:\JallaVo\Shell\Drivers\supplyc.dll" () As <MarshalAs(UnmanagedType.CustomMarshaler, MarshalType:="TallaNia.MarshalPtrToUtf8")> String
    Public Declare Function getMaterialTypeStr Lib "c:\JallaVo\Shell\Drivers\supplyc.dll" () As <MarshalAs(UnmanagedType.CustomMarshaler, MarshalType:="TallaNia.MarshalPtrToUtf8")> String
    Public Declare Function getFormatStr Lib "c:\JallaVo\Shell\Drivers\supplyc.dll" () As <MarshalAs(UnmanagedType.CustomMarshaler, MarshalType:="TallaNia.MarshalPtrToUtf8")> String
    Public Declare Function getRibbonStr Lib "c:\JallaVo\Shell\Drivers\supplyc.dll" () As <MarshalAs(UnmanagedType.CustomMarshaler, MarshalType:="TallaNia.MarshalPtrToUtf8")> String
    Public Declare Function getDrvStr Lib "c:\JallaVo\Shell\Drivers\supplyc.dll" () As <MarshalAs(UnmanagedType.CustomMarshaler, MarshalType:="TallaNia.MarshalPtrToUtf8")> String
    Public Declare Function getDrvName Lib "c:\JallaVo\Shell\Drivers\supplyc.dll" () As <MarshalAs(UnmanagedType.CustomMarshaler, MarshalType:="TallaNia.MarshalPtrToUtf8")> String
    Public Declare Sub setRibbonStr Lib "c:\JallaVo\Shell\Drivers\supplyc.dll" (ByVal StringBuf As String)
    Public Declare Function strmsg Lib "c:\JallaVo\Shell\Drivers\supplyc.dll" (ByVal filename As String) As String
    Public Declare Sub initTrimSupply Lib "c:\JallaVo\Shell\Drivers\supplyc.dll" (ByVal StringBuf As String, ByVal bufLen As Int32)
    Public Declare Function passStr Lib "c:\JallaVo\Shell\Drivers\supplyc.dll" () As String
    ''' <summary>
    ''' Parameters written without ByVal or ByRef default to ByVal in Visual Basic, so each setter
    ''' hands the library a copy of the integer.
    ''' </summary>
    Public Declare Sub setFormat Lib "c:\JallaVo\Shell\Drivers\supplyc.dll" (val As Int32)
    Public Declare Sub setMaterial Lib "c:\JallaVo\Shell\Drivers\supplyc.dll" (val As Int32)
    Public Declare Sub setColor Lib "c:\JallaVo\Shell\Drivers\supplyc.dll" (val As Int32)
    Public Declare Sub setWidth Lib "c:\JallaVo\Shell\Drivers\supplyc.dll" (val As Int32)
    Public Declare Function getSIVersion Lib "c:\JallaVo\Shell\Drivers\supplyc.dll" () As <MarshalAs(UnmanagedType.CustomMarshaler, MarshalType:="TallaNia.MarshalPtrToUtf8")> String
    Public Declare Function getShockWarning Lib "c:\JallaVo\Shell\Drivers\supplyc.dll" () As Int32
    Public Declare Function getTagLength Lib "c:\JallaVo\Shell\Drivers\supplyc.dll" () As Int32
    Public Declare Function getContinuous Lib "c:\JallaVo\Shell\Drivers\supplyc.dll" () As Int32
    Public Declare Sub setBatteryState Lib "c:\JallaVo\Shell\Drivers\supplyc.dll" (val As Int32)
    Public Declare Sub setCurrentLanguage Lib "c:\JallaVo\Shell\Drivers\supplyc.dll" (val As Int32)

    ''' <summary>
    ''' SetLastError keeps the Win32 error code so Marshal.GetLastWin32Error can report why a False
    ''' return occurred; the result structure is filled through the ByRef argument.
    ''' </summary>
    <DllImport("kernel32.dll", CharSet:=CharSet.Auto, SetLastError:=True)>
    Private Shared Function GetSystemPowerStatus(ByRef lpSystemPowerStatus As SYSTEM_POWER_STATUS) As Boolean
    End Function

    Public Const SEC60 As Integer = 60
    ''' <summary>
    ''' Target buffer for GetSystemPowerStatus; being a structure, it is overwritten in place by
    ''' each call.
    ''' </summary>
    Private sps As SYSTEM_POWER_STATUS
    Public ScreenSaverActive As Integer
    Public ScreenSaveTimeOut As Integer
    Public LastMousePosition As Point
    Public MouseKBInactive As Integer
    ''' <summary>
    ''' Holds an open registry key handle and stays Nothing until something assigns it.
    ''' </summary>
    Public PassWd As Microsoft.Win32.RegistryKey
    Public UserLoginName As String
    Public Wallpaper As String
    ''' <summary>
    ''' WMI types from System.Management: the searcher runs a query, results holds a collection of
    ''' management objects and printer holds a single one.
    ''' </summary>
    Public search As ManagementObjectSearcher
    Public results As ManagementObjectCollection
    Public printer As ManagementObject
    ''' <summary>
    ''' Reflection handle to an assembly, Nothing until assigned.
    ''' </summary>
    Private pic As Assembly
    Public scanScreen As Screen
    Public strtmp As String
    Public DefPtrName As String
    Public DefPtrDrvName As String
    Private Tmp As String
    ''' <summary>
    ''' Declared without bounds, so the array is Nothing until something assigns or ReDims it, and
    ''' indexing it before then throws NullReferenceException.
    ''' </summary>
    Private strArray() As String
    ''' <summary>
    ''' Plain strings named after the getFormatStr, getSecColorStr, getColorStr and
    ''' getMaterialTypeStr results; each starts as Nothing.
    ''' </summary>
    Public SI_FormatStr As String
    Public SI_SecColorStr As String
    Public SI_ColorStr As String
    Public SI_MatTypeStr As String
    Public RibbonList As String
    Public DriverList As String
    Public response As String
    Public response2 As String

End Class
