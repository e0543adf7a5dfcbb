<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PtrOff
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PtrOff))
        Me.Label1 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Button3 = New System.Windows.Forms.Button
        Me.Button4 = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.E01_02GapLabel = New System.Windows.Forms.Label
        Me.E01_03RibLabel = New System.Windows.Forms.Label
        Me.E01_LabelOutLabel = New System.Windows.Forms.Label
        Me.E10_CutLabel = New System.Windows.Forms.Label
        Me.EPrintHeadHotLabel = New System.Windows.Forms.Label
        Me.ESystem1Label = New System.Windows.Forms.Label
        Me.ESystem2Label = New System.Windows.Forms.Label
        Me.EDL9Offline = New System.Windows.Forms.Label
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AccessibleDescription = Nothing
        Me.Label1.AccessibleName = Nothing
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'PictureBox1
        '
        Me.PictureBox1.AccessibleDescription = Nothing
        Me.PictureBox1.AccessibleName = Nothing
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.BackgroundImage = Nothing
        Me.PictureBox1.Font = Nothing
        Me.PictureBox1.ImageLocation = Nothing
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'Button3
        '
        Me.Button3.AccessibleDescription = Nothing
        Me.Button3.AccessibleName = Nothing
        resources.ApplyResources(Me.Button3, "Button3")
        Me.Button3.BackgroundImage = Nothing
        Me.Button3.Name = "Button3"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.AccessibleDescription = Nothing
        Me.Button4.AccessibleName = Nothing
        resources.ApplyResources(Me.Button4, "Button4")
        Me.Button4.BackgroundImage = Nothing
        Me.Button4.Name = "Button4"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.AccessibleDescription = Nothing
        Me.Button1.AccessibleName = Nothing
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.BackgroundImage = Nothing
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'E01_02GapLabel
        '
        Me.E01_02GapLabel.AccessibleDescription = Nothing
        Me.E01_02GapLabel.AccessibleName = Nothing
        resources.ApplyResources(Me.E01_02GapLabel, "E01_02GapLabel")
        Me.E01_02GapLabel.BackColor = System.Drawing.Color.Transparent
        Me.E01_02GapLabel.Name = "E01_02GapLabel"
        '
        'E01_03RibLabel
        '
        Me.E01_03RibLabel.AccessibleDescription = Nothing
        Me.E01_03RibLabel.AccessibleName = Nothing
        resources.ApplyResources(Me.E01_03RibLabel, "E01_03RibLabel")
        Me.E01_03RibLabel.BackColor = System.Drawing.Color.Transparent
        Me.E01_03RibLabel.Name = "E01_03RibLabel"
        '
        'E01_LabelOutLabel
        '
        Me.E01_LabelOutLabel.AccessibleDescription = Nothing
        Me.E01_LabelOutLabel.AccessibleName = Nothing
        resources.ApplyResources(Me.E01_LabelOutLabel, "E01_LabelOutLabel")
        Me.E01_LabelOutLabel.BackColor = System.Drawing.Color.Transparent
        Me.E01_LabelOutLabel.Name = "E01_LabelOutLabel"
        '
        'E10_CutLabel
        '
        Me.E10_CutLabel.AccessibleDescription = Nothing
        Me.E10_CutLabel.AccessibleName = Nothing
        resources.ApplyResources(Me.E10_CutLabel, "E10_CutLabel")
        Me.E10_CutLabel.BackColor = System.Drawing.Color.Transparent
        Me.E10_CutLabel.Name = "E10_CutLabel"
        '
        'EPrintHeadHotLabel
        '
        Me.EPrintHeadHotLabel.AccessibleDescription = Nothing
        Me.EPrintHeadHotLabel.AccessibleName = Nothing
        resources.ApplyResources(Me.EPrintHeadHotLabel, "EPrintHeadHotLabel")
        Me.EPrintHeadHotLabel.BackColor = System.Drawing.Color.Transparent
        Me.EPrintHeadHotLabel.Name = "EPrintHeadHotLabel"
        '
        'ESystem1Label
        '
        Me.ESystem1Label.AccessibleDescription = Nothing
        Me.ESystem1Label.AccessibleName = Nothing
        resources.ApplyResources(Me.ESystem1Label, "ESystem1Label")
        Me.ESystem1Label.BackColor = System.Drawing.Color.Transparent
        Me.ESystem1Label.Name = "ESystem1Label"
        '
        'ESystem2Label
        '
        Me.ESystem2Label.AccessibleDescription = Nothing
        Me.ESystem2Label.AccessibleName = Nothing
        resources.ApplyResources(Me.ESystem2Label, "ESystem2Label")
        Me.ESystem2Label.BackColor = System.Drawing.Color.Transparent
        Me.ESystem2Label.Name = "ESystem2Label"
        '
        'EDL9Offline
        '
        Me.EDL9Offline.AccessibleDescription = Nothing
        Me.EDL9Offline.AccessibleName = Nothing
        resources.ApplyResources(Me.EDL9Offline, "EDL9Offline")
        Me.EDL9Offline.BackColor = System.Drawing.Color.Transparent
        Me.EDL9Offline.Name = "EDL9Offline"
        '
        'PtrOff
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Nothing
        Me.ControlBox = False
        Me.Controls.Add(Me.EDL9Offline)
        Me.Controls.Add(Me.ESystem2Label)
        Me.Controls.Add(Me.ESystem1Label)
        Me.Controls.Add(Me.EPrintHeadHotLabel)
        Me.Controls.Add(Me.E10_CutLabel)
        Me.Controls.Add(Me.E01_LabelOutLabel)
        Me.Controls.Add(Me.E01_03RibLabel)
        Me.Controls.Add(Me.E01_02GapLabel)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Label1)
        Me.Font = Nothing
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = Nothing
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PtrOff"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.TopMost = True
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents E01_02GapLabel As System.Windows.Forms.Label
    Friend WithEvents E01_03RibLabel As System.Windows.Forms.Label
    Friend WithEvents E01_LabelOutLabel As System.Windows.Forms.Label
    Friend WithEvents E10_CutLabel As System.Windows.Forms.Label
    Friend WithEvents EPrintHeadHotLabel As System.Windows.Forms.Label
    Friend WithEvents ESystem1Label As System.Windows.Forms.Label
    Friend WithEvents ESystem2Label As System.Windows.Forms.Label
    Friend WithEvents EDL9Offline As System.Windows.Forms.Label
End Class
