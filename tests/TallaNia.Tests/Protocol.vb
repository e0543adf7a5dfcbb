''' <summary>
''' The printer and board protocol: the lines COM1 and COM2 would deliver go through the bar's own
''' parser (the ports cannot open under Mono), and the window-message string channel.
''' </summary>
Public Class Protocol

    Const Continuous As String = "01010800208100100000"

    ''' <summary>
    ''' Item tooltips are reached by reflection through Member, because the bar's toolstrip items
    ''' are not public.
    ''' </summary>
    Private Shared Function Tip(ByVal item As String) As String
        Return CType(Member(Bar(), item), ToolStripItem).ToolTipText
    End Function

    <Fact>
    Sub StatusCodesAreDecodedAndAHeldErrorWaitsForTheClearCode()
        Dim b = Bar()
        Receive("~S,STATUSRES,00")
        Assert.False(b.PrinterError)
        Assert.Equal("Printer ready", Tip("ToolStripButton1"))

        ' Code 31 sets ErrType and fills both the tooltip and the PtrOff label with the same text,
        ' and sets both SupplyError and ClearSR.
        Receive("~S,STATUSRES,31")
        Assert.Equal({"31", "Supply out: load supply", "Supply out: load supply"}, {b.ErrType, Tip("ToolStripButton1"), Ctl(Form("PtrOff"), "Label1").Text})
        Assert.True(b.SupplyError And b.ClearSR)

        ' A held error is not replaced by another status code: after 31, code 04 leaves ErrType at
        ' "31".
        Receive("~S,STATUSRES,04")
        Assert.Equal("31", b.ErrType)

        Receive("~S,STATUSRES,00")
        ' Only after 00 clears the held error does an ERR alert take over; it opens exactly one
        ' modal window, which Answer closes by default, and it leaves ErrType as "01,02," with its
        ' trailing comma.
        Dim seen = Answer(Sub() Receive("~A,ERR,01,02"))
        Assert.Single(seen)
        Assert.Equal({"01,02,", "Insert the supply and calibrate"}, {b.ErrType, Ctl(Form("PtrOff"), "Label1").Text})

        Receive("~S,STATUSRES,00")
        Receive("~S,STATUSRES,77")
        Assert.Equal("31c", b.ErrType)
    End Sub

    <Fact>
    Sub SupplyInformationIsDecodedAndTheRfidLengthGivesTheLevel()
        Dim b = Bar()
        Receive("~S,STATUSRES,00")
        b.BatteryIn = False
        b.SI_RollWPrior = 0
        b.ClosedSIDecode = True
        ' A roll wider than 0.7 in after a narrow one asks for the printer settings.
        Assert.Single(Answer(Sub() Receive("SIRES," & Continuous), Fill("Button1")))
        Assert.Equal({"Continuous Solid", "Yellow", "Premium Vinyl"}, {b.SI_FormatStr, b.SI_ColorStr, b.SI_MatTypeStr})
        Assert.Equal({2.5, 100.0}, {b.SI_RollW, CDbl(b.SI_RollLen)})
        Assert.Equal("Continuous", b.SI_driver_name)

        ' 27432 mm left of a 100 ft roll: 90 ft.
        Receive("~S,RFIDRES,27432")
        Assert.Equal(90, b.Supply_feet)
        Assert.Equal("Supply 90%", Tip("ToolStripButton3"))
        ' 7620 mm is 25 ft, which is 25% of the 100 ft roll.
        Receive("~S,RFIDRES,7620")
        Assert.Equal("Supply 25%", Tip("ToolStripButton3"))
    End Sub

    <Fact>
    Sub AnUnsupportedSupplySaysSoAndAsksForTheDriver()
        Dim b = Bar()
        Receive("~S,STATUSRES,00")
        b.BatteryIn = False
        b.ClosedSIDecode = True
        Dim supply As String = Nothing
        ' The first responder reads Label2 and closes that window; Fill then answers the second
        ' window with Button2.
        Answer(Sub() Receive("SIRES,99999999999999999999"), Sub(f)
                                                                 supply = Ctl(f, "Label2").Text
                                                                 f.Close()
                                                             End Sub, Fill("Button2"))
        Assert.Equal("Supply Undefined", supply)
        Assert.False(b.SI_Error)
    End Sub

    <Fact>
    Sub MissingReadsAreRetriedThreeTimesThenReportedEmpty()
        Dim b = Bar()
        Receive("~S,STATUSRES,00")
        b.FailCnt = 0
        ' Each plain "Read Failed" only raises FailCnt by one, so ErrType stays "00" through all
        ' three.
        For i As Integer = 1 To 3
            Receive("Read Failed")
            Assert.Equal(i, b.FailCnt)
        Next
        Assert.Equal("00", b.ErrType)
        ' The quoted form is the one that reports the supply as empty.
        Receive("""Read Failed""")
        Assert.Equal("31c", b.ErrType)
        Assert.Equal("Load supply", Tip("ToolStripButton3"))
    End Sub

    <Fact>
    Sub BoardSettingsAndBatteryLevels()
        Dim b = Bar()
        ' The board flags are kept and compared as strings.
        Receive("R,8,1")
        Receive("R,9,0")
        Assert.Equal({"1", "0"}, {b.EtherCardPresent, b.BatDontUse})

        b.LoadSupply(Continuous)
        b.Boot = False
        b.BatDisplay("b5")
        Assert.Equal({"True", "Supply 100%"}, {CStr(b.BatteryIn), Tip("Bat")})
        b.BatDisplay("b1")
        ' Level b1 also shows the BatteryOut window at (0, 536).
        Assert.Equal({"Charge the battery", "0, 536"}, {Tip("Bat"), Form("BatteryOut").Location.X & ", " & Form("BatteryOut").Location.Y})
        Assert.True(Form("BatteryOut").Visible)
        b.BatDisplay("b0")
        ' Level b0 clears BatteryIn and hides the Bat item.
        Assert.False(b.BatteryIn Or CType(Member(b, "Bat"), ToolStripItem).Visible)
        Assert.False(Form("BatteryOut").Visible)
    End Sub

    ''' <summary>Records what PostString would post.</summary>
    Private Class Recorder
        Inherits TallaNia.BuildString
        Public Posted As New List(Of Integer())
        ''' <summary>
        ''' Instead of posting a window message, the override keeps each call's four arguments in
        ''' order.
        ''' </summary>
        Protected Overrides Sub Post(ByVal hwnd As Integer, ByVal msg As Integer, ByVal w As Integer, ByVal l As Integer)
            Posted.Add({hwnd, msg, w, l})
        End Sub
    End Class

    <Fact>
    Sub StringsTravelAsStartContinueEndMessagesAndArriveInTheLog()
        Dim b = Bar()
        Dim r As New Recorder
        ' "Aé" is three UTF-8 bytes, so one start message, two continue messages and an end
        ' message are expected, with the end message carrying 0.
        r.PostString(&HFFFF, 0, 0, "Aé")
        Dim bytes = System.Text.Encoding.UTF8.GetBytes("Aé")
        Assert.Equal({
            New Integer() {&HFFFF, b.MessageS, 0, bytes(0)},
            New Integer() {&HFFFF, b.MessageC, 0, bytes(1)},
            New Integer() {&HFFFF, b.MessageC, 0, bytes(2)},
            New Integer() {&HFFFF, b.MessageE, 0, 0}}, r.Posted)
        ' The three message numbers must differ, or the receiver could not tell start, continue
        ' and end apart.
        Assert.Equal(3, {b.MessageS, b.MessageC, b.MessageE}.Distinct().Count())

        For Each m In r.Posted
            ' Only the fourth recorded value is handed on, and the string is then expected as the
            ' first entry of the Debug list.
            b.BS.i(New IntPtr(m(3)))
        Next
        Assert.Equal("Aé", CType(Ctl(Form("Debug"), "ListBox1"), ListBox).Items(0))
    End Sub

End Class
