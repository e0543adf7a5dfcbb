' Handles the supply and tag side of the main form: it fills the init and DL9 width pickers,
' decodes a supply string into the shared SI_ fields, and shows those fields on the Supply and
' WriteStation forms. PrinterDialog drives the sequence, loading the supply and then either asking
' the user or applying the driver automatically. SupplyDiag only reads SI_ values, so it shows
' whatever LoadSupply last stored. The XML routines keep two files in step: a supply file whose
' part numbers each hold a counter, and a tag file that records, for each tag ID, its supply code
' and a remaining length that UIDDecLen reduces.
Imports TallaNia.PrinterControlsV2
Imports TallaNia.XPP
Imports TallaNia.TallaNia
Imports System.IO.Ports
Imports System.IO
Imports System.Security.Permissions
Imports System.Management
Imports System.Net.Sockets
Imports System.Xml
Imports TallaNia.GPTag


Partial Public Class TaltaLix
    Inherits System.Windows.Forms.Form

#Region "XPP Event Handlers"

#End Region

#Region "USB Com Port1"
#End Region

#Region "Secure ELMERIA Protection"


#End Region


    ''' <summary>
    ''' Resets both Init combo boxes to fixed offset lists: ComboBox5 gets whole steps from 5 down
    ''' to -5, and ComboBox1 gets quarter steps from 0.75 down to -0.75. Both start at "0".
    ''' </summary>
    Sub LoadInitForm()
        Dim item
        Dim a As String
        Dim itemArray1() As String = {"5", "4", "3", "2", "1", "0", "-1", "-2", "-3", "-4", "-5"}
        Dim itemArray2() As String = {"0.75", "0.5", "0.25", "0", "-0.25", "-0.5", "-0.75"}

        ' RemoveAt(0) is called until Count reaches zero, because item never moves off 0. This
        ' clears the list without skipping entries as items shift down.
        item = 0
        While item < Init.ComboBox5.Items.Count
            Init.ComboBox5.Items.RemoveAt(item)
        End While
        item = 0
        While item < Init.ComboBox1.Items.Count
            Init.ComboBox1.Items.RemoveAt(item)
        End While
        For Each a In itemArray1
            Init.ComboBox5.Items.Add(a)
        Next
        For Each a In itemArray2
            Init.ComboBox1.Items.Add(a)
        Next
        Init.ComboBox5.Text = "0"
        Init.ComboBox1.Text = "0"
    End Sub


    ''' <summary>
    ''' Adds the five DL9 width choices from resources and selects the last one as the default.
    ''' Nothing is cleared first, so calling this twice lists every width twice.
    ''' </summary>
    Sub LoadDL9Width()
        DL9Width.ComboBox1.Items.Add(My.Resources.DL94inch)
        DL9Width.ComboBox1.Items.Add(My.Resources.DL96inch)
        DL9Width.ComboBox1.Items.Add(My.Resources.DL97inch)
        DL9Width.ComboBox1.Items.Add(My.Resources.DL98inch)
        DL9Width.ComboBox1.Items.Add(My.Resources.DL99inch)
        DL9Width.ComboBox1.Text = My.Resources.DL99inch
    End Sub

    ''' <summary>
    ''' AutoSet False shows the printer list modally. AutoSet True applies the driver without asking
    ''' and shows a small RibbonChk notice that Timer11 is then left to handle. Any exception along
    ''' the way only shows "T Init supply".
    ''' </summary>
    Sub PrinterDialog(ByVal AutoSet As Boolean)
        Dim KillProc As String
        Try
            PrinterChange = 0
            IconChange = 0
            If PrinterError = True Then
                PtrOff.ShowDialog()
            Else
                ' CloseApps is shown at most once, for the first name in ProcessList with a
                ' running process. Setup then continues after that dialog closes.
                For Each KillProc In ProcessList
                    If Process.GetProcessesByName(KillProc).Length >= 1 Then
                        CloseApps.ShowDialog()
                        Exit For
                    End If
                Next
                ' Order matters here: the printer list is rebuilt before LoadSupply decodes SI,
                ' and SI_ribbon_name is read afterwards for the ribbon picture.
                ClearPrinterList()
                Printers()
                LoadSupply(SI)
                LoadPtrForm()
                LoadRibPic(SI_ribbon_name)
                If AutoSet = False Then
                    PrtList.ShowDialog()
                Else
                    PrtList.SetDriver()
                    RibbonChk.Label2.Text = SI_ribbon_name + " (" + My.Resources.auto_auto + ")"
                    ' Places the notice flush with the bottom-right corner of the primary screen,
                    ' using its own size as the offset. It is shown without blocking.
                    RibbonChk.Location = New Point(Screen.PrimaryScreen.Bounds.Width - RibbonChk.Size.Width, Screen.PrimaryScreen.Bounds.Height - RibbonChk.Size.Height)
                    RibbonChk.Show()
                    Timer11.Enabled = True
                End If
            End If
        Catch
            Display("T Init supply")
        End Try
    End Sub

    ''' <summary>
    ''' initTrimSupply must run first with the supply string and 20; every getter below then reads
    ''' from the state it sets up. On any exception SI_Error stays True and the SI_ fields may be
    ''' only partly updated.
    ''' </summary>
    Public Sub LoadSupply(ByVal Str As String)
        Try
            SI_Error = False
            Call initTrimSupply(Str, 20)
            SI_FormatStr = getFormatStr()
            SI_SecColorStr = getSecColorStr()
            SI_Slit = getSlit()

            ' Widths and lengths come as whole inches plus sixteenths. For example, 4 inches and 8
            ' sixteenths gives 4 + 8/16 = 4.5.
            SI_SecColorW = getSecColorWidthInches() + (getSecColorWidthFrac / 16)

            ' The gap width has only a sixteenths part, so 3 gives 0.1875 inch.
            SI_NonCGapW = getNonContiguousGapWidth / 16
            SI_NonCLen = getNonContinuousLengthInt() + (getNonContinuousLengthFrac() / 16)
            SI_ColorStr = getColorStr()
            SI_MatTypeStr = getMaterialTypeStr
            SI_RollLen = getRollLengthFeet()

            SI_RollW = getRollWidthInches() + (getRollWidthFrac() / 16)

            SI_TagLength = getTagLength()
            SI_Static = getShockWarning()

        Catch
            Display("SI_Load")
            SI_Error = True
            ' Exit Sub skips the reset below, so a failed load leaves SI_Error True for callers to
            ' check.
            Exit Sub
        End Try
        SI_Error = False
    End Sub

    ''' <summary>
    ''' Shows the decoded SI_ values on both the Supply and WriteStation forms, so LoadSupply has to
    ''' run first. Continuous supply shows width, colour and slit labels. Otherwise the combined
    ''' width by length label is shown instead.
    ''' </summary>
    Sub SupplyDiag()
        If SI_Static = 1 Then
            Supply.Label1.Text = "Note: AC Power Only"
            WriteStation.Label9.Text = "ADD Battery Warning Sticker"
        Else
            Supply.Label1.Text = ""
            WriteStation.Label9.Text = ""
        End If
        If getDrvName() = My.Resources.Custom1 Then
            Supply.Label14.Text = SI_FormatStr
            WriteStation.Label14.Text = SI_FormatStr
        Else
            Supply.Label14.Text = SI_FormatStr
            WriteStation.Label14.Text = SI_FormatStr
        End If
        If getContinuous() = 1 Then
            Supply.Label2.Visible = True
            Supply.Label8.Visible = False
            Supply.Label19.Visible = True
            Supply.Label17.Visible = True
            WriteStation.Label2.Visible = True
            WriteStation.Label8.Visible = False
            WriteStation.Label19.Visible = True
            WriteStation.Label17.Visible = True
            ' The secondary colour label is only shown for continuous supply with a non-zero
            ' secondary colour. The non-continuous branch always hides it.
            If getSecondaryColor() = 0 Then
                'No Secondary Color
                Supply.Label15.Visible = False
                WriteStation.Label15.Visible = False
            Else
                'Secondary Color - Standard and Custom
                Supply.Label15.Visible = True
                WriteStation.Label15.Visible = True
            End If
            'Slit Information
            Supply.Label16.Visible = True
            WriteStation.Label16.Visible = True
        Else
            Supply.Label2.Visible = False
            Supply.Label8.Visible = True
            Supply.Label19.Visible = False
            Supply.Label17.Visible = False
            Supply.Label15.Visible = False
            Supply.Label16.Visible = False
            WriteStation.Label2.Visible = False
            WriteStation.Label8.Visible = True
            WriteStation.Label19.Visible = False
            WriteStation.Label17.Visible = False
            WriteStation.Label15.Visible = False
            WriteStation.Label16.Visible = False
        End If
        ' English UI shows inches to three decimals. Any other language converts with 25.4
        ' millimetres per inch, so 0.5 inch becomes 12.700 mm.
        If Globalization.CultureInfo.CurrentUICulture.TwoLetterISOLanguageName = "en" Then
            Supply.Label2.Text = SI_RollW.ToString("F3") & " in"
            Supply.Label8.Text = SI_RollW.ToString("F3") & "in" & " x " & SI_NonCLen.ToString("F3") & " in"
            Supply.Label18.Text = SI_MatTypeStr
            Supply.Label15.Text = SI_SecColorStr & " x " & SI_SecColorW.ToString("F3") & " in"
            WriteStation.Label2.Text = SI_RollW.ToString("F3") & "in"
            WriteStation.Label8.Text = SI_RollW.ToString("F3") & "in" & " x " & SI_NonCLen.ToString("F3") & "in"
            WriteStation.Label18.Text = SI_MatTypeStr
            WriteStation.Label15.Text = SI_SecColorStr & " x " & SI_SecColorW.ToString("F3") & "in"

        Else
            Supply.Label18.Text = SI_MatTypeStr
            Supply.Label15.Text = SI_SecColorStr & " x " & (SI_SecColorW * 25.4).ToString("F3") & " mm"
            WriteStation.Label18.Text = SI_MatTypeStr
            WriteStation.Label15.Text = SI_SecColorStr & " x " & (SI_SecColorW * 25.4).ToString("F3") & " mm"
            ' Outside English, a roll width strictly inside one of the Rebo bands is shown as a
            ' round metric width and not converted. For example, 0.59 inch would convert to 14.986
            ' mm, but if it lies inside the 15 mm band it reads "15.000 mm". The bands are tested
            ' in order, and the first match wins.
            If (SI_RollW > Rebo15mmLow And SI_RollW < Rebo15mmHigh) Then
                Supply.Label2.Text = "15.000" & " mm"
                Supply.Label8.Text = "15.000" & " mm x " & (SI_NonCLen * 25.4).ToString("F3") & " mm"
                WriteStation.Label2.Text = "15.000" & " mm"
                WriteStation.Label8.Text = "15.000" & " mm x " & (SI_NonCLen * 25.4).ToString("F3") & " mm"
            ElseIf (SI_RollW > Rebo20mmLow And SI_RollW < Rebo20mmHigh) Then
                Supply.Label2.Text = "20.000" & " mm"
                Supply.Label8.Text = "20.000" & " mm x " & (SI_NonCLen * 25.4).ToString("F3") & " mm"
                WriteStation.Label2.Text = "20.000" & " mm"
                WriteStation.Label8.Text = "20.000" & " mm x " & (SI_NonCLen * 25.4).ToString("F3") & " mm"
            ElseIf (SI_RollW > Rebo25mmLow And SI_RollW < Rebo25mmHigh) Then
                Supply.Label2.Text = "25.000" & " mm"
                Supply.Label8.Text = "25.000" & " mm x " & (SI_NonCLen * 25.4).ToString("F3") & " mm"
                WriteStation.Label2.Text = "25.000" & " mm"
                WriteStation.Label8.Text = "25.000" & " mm x " & (SI_NonCLen * 25.4).ToString("F3") & " mm"
            ElseIf (SI_RollW > Rebo30mmLow And SI_RollW < Rebo30mmHigh) Then
                Supply.Label2.Text = "30.000" & " mm"
                Supply.Label8.Text = "30.000" & " mm x " & (SI_NonCLen * 25.4).ToString("F3") & " mm"
                WriteStation.Label2.Text = "30.000" & " mm"
                WriteStation.Label8.Text = "30.000" & " mm x " & (SI_NonCLen * 25.4).ToString("F3") & " mm"
            ElseIf (SI_RollW > Rebo60mmLow And SI_RollW < Rebo60mmHigh) Then
                Supply.Label2.Text = "60.000" & " mm"
                Supply.Label8.Text = "60.000" & " mm x " & (SI_NonCLen * 25.4).ToString("F3") & " mm"
                WriteStation.Label2.Text = "60.000" & " mm"
                WriteStation.Label8.Text = "60.000" & " mm x " & (SI_NonCLen * 25.4).ToString("F3") & " mm"
            ElseIf (SI_RollW > Rebo100mmLow And SI_RollW < Rebo100mmHigh) Then
                Supply.Label2.Text = "100.000" & " mm"
                Supply.Label8.Text = "100.000" & " mm x " & (SI_NonCLen * 25.4).ToString("F3") & " mm"
                WriteStation.Label2.Text = "100.000" & " mm"
                WriteStation.Label8.Text = "100.000" & " mm x " & (SI_NonCLen * 25.4).ToString("F3") & " mm"
            Else
                Supply.Label2.Text = (SI_RollW * 25.4).ToString("F3") & " mm"
                Supply.Label8.Text = (SI_RollW * 25.4).ToString("F3") & " mm" & " x " & (SI_NonCLen * 25.4).ToString("F3") & " mm"
                WriteStation.Label2.Text = (SI_RollW * 25.4).ToString("F3") & " mm"
                WriteStation.Label8.Text = (SI_RollW * 25.4).ToString("F3") & " mm" & " x " & (SI_NonCLen * 25.4).ToString("F3") & " mm"

            End If
        End If
        If SI_Slit = 1 Then
            Supply.Label16.Text = My.Resources.XPressP
            WriteStation.Label16.Text = "XPress Peel"
        Else
            Supply.Label16.Text = My.Resources.NoXPr
            WriteStation.Label16.Text = "No XPress Peel"
        End If
        Supply.Label17.Text = SI_ColorStr
        WriteStation.Label17.Text = SI_ColorStr
        WriteStation.Label10.Text = "Driver: " & getDrvName()

        ' The Supply window title pairs the resource caption with ToolStripButton3's current
        ' tooltip.
        Supply.Text = My.Resources.SupplyI & " " & ToolStripButton3.ToolTipText

    End Sub

    ''' <summary>
    ''' Adds each subfolder of DirRoot to the Temp drop-down, sorted with CompLetterInteger. It also
    ''' records "name%root" in SupportDirs so that MenuExportOptions can rebuild the full path from
    ''' the clicked name alone.
    ''' </summary>
    Sub GetDirectoryContents(ByVal DirRoot As String)
        Dim dirs() As String = Directory.GetDirectories(DirRoot)
        Dim d As String
        Array.Sort(Of String)(dirs, New CompLetterInteger())
        Dim parts() As String
        For Each d In dirs
            ' The text after the last backslash is the folder's own name. This name is what gets
            ' displayed and later matched against the clicked item.
            parts = Split(d, "\")
            Display(parts(parts.Length - 1))
            Temp.DropDownItems.Add(parts(parts.Length - 1))
            SupportDirs.Add(parts(parts.Length - 1) & "%" & DirRoot)
        Next
    End Sub

    ''' <summary>
    ''' Every SupportDirs entry whose name matches the clicked text opens an Explorer window. The
    ''' same folder name recorded under two roots therefore opens two windows.
    ''' </summary>
    Sub MenuExportOptions(sender As Object, e As ToolStripItemClickedEventArgs)
        Dim t As String
        Dim s() As String
        For Each t In SupportDirs
            s = Split(t, "%")
            If s(0) = e.ClickedItem.Text Then
                ShellChk("explorer.exe /e, " & s(1) & "\" & e.ClickedItem.Text.Replace(",", ""","), 1)
            End If

        Next
    End Sub
    ''' <summary>
    ''' Loads the supply file (the DL9 one when DL9 is set) and lists every part number ID in
    ''' TagUID.ComboBox1. It preselects the ID whose second child holds the largest value.
    ''' </summary>
    Sub LoadSupplyXML()
        Dim itemCNode As XmlNode
        ' The search starts at 0 with "T4-3001" as the default, so that ID stays selected unless
        ' some node's value is above 0. A tie keeps the earlier node because the test is a strict
        ' less-than.
        Dim LastValue As Integer = 0
        Dim LastID As String = "T4-3001"
        Try
            If DL9 = False Then
                xSupply.Load(xSupplyFile)
            Else
                xSupply.Load(xDL9SupplyFile)
            End If
            TagUID.ComboBox1.Items.Clear()
            For Each itemCNode In xSupply.DocumentElement.ChildNodes
                TagUID.ComboBox1.Items.Add(itemCNode.Attributes("ID").Value)
                If LastValue < Decimal.ToInt32(CDec(itemCNode.ChildNodes(1).InnerText)) Then
                    LastValue = Decimal.ToInt32(CDec(itemCNode.ChildNodes(1).InnerText))
                    LastID = itemCNode.Attributes("ID").Value
                End If
                ' The text is set on each pass, but after the loop it holds the final LastID.
                TagUID.ComboBox1.Text = LastID
            Next
        Catch
            Display("T LoadSupply")
        End Try


    End Sub

    ''' <summary>
    ''' Returns True when sTagUID is already recorded in the tag file, and copies that entry's
    ''' supply code into SI. A missing file returns False without touching SI.
    ''' </summary>
    Function LookUpUID() As Boolean
        Dim itemCNode As XmlNode
        Dim xws As New XmlWriterSettings
        xws.Indent = True
        LookUpUID = False
        Try
            'Look up The Tag ID in XML file.  If it doesn't exist return False.
            If My.Computer.FileSystem.FileExists(xTagUIDFile) = False Then
                'TagUIDFile does not exist.
                Return False
            Else
                'TagUIDFile exists. Now Look up Tag ID in each of the valid tags.
                xUID.Load(xTagUIDFile)
                For Each itemCNode In xUID.DocumentElement.ChildNodes
                    ' Every child is checked, so if an ID appears more than once the last match
                    ' decides SI.
                    If itemCNode.Attributes("ID").Value = sTagUID Then
                        'Found Tag ID in XML file TagUIDFile.xml.
                        SI = itemCNode.ChildNodes(0).InnerText
                        LookUpUID = True
                    End If
                Next
            End If
        Catch
            Display("T LookUpUID")
        End Try
    End Function

    ''' <summary>
    ''' Records the current tag against the part number chosen in TagUID.ComboBox1 and bumps that
    ''' part's counter in the supply file. It then sets SI to the part's supply code. When DL9 is
    ''' set, neither file is written and only SI is updated.
    ''' </summary>
    Sub ApplyUID()
        Dim itemCNode As XmlNode
        Dim xw As XmlWriter = Nothing
        Dim xws As New XmlWriterSettings
        xws.Indent = True
        'Look up The Tag ID in XML file.  If it doesn't exist assign it a number and add it to the XML file.
        Try
            If DL9 = False Then
                If My.Computer.FileSystem.FileExists(xTagUIDFile) = False Then
                    'TagUIDFile does not exist. Create it and start a fresh file.
                    xw = XmlWriter.Create(xTagUIDFile, xws)
                    ' A new tag file gets one TagUID entry. SupplyC is the part's first child.
                    ' TLen is the part's third child scaled by 12 × 25.4, a feet-to-millimetre
                    ' conversion, so 100 becomes 30480. Len is a fixed 140.
                    With xw
                        .WriteStartDocument()
                        .WriteComment("Used Tag IDs")
                        .WriteStartElement("TagID")
                        .WriteStartElement("TagUID")
                        .WriteAttributeString("ID", sTagUID)
                        .WriteStartElement("SupplyC")
                        .WriteString(xSupply.SelectSingleNode("/PartNumber/PN[@ID='" & TagUID.ComboBox1.Text & "']").ChildNodes.Item(0).InnerText)
                        .WriteEndElement()
                        .WriteStartElement("TLen")
                        .WriteString((Decimal.ToInt32(CDec(xSupply.SelectSingleNode("/PartNumber/PN[@ID='" & TagUID.ComboBox1.Text & "']").ChildNodes.Item(2).InnerText)) * 25.4 * 12).ToString("F0"))
                        .WriteEndElement()
                        .WriteStartElement("Len")
                        .WriteString("140")
                        .WriteEndElement()
                        .WriteEndElement()  'End TagUID ID
                        .WriteEndDocument()
                        .Close()
                        ' Clearing xw here means the catch block will not delete the finished file
                        ' if a later step fails.
                        xw = Nothing

                        'Increment the PAR number in the Supply xml file for the part number PN ID
                        itemCNode = xSupply.SelectSingleNode("/PartNumber/PN[@ID='" & TagUID.ComboBox1.Text & "']")
                        If Not itemCNode Is Nothing Then
                            ' The second child of the part node is the counter. It is incremented
                            ' and the whole supply file is saved at once.
                            itemCNode.ChildNodes(1).InnerText = (Decimal.ToInt32(CDec(itemCNode.ChildNodes.Item(1).InnerText())) + 1).ToString()
                            xSupply.Save(xSupplyFile)
                        End If
                    End With
                Else
                    'TagUIDFile exists.
                    xUID.Load(xTagUIDFile)
                    'Increment the PAR number in the Supply xml file for the part number PN ID
                    itemCNode = xSupply.SelectSingleNode("/PartNumber/PN[@ID='" & TagUID.ComboBox1.Text & "']")
                    ' For an existing tag file, the counter is bumped before the tag entry is
                    ' touched, so a failure in the tag update still leaves the counter
                    ' incremented.
                    If Not itemCNode Is Nothing Then
                        itemCNode.ChildNodes(1).InnerText = (Decimal.ToInt32(CDec(itemCNode.ChildNodes.Item(1).InnerText())) + 1).ToString()
                        xSupply.Save(xSupplyFile)
                    End If
                    'Save the UID to the xUID xml file.
                    itemCNode = xUID.SelectSingleNode("/TagID/TagUID[@ID='" & sTagUID & "']")
                    If Not itemCNode Is Nothing Then
                        ' An already-listed tag only has its SupplyC replaced. Its TLen and Len
                        ' keep their current values.
                        itemCNode.ChildNodes(0).InnerText = xSupply.SelectSingleNode("/PartNumber/PN[@ID='" & TagUID.ComboBox1.Text & "']").ChildNodes.Item(0).InnerText
                        xUID.Save(xTagUIDFile)
                    Else
                        'UID Not Listed.  Add it at the end of the tag file.
                        'Create a structure for adding a string to an XML doc.
                        Dim lineBreak As String
                        lineBreak = Environment.NewLine
                        Dim fragment As XmlDocumentFragment
                        Dim tagXml As String
                        ' A new entry in an existing file uses the same layout as a freshly
                        ' created file. It is built as XML text and appended through a fragment so
                        ' the indentation matches.
                        tagXml = "<TagUID ID=" & """" & sTagUID & """" & ">" & lineBreak &
                            "    <SupplyC>" & xSupply.SelectSingleNode("/PartNumber/PN[@ID='" & TagUID.ComboBox1.Text & "']").ChildNodes.Item(0).InnerText & "</SupplyC>" & lineBreak &
                            "    <TLen>" & (Decimal.ToInt32(CDec(xSupply.SelectSingleNode("/PartNumber/PN[@ID='" & TagUID.ComboBox1.Text & "']").ChildNodes.Item(2).InnerText)) * 25.4 * 12).ToString("F0") & "</TLen>" & lineBreak &
                            "    <Len>140</Len>" & lineBreak &
                            "  </TagUID>"
                        fragment = xUID.CreateDocumentFragment
                        fragment.InnerXml = tagXml
                        xUID.DocumentElement.AppendChild(fragment)
                        xUID.Save(xTagUIDFile)
                    End If
                End If
            End If
            ' This runs on every successful path, the DL9 case included. It sets SI from the
            ' selected part even when the tag was already known.
            SI = xSupply.SelectSingleNode("/PartNumber/PN[@ID='" & TagUID.ComboBox1.Text & "']").ChildNodes.Item(0).InnerText
        Catch
            ' xw is only non-Nothing while a new tag file is half written. Closing it and deleting
            ' the file means the next call starts that file from scratch.
            If xw IsNot Nothing Then
                xw.Close()
                File.Delete(xTagUIDFile)
            End If
            Display("T ApplyUID")
        End Try
    End Sub
    ''' <summary>
    ''' Subtracts RefLen from the stored TLen of the current tag, saves the tag file, and returns
    ''' the new value as text. It returns "0" when the tag is not found. Nothing here catches
    ''' errors, so a bad number or an unloaded xUID reaches the caller.
    ''' </summary>
    Function UIDDecLen(ByVal RefLen As String) As String
        Dim itemCNode As XmlNode
        Dim l As Integer
        UIDDecLen = "0"
        For Each itemCNode In xUID.DocumentElement.ChildNodes
            If itemCNode.Attributes("ID").Value = sTagUID Then
                'Decrement Length
                l = Decimal.ToInt32(CDec(itemCNode.ChildNodes.Item(1).InnerText)) - Decimal.ToInt32(CDec(RefLen))
                itemCNode.ChildNodes.Item(1).InnerText = l.ToString("F0")
                xUID.Save(xTagUIDFile)
                ' The return value is read back from the node after saving, so it matches what was
                ' written to the file.
                l = Decimal.ToInt32(CDec(itemCNode.ChildNodes.Item(1).InnerText))
                UIDDecLen = l.ToString("F0")

                Display("UIDDecLenPost: " & UIDDecLen & " " & sTagUID & " RefLen: " & RefLen)
            End If

        Next
    End Function
End Class
