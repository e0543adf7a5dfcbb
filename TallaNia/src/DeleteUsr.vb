''' <summary>
''' A dialog that deletes the selected user name from the registry password key through
''' TaltaLix.PassWd. When no names remain, it clears the EnableLogin flag and hides TaltaLix's
''' login-related menu items. A dropdown handler widens the list to fit its longest entry.
''' </summary>
Public Class DeleteUsr

    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' VB treats Nothing as equal to "" here, so a name with no registry value fails this test.
        ' Because And does not short-circuit, the registry is read even when no name is chosen.
        If ComboBox1.Text <> "" And _
                My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\JallaVo\Password", ComboBox1.Text, Nothing) <> "" Then
            TaltaLix.PassWd.DeleteValue(ComboBox1.Text)
            ' Deleting the last value turns login off, so the login menu entries are hidden with
            ' it.
            If TaltaLix.PassWd.ValueCount() = 0 Then
                My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\Software\JallaVo\OS", "EnableLogin", "0")
                TaltaLix.EnableLoginToolStripMenuItem.Visible = False
                TaltaLix.ToolStripMenuItem4.Visible = False
                TaltaLix.ToolStripMenuItem3.Visible = False
                TaltaLix.LockStationToolStripMenuItem.Visible = False
            End If
            ComboBox1.Items.Remove(ComboBox1.Text)
            Label3.Text = ""
            Me.Close()
        Else
            ' Only an empty selection shows a message; an unknown name leaves the dialog open
            ' silently.
            If ComboBox1.Text = "" Then
                Label3.Text = My.Resources.SelectU
            End If
        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Label3.Text = ""
        Me.Close()
    End Sub

    Private Sub AdjustWidthComboBox_DropDown(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles ComboBox1.DropDown

        Dim senderComboBox As ComboBox = CType(sender, ComboBox)
        Dim width As Integer = senderComboBox.DropDownWidth
        Using g As Graphics = senderComboBox.CreateGraphics()
            Dim font As Font = senderComboBox.Font

            ' The scrollbar width is added only when the list overflows, for example 12 items with
            ' MaxDropDownItems of 8.
            Dim vertScrollBarWidth As Integer = If((senderComboBox.Items.Count > senderComboBox.MaxDropDownItems), SystemInformation.VerticalScrollBarWidth, 0)

            Dim newWidth As Integer
            Dim s As String = ""

            ' Width starts at the current DropDownWidth, so the list can only widen; every item
            ' must be a String.
            For Each s In senderComboBox.Items
                newWidth = CInt(g.MeasureString(s, font).Width _
                    + vertScrollBarWidth)
                If width < newWidth Then
                    width = newWidth
                End If
                senderComboBox.DropDownWidth = width
            Next
        End Using
    End Sub

End Class
