Imports System.IO
Imports Microsoft.Win32

''' <summary>The bar's jobs, each through its own handlers and dialogs.</summary>
Public Class Jobs

    ''' <summary>
    ''' Supply codes given to TaltaLix.SI by the dialog tests. The decoded values asserted below
    ''' (the Continuous driver name, 2.5 for SI_RollWPrior, and Blank Rectangle, 1.000in x 1.500 in,
    ''' Paper) rest on these exact digits.
    ''' </summary>
    Const Continuous As String = "01010800208100100000"
    Const DieCutPaper As String = "09370100100050010802"
    ''' <summary>
    ''' The hive name leads the path, which is the form Registry.GetValue and SetValue take. The
    ''' tests read EnableLogin and DB from this key.
    ''' </summary>
    Const OS As String = "HKEY_LOCAL_MACHINE\Software\JallaVo\OS"

    ''' <summary>
    ''' CreateSubKey opens the key writable and creates it if absent, so a fresh registry still
    ''' gives a usable key. Each call returns a new RegistryKey, and none is closed here.
    ''' </summary>
    Private Shared Function Users() As RegistryKey
        Return Registry.LocalMachine.CreateSubKey("Software\JallaVo\Password")
    End Function

    Private Shared Sub Click(ByVal item As String)
        ' Fetches the named bar member, casts it to ToolStripItem and raises Click through
        ' PerformClick. A member of another type fails the cast.
        CType(Member(Bar(), item), ToolStripItem).PerformClick()
    End Sub

    <Fact>
    Sub StartsFullWidthWithClockAfterTheStartupChecks()
        ' The True argument lets Activator use a non-public constructor.
        Dim app As Object = Activator.CreateInstance(GetType(TallaNia.TaltaLix).Assembly.GetType("TallaNia.My.MyApplication"), True)
        Dim home As String = Environment.CurrentDirectory
        ' A new random temp folder becomes the current directory, and the Finally restores the
        ' previous one even when an assertion fails.
        Dim root As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        Environment.CurrentDirectory = root
        Try
            ' On the first startup the library file is absent, and exactly one message, titled
            ' TallaNia, reports it.
            Dim missing = Answer(Sub() Call_(app, "MyApplication_Startup", Nothing, Nothing))
            Assert.Equal({"TallaNia|No file SupplyDLL"}, missing)
            ' The library's Windows path is one file name here (FileStream would split it).
            Process.Start("touch", "'C:\JallaVo\Shell\Drivers\supplyc.dll'").WaitForExit()
            ' Once the file exists a second startup reports nothing. It has also created the tags
            ' folder and the Password key.
            Assert.Empty(Answer(Sub() Call_(app, "MyApplication_Startup", Nothing, Nothing)))
            Assert.True(Directory.Exists("C:/Documents and Settings/Default User/My Documents/MC Tags"))
            Assert.NotNull(Registry.LocalMachine.OpenSubKey("Software\JallaVo\Password"))
        Finally
            Environment.CurrentDirectory = home
        End Try

        Dim b = Bar()
        b.Show()
        Try
            ' The bar spans the primary screen and Timer3 runs. Timer1_Tick is called directly, so
            ' the clock button's text can be compared with the current time in the DispHour
            ' format.
            Assert.Equal(Screen.PrimaryScreen.Bounds.Width, b.Width)
            Assert.True(b.Timer3.Enabled)
            Call_(b, "Timer1_Tick", Nothing, EventArgs.Empty)
            Assert.Equal(Date.Now.ToString(b.DispHour), CType(Member(b, "ToolStripButton6"), ToolStripItem).Text)
            ' The Debug form's list must hold the COM1 open line.
            Assert.Contains("T COM1 Open", CType(Ctl(Form("Debug"), "ListBox1"), ListBox).Items.Cast(Of String))
        Finally
            b.Close()
        End Try
    End Sub

    <Fact>
    Sub LaunchersAndTemplatesReportAMissingProgram()
        ' An empty supply code is loaded first. Each click must then report one error naming the
        ' full command line that could not start.
        Bar().LoadSupply("")
        Dim seen = Answer(Sub() Click("ILS"))
        Assert.Equal({" Error|Could not start program C:\Program Files\DuraSuite\DuraSuite.exe"}, seen)
        seen = Answer(Sub() Click("InchLabelToolStripMenuItem1"))
        Assert.Equal({" Error|Could not start program explorer.exe /e, ::{450d8fba-ad25-11d0-98a8-0800361b1103}\DLP Templates and Symbols\1 Inch"}, seen)
    End Sub

    ''' <summary>
    ''' dup and dup2 come from the C library and act on OS file descriptors, so they redirect
    ''' descriptor 1 itself and not only .NET's Console writer.
    ''' </summary>
    Private Declare Function dup Lib "libc" (ByVal fd As Integer) As Integer
    Private Declare Function dup2 Lib "libc" (ByVal fd As Integer, ByVal fd2 As Integer) As Integer

    <Fact>
    Sub PrinterPropertiesListsTheDefaultQueueAndTheBarStays()
        ' As start-tallania: the rundll32 stand-in first on PATH. It writes to the bar's standard
        ' output, a file while the menu item runs.
        Dim stub As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../stubs/rundll32"))
        ' Prepending puts this directory ahead of every other PATH entry. The colon separator is
        ' the Unix form.
        Environment.SetEnvironmentVariable("PATH", stub & ":" & Environment.GetEnvironmentVariable("PATH"))
        Dim output As String = Path.GetTempFileName()
        ' dup keeps a copy of the original standard output. Without the dup2 in Finally, later
        ' output would keep going to the temp file.
        Dim stdout As Integer = dup(1)
        Using f As New FileStream(output, FileMode.Open)
            dup2(CInt(f.SafeFileHandle.DangerousGetHandle()), 1)
            Try
                Click("ToolStripMenuItem10")
                Dim waited As Integer = 0
                ' Polls up to 100 times at 100 ms, about 10 seconds, until the file has content.
                ' The test goes on after that even if nothing arrived.
                Do While f.Length = 0 AndAlso waited < 100
                    Threading.Thread.Sleep(100) : waited += 1
                Loop
            Finally
                dup2(stdout, 1)
            End Try
        End Using
        Assert.False(Bar().IsDisposed)
        ' The bar must survive the launch. The output must begin with the default queue's name as
        ' DefaultPrinterName reports it.
        Assert.StartsWith("printer " & TallaNia.TaltaLix.DefaultPrinterName() & " is ", File.ReadAllText(output))
    End Sub

    <Fact>
    Sub UsersAreAddedChangedAndDeleted()
        Dim b = Bar()
        ' Starts from an empty user list. Users reopens the key on every call.
        For Each name In Users().GetValueNames() : Users().DeleteValue(name) : Next
        ' Adds anna with a matching confirmation. The stored value must be GetHash of the
        ' password, not the text, and EnableLogin becomes 1.
        Answer(Sub() Click("AddUserToolStripMenuItem"), Fill("Button1", "TextBox1", "anna", "TextBox2", "pw1", "TextBox3", "pw1"))
        Assert.Equal(b.GetHash("pw1"), Users().GetValue("anna"))
        Assert.Equal("1", Registry.GetValue(OS, "EnableLogin", Nothing))

        ' The logon filler answers the login that the password change demands first. The new
        ' password is then typed twice.
        Dim logOn = Fill("OK", "UsernameTextBox", "anna", "PasswordTextBox", "pw1")
        Answer(Sub() Click("ToolStripMenuItem4"), logOn, Fill("Button1", "TextBox1", "pw2", "TextBox3", "pw2"))
        Assert.Equal(b.GetHash("pw2"), Users().GetValue("anna"))

        ' Removing the last user empties the key, sets EnableLogin back to 0 and hides the delete
        ' item.
        Answer(Sub() Click("ToolStripMenuItem3"), Fill("OK", "UsernameTextBox", "anna", "PasswordTextBox", "pw2"), Fill("OK_Button"))
        Assert.Empty(Users().GetValueNames())
        Assert.Equal("0", Registry.GetValue(OS, "EnableLogin", Nothing))
        Assert.False(CType(Member(b, "ToolStripMenuItem3"), ToolStripItem).Visible)
    End Sub

    <Fact>
    Sub LoginIsSwitchedAndTheLockedStationTakesOnlyTheRightPassword()
        Dim b = Bar()
        ' From 0, one click sets 1 and changes the caption. A second click returns the value to 0.
        Registry.SetValue(OS, "EnableLogin", "0")
        Click("EnableLoginToolStripMenuItem")
        Assert.Equal("1", Registry.GetValue(OS, "EnableLogin", Nothing))
        Assert.Equal("Disable Login", CType(Member(b, "EnableLoginToolStripMenuItem"), ToolStripItem).Text)
        Click("EnableLoginToolStripMenuItem")
        Assert.Equal("0", Registry.GetValue(OS, "EnableLogin", Nothing))

        ' ben's hash is stored directly, without the add-user dialog.
        Users().SetValue("ben", b.GetHash("pw"))
        b.SetScreenSize()
        Dim wrong = Fill("OK", "UsernameTextBox", "ben", "PasswordTextBox", "nope")
        Dim message As String = Nothing
        ' The second login form must show the Invalid password text from the wrong try before it
        ' gets the right password. Exactly two forms appear, Locked ends at 0 and ben is logged
        ' in.
        Dim right As Action(Of Form) = Sub(f)
                                           message = Ctl(f, "Label1").Text
                                           Fill("OK", "PasswordTextBox", "pw")(f)
                                       End Sub
        Assert.Equal(2, Answer(Sub() b.CompLock(), wrong, right).Count)
        Assert.Equal("Invalid password", message)
        Assert.Equal(0, b.Locked)
        Assert.Equal("ben", b.UserLoginName)
    End Sub

    <Fact>
    Sub PrinterDialogKeepsRibbonDriverMediaAndCut()
        Dim b = Bar()
        ' Both the ribbon and the cut choice are set from the dialog. The driver name and 2.5 for
        ' SI_RollWPrior come from the Continuous code.
        b.PrinterError = False
        b.SI = Continuous
        Answer(Sub() b.PrinterDialog(False), Fill("Button1", "ComboBox2", "Petro", "ComboBox5", "N"))
        Assert.Equal({"Petro", "Continuous", "N"}, {b.SI_ribbon_name, b.SI_driver_name, b.SI_cut_name})
        Assert.Equal(2.5, b.SI_RollWPrior)

        Dim shown As String() = Nothing
        ' Reopening the dialog must show the kept values in its four combo boxes.
        Answer(Sub() b.PrinterDialog(False), Sub(f) shown = {"ComboBox2", "ComboBox3", "ComboBox4", "ComboBox5"}.Select(Function(c) Ctl(f, c).Text).ToArray())
        Assert.Equal({"Petro", "Continuous", "Continuous", "N"}, shown)
    End Sub

    <Fact>
    Sub SupplyDialogShowsTheDecodedSupply()
        Dim b = Bar()
        ' Both error flags are cleared before the toolbar button opens the supply dialog, whose
        ' labels show the die-cut code decoded.
        b.SupplyError = False
        b.PrinterError = False
        b.SI = DieCutPaper
        Dim shown As String() = Nothing
        Answer(Sub() Click("ToolStripButton3"), Sub(f) shown = {"Label14", "Label8", "Label18"}.Select(Function(c) Ctl(f, c).Text).ToArray())
        Assert.Equal({"Blank Rectangle", "1.000in x 1.500 in", "Paper"}, shown)
    End Sub

    <Fact>
    Sub AboutShowsTheVersionsAndTheServiceScreensStayBehindThePassword()
        Dim si As String = Nothing
        ' After the About form's SI label is read, a click on Label2 asks for a service login. A
        ' wrong password leaves LoginCtl showing Invalid password and Init hidden.
        Answer(Sub() Click("GPAnimate"), Sub(f)
                                             si = Ctl(f, "Label5").Text
                                             Call_(Ctl(f, "Label2"), "OnClick", EventArgs.Empty)
                                         End Sub, Fill("OK", "UsernameTextBox", "tech", "PasswordTextBox", "guess"))
        Assert.Equal("SI: 1.0 stand-in", si)
        Assert.Equal("Invalid password", Ctl(Form("LoginCtl"), "Label1").Text)
        Assert.False(Form("Init").Visible)

        Form("Init").Show()
        ' Button22 on Init must leave DB set to 1 in the OS key.
        CType(Ctl(Form("Init"), "Button22"), Button).PerformClick()
        Form("Init").Close()
        Assert.Equal("1", Registry.GetValue(OS, "DB", Nothing))
    End Sub

    <Fact>
    Sub ShutdownDialogTellsTheBoardOnce()
        Dim b = Bar()
        b.ShutdownState = False
        ' Button3 confirms the shutdown. Exactly one form appears, ShutdownState becomes True and
        ' the COM2 line is logged.
        Assert.Single(Answer(Sub() Click("Shutdown"), Fill("Button3")))
        Assert.True(b.ShutdownState)
        Assert.Contains("T Shutdown COM2", CType(Ctl(Form("Debug"), "ListBox1"), ListBox).Items.Cast(Of String))
    End Sub

    <Fact>
    Sub SuspendRunsTheSleepSteps()
        Dim b = Bar()
        ' The flag starts False, so only the suspend handling can set it.
        b.ClosedSIDecode = False
        ' WM_POWERBROADCAST with PBT_APMSUSPEND, as Windows sends it before sleeping.
        Call_(b, "WndProc", Message.Create(b.Handle, &H218, New IntPtr(4), IntPtr.Zero))
        ' DoEvents processes pending messages before the flag is checked.
        Application.DoEvents()
        Assert.True(b.ClosedSIDecode)
    End Sub

End Class
