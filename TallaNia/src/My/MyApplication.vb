' Runs the application's startup, shutdown and unhandled-exception routines for a shell program
' that drives two serial ports through the TaltaLix form. The startup routine checks for a driver
' library, ensures a registry key and four document folders, and records on the form the drive
' that holds the internal image file. Shutdown sends a single "o" line over COM2, guarded by the
' form's ShutdownState flag, and then closes both ports. An unhandled exception closes the ports
' and then calls the form's ShellChk with a launcher path.
Option Strict On
Option Explicit On

Imports Microsoft.Win32

Namespace My
    Partial Friend Class MyApplication

        Private SupplyDLL As String = "C:\JallaVo\Shell\Drivers\supplyc.dll"
        Private IntSDFile As String = "\Image\int_img"
        Private User As String = "Default User"
        ''' <summary>
        ''' These paths are built from User when the fields are initialised, so assigning User later
        ''' does not change them.
        ''' </summary>
        Private MilDir As String = "C:\Documents and Settings\" & User & "\My Documents\MC Tags"
        Private MySym As String = "C:\Documents and Settings\" & User & "\My Documents\My Symbols"
        Private MyTemp As String = "C:\Documents and Settings\" & User & "\My Documents\My Templates"
        Private GPTemp As String = "C:\Documents and Settings\" & User & "\My Documents\DLP Templates and Symbols"
        Private LangTemp As String = "en"
        Private temp As String = ""
        Private strArray() As String
        ''' <summary>
        ''' Set to True only when the supply library is missing; it is public so that other code can
        ''' read the result of the check.
        ''' </summary>
        Public SI_Error As Boolean = False

        Enum CloseOptions
            LogingOff = 0
            Shutdown = 1
            Reboot = 2
        End Enum

        ''' <summary>
        ''' Checks that the supply library is in place, creates the user's document folders and
        ''' finds the drive that holds the internal image, before the bar is shown.
        ''' </summary>
        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs)
            ' A missing library only sets the flag and shows a message, and startup continues.
            If Not My.Computer.FileSystem.FileExists(SupplyDLL) Then
                SI_Error = True
                MsgBox(My.Resources.NoFi & " SupplyDLL")
            End If
            ' The users' store: the user menus read its value count and expect the key.
            My.Computer.Registry.LocalMachine.CreateSubKey("Software\JallaVo\Password").Close()
            For Each dir As String In {MilDir, MySym, MyTemp, GPTemp}
                Try
                    My.Computer.FileSystem.CreateDirectory(dir)
                Catch
                    ' Every folder path contains "My Documents", so IndexOf never returns -1 here.
                    ' For example, the message ends with "My Documents\MC Tags".
                    MsgBox(My.Resources.CouldNC & " " & dir.Substring(dir.IndexOf("My Documents")))
                End Try
            Next
            For Each drv As IO.DriveInfo In IO.DriveInfo.GetDrives()
                ' For example, "D:\" is trimmed to "D:", giving "D:\Image\int_img". The loop does
                ' not stop at a match, so the last ready drive that matches wins.
                If drv.IsReady AndAlso My.Computer.FileSystem.FileExists(drv.Name.TrimEnd("\"c) & IntSDFile) Then
                    My.Forms.TaltaLix.IntSDDrv = drv.Name.TrimEnd("\"c)
                End If
            Next
        End Sub

        Private Sub MyApplication_Shutdown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shutdown
            ' The flag makes sure the "o" line plus CR LF is sent at most once.
            If My.Forms.TaltaLix.ShutdownState = False Then
                My.Forms.TaltaLix.ShutdownState = True
                If My.Forms.TaltaLix.ComPort2.IsOpen = True Then
                    My.Forms.TaltaLix.ComPort2.Write("o" & Chr(13) & Chr(10))
                End If
            End If
            ' Both ports are closed whatever the flag's value. A close failure is shown on the
            ' form instead of being raised.
            If My.Forms.TaltaLix.ComPort2.IsOpen = True Then
                Try
                    My.Forms.TaltaLix.ComPort2.Close()
                Catch
                    My.Forms.TaltaLix.Display("COM2 Shutdown")
                End Try
            End If
            If My.Forms.TaltaLix.ComPort1.IsOpen = True Then
                Try
                    My.Forms.TaltaLix.ComPort1.Close()
                Catch
                    My.Forms.TaltaLix.Display("COM1 Shutdown")
                End Try
            End If
        End Sub


        Private Sub MyApplication_UnhandledException(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
            If My.Forms.TaltaLix.ComPort2.IsOpen = True Then
                Try
                    My.Forms.TaltaLix.ComPort2.Close()
                Catch
                    My.Forms.TaltaLix.Display("COM2 Shutdown")
                End Try
            End If
            If My.Forms.TaltaLix.ComPort1.IsOpen = True Then
                Try
                    My.Forms.TaltaLix.ComPort1.Close()
                Catch
                    My.Forms.TaltaLix.Display("COM1 Shutdown")
                End Try
            End If

            ' ShellChk is called only after both ports have been closed.
            My.Forms.TaltaLix.ShellChk("c:\JallaVo\Shell\GPLaunch.exe", 1)

        End Sub

    End Class

End Namespace
