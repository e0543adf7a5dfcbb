Partial Class TaltaLix
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TaltaLix))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.ILS = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton8 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.Temp = New System.Windows.Forms.ToolStripDropDownButton
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripMenuItem
        Me.MyTempletsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.InchLabelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.InchLabelToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.InchLabelToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.InchLabelToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem
        Me.InchLabelToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem14 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem13 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem11 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem15 = New System.Windows.Forms.ToolStripMenuItem
        Me.InchLabelToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem
        Me.BlankTextToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.BlankNoTextToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripMenuItem
        Me.LabProToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SpecialtyToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.Symbols = New System.Windows.Forms.ToolStripMenuItem
        Me.App = New System.Windows.Forms.ToolStripDropDownButton
        Me.ILSToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem20 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem12 = New System.Windows.Forms.ToolStripMenuItem
        Me.WriterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem19 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.Calculator = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.CalcToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem16 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItem18 = New System.Windows.Forms.ToolStripMenuItem
        Me.AllSettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AudioToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PrinterControlToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.TouchCalibrationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TouchAdvancedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PasswordToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AddUserToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem
        Me.EnableLoginToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem10 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem17 = New System.Windows.Forms.ToolStripMenuItem
        Me.PreferencesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TaskManagerToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem
        Me.HowTosToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.LabelExamplesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ManualsToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.VideosToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator
        Me.LockStationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripButton6 = New System.Windows.Forms.ToolStripButton
        Me.Shutdown = New System.Windows.Forms.ToolStripButton
        Me.GPAnimate = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton5 = New System.Windows.Forms.ToolStripButton
        Me.Bat = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton7 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton4 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButtonCDrv = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButtonDDrv = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButtonEDrv = New System.Windows.Forms.ToolStripButton
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer3 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer4 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer5 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer6 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer7 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer8 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer9 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer10 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer11 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer12 = New System.Windows.Forms.Timer(Me.components)
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AccessibleDescription = Nothing
        Me.ToolStrip1.AccessibleName = Nothing
        Me.ToolStrip1.AllowDrop = True
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(113, Byte), Integer), CType(CType(37, Byte), Integer))
        Me.ToolStrip1.BackgroundImage = Nothing
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(48, 48)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator4, Me.ILS, Me.ToolStripButton8, Me.ToolStripButton2, Me.ToolStripSeparator1, Me.Temp, Me.App, Me.ToolStripSeparator6, Me.ToolStripButton6, Me.Shutdown, Me.GPAnimate, Me.ToolStripButton5, Me.Bat, Me.ToolStripButton7, Me.ToolStripButton3, Me.ToolStripButton1, Me.ToolStripButton4, Me.ToolStripButtonCDrv, Me.ToolStripButtonDDrv, Me.ToolStripButtonEDrv, Me.ToolStripLabel1})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.AccessibleDescription = Nothing
        Me.ToolStripSeparator4.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripSeparator4, "ToolStripSeparator4")
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        '
        'ILS
        '
        Me.ILS.AccessibleDescription = Nothing
        Me.ILS.AccessibleName = Nothing
        resources.ApplyResources(Me.ILS, "ILS")
        Me.ILS.BackgroundImage = Nothing
        Me.ILS.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ILS.Image = My.Resources.Resources.durasuite
        Me.ILS.Name = "ILS"
        '
        'ToolStripButton8
        '
        Me.ToolStripButton8.AccessibleDescription = Nothing
        Me.ToolStripButton8.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripButton8, "ToolStripButton8")
        Me.ToolStripButton8.BackgroundImage = Nothing
        Me.ToolStripButton8.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton8.Name = "ToolStripButton8"
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.AccessibleDescription = Nothing
        Me.ToolStripButton2.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripButton2, "ToolStripButton2")
        Me.ToolStripButton2.BackgroundImage = Nothing
        Me.ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton2.Name = "ToolStripButton2"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.AccessibleDescription = Nothing
        Me.ToolStripSeparator1.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        '
        'Temp
        '
        Me.Temp.AccessibleDescription = Nothing
        Me.Temp.AccessibleName = Nothing
        resources.ApplyResources(Me.Temp, "Temp")
        Me.Temp.AutoToolTip = False
        Me.Temp.BackgroundImage = Nothing
        Me.Temp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.Temp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem6, Me.MyTempletsToolStripMenuItem, Me.ToolStripMenuItem2, Me.ToolStripSeparator5, Me.InchLabelToolStripMenuItem, Me.InchLabelToolStripMenuItem1, Me.InchLabelToolStripMenuItem2, Me.InchLabelToolStripMenuItem3, Me.InchLabelToolStripMenuItem4, Me.ToolStripMenuItem14, Me.ToolStripMenuItem13, Me.ToolStripMenuItem11, Me.ToolStripMenuItem15, Me.InchLabelToolStripMenuItem5, Me.BlankTextToolStripMenuItem, Me.BlankNoTextToolStripMenuItem, Me.ToolStripMenuItem7, Me.ToolStripSeparator2, Me.Symbols})
        Me.Temp.Name = "Temp"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.AccessibleDescription = Nothing
        Me.ToolStripMenuItem6.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripMenuItem6, "ToolStripMenuItem6")
        Me.ToolStripMenuItem6.BackgroundImage = Nothing
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.ShortcutKeyDisplayString = Nothing
        '
        'MyTempletsToolStripMenuItem
        '
        Me.MyTempletsToolStripMenuItem.AccessibleDescription = Nothing
        Me.MyTempletsToolStripMenuItem.AccessibleName = Nothing
        resources.ApplyResources(Me.MyTempletsToolStripMenuItem, "MyTempletsToolStripMenuItem")
        Me.MyTempletsToolStripMenuItem.BackgroundImage = Nothing
        Me.MyTempletsToolStripMenuItem.Name = "MyTempletsToolStripMenuItem"
        Me.MyTempletsToolStripMenuItem.ShortcutKeyDisplayString = Nothing
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.AccessibleDescription = Nothing
        Me.ToolStripMenuItem2.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripMenuItem2, "ToolStripMenuItem2")
        Me.ToolStripMenuItem2.BackgroundImage = Nothing
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.ShortcutKeyDisplayString = Nothing
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.AccessibleDescription = Nothing
        Me.ToolStripSeparator5.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripSeparator5, "ToolStripSeparator5")
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        '
        'InchLabelToolStripMenuItem
        '
        Me.InchLabelToolStripMenuItem.AccessibleDescription = Nothing
        Me.InchLabelToolStripMenuItem.AccessibleName = Nothing
        resources.ApplyResources(Me.InchLabelToolStripMenuItem, "InchLabelToolStripMenuItem")
        Me.InchLabelToolStripMenuItem.BackgroundImage = Nothing
        Me.InchLabelToolStripMenuItem.Name = "InchLabelToolStripMenuItem"
        Me.InchLabelToolStripMenuItem.ShortcutKeyDisplayString = Nothing
        '
        'InchLabelToolStripMenuItem1
        '
        Me.InchLabelToolStripMenuItem1.AccessibleDescription = Nothing
        Me.InchLabelToolStripMenuItem1.AccessibleName = Nothing
        resources.ApplyResources(Me.InchLabelToolStripMenuItem1, "InchLabelToolStripMenuItem1")
        Me.InchLabelToolStripMenuItem1.BackgroundImage = Nothing
        Me.InchLabelToolStripMenuItem1.Name = "InchLabelToolStripMenuItem1"
        Me.InchLabelToolStripMenuItem1.ShortcutKeyDisplayString = Nothing
        '
        'InchLabelToolStripMenuItem2
        '
        Me.InchLabelToolStripMenuItem2.AccessibleDescription = Nothing
        Me.InchLabelToolStripMenuItem2.AccessibleName = Nothing
        resources.ApplyResources(Me.InchLabelToolStripMenuItem2, "InchLabelToolStripMenuItem2")
        Me.InchLabelToolStripMenuItem2.BackgroundImage = Nothing
        Me.InchLabelToolStripMenuItem2.Name = "InchLabelToolStripMenuItem2"
        Me.InchLabelToolStripMenuItem2.ShortcutKeyDisplayString = Nothing
        '
        'InchLabelToolStripMenuItem3
        '
        Me.InchLabelToolStripMenuItem3.AccessibleDescription = Nothing
        Me.InchLabelToolStripMenuItem3.AccessibleName = Nothing
        resources.ApplyResources(Me.InchLabelToolStripMenuItem3, "InchLabelToolStripMenuItem3")
        Me.InchLabelToolStripMenuItem3.BackgroundImage = Nothing
        Me.InchLabelToolStripMenuItem3.Name = "InchLabelToolStripMenuItem3"
        Me.InchLabelToolStripMenuItem3.ShortcutKeyDisplayString = Nothing
        '
        'InchLabelToolStripMenuItem4
        '
        Me.InchLabelToolStripMenuItem4.AccessibleDescription = Nothing
        Me.InchLabelToolStripMenuItem4.AccessibleName = Nothing
        resources.ApplyResources(Me.InchLabelToolStripMenuItem4, "InchLabelToolStripMenuItem4")
        Me.InchLabelToolStripMenuItem4.BackgroundImage = Nothing
        Me.InchLabelToolStripMenuItem4.Name = "InchLabelToolStripMenuItem4"
        Me.InchLabelToolStripMenuItem4.ShortcutKeyDisplayString = Nothing
        '
        'ToolStripMenuItem14
        '
        Me.ToolStripMenuItem14.AccessibleDescription = Nothing
        Me.ToolStripMenuItem14.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripMenuItem14, "ToolStripMenuItem14")
        Me.ToolStripMenuItem14.BackgroundImage = Nothing
        Me.ToolStripMenuItem14.Name = "ToolStripMenuItem14"
        Me.ToolStripMenuItem14.ShortcutKeyDisplayString = Nothing
        '
        'ToolStripMenuItem13
        '
        Me.ToolStripMenuItem13.AccessibleDescription = Nothing
        Me.ToolStripMenuItem13.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripMenuItem13, "ToolStripMenuItem13")
        Me.ToolStripMenuItem13.BackgroundImage = Nothing
        Me.ToolStripMenuItem13.Name = "ToolStripMenuItem13"
        Me.ToolStripMenuItem13.ShortcutKeyDisplayString = Nothing
        '
        'ToolStripMenuItem11
        '
        Me.ToolStripMenuItem11.AccessibleDescription = Nothing
        Me.ToolStripMenuItem11.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripMenuItem11, "ToolStripMenuItem11")
        Me.ToolStripMenuItem11.BackgroundImage = Nothing
        Me.ToolStripMenuItem11.Name = "ToolStripMenuItem11"
        Me.ToolStripMenuItem11.ShortcutKeyDisplayString = Nothing
        '
        'ToolStripMenuItem15
        '
        Me.ToolStripMenuItem15.AccessibleDescription = Nothing
        Me.ToolStripMenuItem15.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripMenuItem15, "ToolStripMenuItem15")
        Me.ToolStripMenuItem15.BackgroundImage = Nothing
        Me.ToolStripMenuItem15.Name = "ToolStripMenuItem15"
        Me.ToolStripMenuItem15.ShortcutKeyDisplayString = Nothing
        '
        'InchLabelToolStripMenuItem5
        '
        Me.InchLabelToolStripMenuItem5.AccessibleDescription = Nothing
        Me.InchLabelToolStripMenuItem5.AccessibleName = Nothing
        resources.ApplyResources(Me.InchLabelToolStripMenuItem5, "InchLabelToolStripMenuItem5")
        Me.InchLabelToolStripMenuItem5.BackgroundImage = Nothing
        Me.InchLabelToolStripMenuItem5.Name = "InchLabelToolStripMenuItem5"
        Me.InchLabelToolStripMenuItem5.ShortcutKeyDisplayString = Nothing
        '
        'BlankTextToolStripMenuItem
        '
        Me.BlankTextToolStripMenuItem.AccessibleDescription = Nothing
        Me.BlankTextToolStripMenuItem.AccessibleName = Nothing
        resources.ApplyResources(Me.BlankTextToolStripMenuItem, "BlankTextToolStripMenuItem")
        Me.BlankTextToolStripMenuItem.BackgroundImage = Nothing
        Me.BlankTextToolStripMenuItem.Name = "BlankTextToolStripMenuItem"
        Me.BlankTextToolStripMenuItem.ShortcutKeyDisplayString = Nothing
        '
        'BlankNoTextToolStripMenuItem
        '
        Me.BlankNoTextToolStripMenuItem.AccessibleDescription = Nothing
        Me.BlankNoTextToolStripMenuItem.AccessibleName = Nothing
        resources.ApplyResources(Me.BlankNoTextToolStripMenuItem, "BlankNoTextToolStripMenuItem")
        Me.BlankNoTextToolStripMenuItem.BackgroundImage = Nothing
        Me.BlankNoTextToolStripMenuItem.Name = "BlankNoTextToolStripMenuItem"
        Me.BlankNoTextToolStripMenuItem.ShortcutKeyDisplayString = Nothing
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.AccessibleDescription = Nothing
        Me.ToolStripMenuItem7.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripMenuItem7, "ToolStripMenuItem7")
        Me.ToolStripMenuItem7.BackgroundImage = Nothing
        Me.ToolStripMenuItem7.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LabProToolStripMenuItem, Me.SpecialtyToolStripMenuItem1})
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.ShortcutKeyDisplayString = Nothing
        '
        'LabProToolStripMenuItem
        '
        Me.LabProToolStripMenuItem.AccessibleDescription = Nothing
        Me.LabProToolStripMenuItem.AccessibleName = Nothing
        resources.ApplyResources(Me.LabProToolStripMenuItem, "LabProToolStripMenuItem")
        Me.LabProToolStripMenuItem.BackgroundImage = Nothing
        Me.LabProToolStripMenuItem.Name = "LabProToolStripMenuItem"
        Me.LabProToolStripMenuItem.ShortcutKeyDisplayString = Nothing
        '
        'SpecialtyToolStripMenuItem1
        '
        Me.SpecialtyToolStripMenuItem1.AccessibleDescription = Nothing
        Me.SpecialtyToolStripMenuItem1.AccessibleName = Nothing
        resources.ApplyResources(Me.SpecialtyToolStripMenuItem1, "SpecialtyToolStripMenuItem1")
        Me.SpecialtyToolStripMenuItem1.BackgroundImage = Nothing
        Me.SpecialtyToolStripMenuItem1.Name = "SpecialtyToolStripMenuItem1"
        Me.SpecialtyToolStripMenuItem1.ShortcutKeyDisplayString = Nothing
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.AccessibleDescription = Nothing
        Me.ToolStripSeparator2.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        '
        'Symbols
        '
        Me.Symbols.AccessibleDescription = Nothing
        Me.Symbols.AccessibleName = Nothing
        resources.ApplyResources(Me.Symbols, "Symbols")
        Me.Symbols.BackgroundImage = Nothing
        Me.Symbols.Name = "Symbols"
        Me.Symbols.ShortcutKeyDisplayString = Nothing
        '
        'App
        '
        Me.App.AccessibleDescription = Nothing
        Me.App.AccessibleName = Nothing
        resources.ApplyResources(Me.App, "App")
        Me.App.AutoToolTip = False
        Me.App.BackgroundImage = Nothing
        Me.App.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.App.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ILSToolStripMenuItem, Me.ToolStripMenuItem20, Me.ToolStripMenuItem12, Me.WriterToolStripMenuItem, Me.ToolStripMenuItem19, Me.ToolStripMenuItem8, Me.ToolStripSeparator7, Me.Calculator, Me.ToolStripMenuItem1, Me.CalcToolStripMenuItem, Me.ToolStripMenuItem16, Me.ToolStripSeparator3, Me.ToolStripMenuItem18, Me.PasswordToolStripMenuItem, Me.ToolStripMenuItem9, Me.ToolStripMenuItem10, Me.ToolStripMenuItem17, Me.ToolStripMenuItem5, Me.ToolStripSeparator8, Me.LockStationToolStripMenuItem})
        Me.App.Name = "App"
        '
        'ILSToolStripMenuItem
        '
        Me.ILSToolStripMenuItem.AccessibleDescription = Nothing
        Me.ILSToolStripMenuItem.AccessibleName = Nothing
        resources.ApplyResources(Me.ILSToolStripMenuItem, "ILSToolStripMenuItem")
        Me.ILSToolStripMenuItem.BackgroundImage = Nothing
        Me.ILSToolStripMenuItem.Name = "ILSToolStripMenuItem"
        Me.ILSToolStripMenuItem.ShortcutKeyDisplayString = Nothing
        '
        'ToolStripMenuItem20
        '
        Me.ToolStripMenuItem20.AccessibleDescription = Nothing
        Me.ToolStripMenuItem20.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripMenuItem20, "ToolStripMenuItem20")
        Me.ToolStripMenuItem20.BackgroundImage = Nothing
        Me.ToolStripMenuItem20.Name = "ToolStripMenuItem20"
        Me.ToolStripMenuItem20.ShortcutKeyDisplayString = Nothing
        '
        'ToolStripMenuItem12
        '
        Me.ToolStripMenuItem12.AccessibleDescription = Nothing
        Me.ToolStripMenuItem12.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripMenuItem12, "ToolStripMenuItem12")
        Me.ToolStripMenuItem12.BackgroundImage = Nothing
        Me.ToolStripMenuItem12.Name = "ToolStripMenuItem12"
        Me.ToolStripMenuItem12.ShortcutKeyDisplayString = Nothing
        '
        'WriterToolStripMenuItem
        '
        Me.WriterToolStripMenuItem.AccessibleDescription = Nothing
        Me.WriterToolStripMenuItem.AccessibleName = Nothing
        resources.ApplyResources(Me.WriterToolStripMenuItem, "WriterToolStripMenuItem")
        Me.WriterToolStripMenuItem.BackgroundImage = Nothing
        Me.WriterToolStripMenuItem.Name = "WriterToolStripMenuItem"
        Me.WriterToolStripMenuItem.ShortcutKeyDisplayString = Nothing
        '
        'ToolStripMenuItem19
        '
        Me.ToolStripMenuItem19.AccessibleDescription = Nothing
        Me.ToolStripMenuItem19.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripMenuItem19, "ToolStripMenuItem19")
        Me.ToolStripMenuItem19.BackgroundImage = Nothing
        Me.ToolStripMenuItem19.Name = "ToolStripMenuItem19"
        Me.ToolStripMenuItem19.ShortcutKeyDisplayString = Nothing
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.AccessibleDescription = Nothing
        Me.ToolStripMenuItem8.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripMenuItem8, "ToolStripMenuItem8")
        Me.ToolStripMenuItem8.BackgroundImage = Nothing
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        Me.ToolStripMenuItem8.ShortcutKeyDisplayString = Nothing
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.AccessibleDescription = Nothing
        Me.ToolStripSeparator7.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripSeparator7, "ToolStripSeparator7")
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        '
        'Calculator
        '
        Me.Calculator.AccessibleDescription = Nothing
        Me.Calculator.AccessibleName = Nothing
        resources.ApplyResources(Me.Calculator, "Calculator")
        Me.Calculator.BackgroundImage = Nothing
        Me.Calculator.Name = "Calculator"
        Me.Calculator.ShortcutKeyDisplayString = Nothing
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.AccessibleDescription = Nothing
        Me.ToolStripMenuItem1.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripMenuItem1, "ToolStripMenuItem1")
        Me.ToolStripMenuItem1.BackgroundImage = Nothing
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.ShortcutKeyDisplayString = Nothing
        '
        'CalcToolStripMenuItem
        '
        Me.CalcToolStripMenuItem.AccessibleDescription = Nothing
        Me.CalcToolStripMenuItem.AccessibleName = Nothing
        resources.ApplyResources(Me.CalcToolStripMenuItem, "CalcToolStripMenuItem")
        Me.CalcToolStripMenuItem.BackgroundImage = Nothing
        Me.CalcToolStripMenuItem.Name = "CalcToolStripMenuItem"
        Me.CalcToolStripMenuItem.ShortcutKeyDisplayString = Nothing
        '
        'ToolStripMenuItem16
        '
        Me.ToolStripMenuItem16.AccessibleDescription = Nothing
        Me.ToolStripMenuItem16.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripMenuItem16, "ToolStripMenuItem16")
        Me.ToolStripMenuItem16.BackgroundImage = Nothing
        Me.ToolStripMenuItem16.Name = "ToolStripMenuItem16"
        Me.ToolStripMenuItem16.ShortcutKeyDisplayString = Nothing
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.AccessibleDescription = Nothing
        Me.ToolStripSeparator3.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        '
        'ToolStripMenuItem18
        '
        Me.ToolStripMenuItem18.AccessibleDescription = Nothing
        Me.ToolStripMenuItem18.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripMenuItem18, "ToolStripMenuItem18")
        Me.ToolStripMenuItem18.BackgroundImage = Nothing
        Me.ToolStripMenuItem18.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AllSettingsToolStripMenuItem, Me.AudioToolStripMenuItem, Me.PrinterControlToolStripMenuItem1, Me.TouchCalibrationToolStripMenuItem, Me.TouchAdvancedToolStripMenuItem})
        Me.ToolStripMenuItem18.Name = "ToolStripMenuItem18"
        Me.ToolStripMenuItem18.ShortcutKeyDisplayString = Nothing
        '
        'AllSettingsToolStripMenuItem
        '
        Me.AllSettingsToolStripMenuItem.AccessibleDescription = Nothing
        Me.AllSettingsToolStripMenuItem.AccessibleName = Nothing
        resources.ApplyResources(Me.AllSettingsToolStripMenuItem, "AllSettingsToolStripMenuItem")
        Me.AllSettingsToolStripMenuItem.BackgroundImage = Nothing
        Me.AllSettingsToolStripMenuItem.Name = "AllSettingsToolStripMenuItem"
        Me.AllSettingsToolStripMenuItem.ShortcutKeyDisplayString = Nothing
        '
        'AudioToolStripMenuItem
        '
        Me.AudioToolStripMenuItem.AccessibleDescription = Nothing
        Me.AudioToolStripMenuItem.AccessibleName = Nothing
        resources.ApplyResources(Me.AudioToolStripMenuItem, "AudioToolStripMenuItem")
        Me.AudioToolStripMenuItem.BackgroundImage = Nothing
        Me.AudioToolStripMenuItem.Name = "AudioToolStripMenuItem"
        Me.AudioToolStripMenuItem.ShortcutKeyDisplayString = Nothing
        '
        'PrinterControlToolStripMenuItem1
        '
        Me.PrinterControlToolStripMenuItem1.AccessibleDescription = Nothing
        Me.PrinterControlToolStripMenuItem1.AccessibleName = Nothing
        resources.ApplyResources(Me.PrinterControlToolStripMenuItem1, "PrinterControlToolStripMenuItem1")
        Me.PrinterControlToolStripMenuItem1.BackgroundImage = Nothing
        Me.PrinterControlToolStripMenuItem1.Name = "PrinterControlToolStripMenuItem1"
        Me.PrinterControlToolStripMenuItem1.ShortcutKeyDisplayString = Nothing
        '
        'TouchCalibrationToolStripMenuItem
        '
        Me.TouchCalibrationToolStripMenuItem.AccessibleDescription = Nothing
        Me.TouchCalibrationToolStripMenuItem.AccessibleName = Nothing
        resources.ApplyResources(Me.TouchCalibrationToolStripMenuItem, "TouchCalibrationToolStripMenuItem")
        Me.TouchCalibrationToolStripMenuItem.BackgroundImage = Nothing
        Me.TouchCalibrationToolStripMenuItem.Name = "TouchCalibrationToolStripMenuItem"
        Me.TouchCalibrationToolStripMenuItem.ShortcutKeyDisplayString = Nothing
        '
        'TouchAdvancedToolStripMenuItem
        '
        Me.TouchAdvancedToolStripMenuItem.AccessibleDescription = Nothing
        Me.TouchAdvancedToolStripMenuItem.AccessibleName = Nothing
        resources.ApplyResources(Me.TouchAdvancedToolStripMenuItem, "TouchAdvancedToolStripMenuItem")
        Me.TouchAdvancedToolStripMenuItem.BackgroundImage = Nothing
        Me.TouchAdvancedToolStripMenuItem.Name = "TouchAdvancedToolStripMenuItem"
        Me.TouchAdvancedToolStripMenuItem.ShortcutKeyDisplayString = Nothing
        '
        'PasswordToolStripMenuItem
        '
        Me.PasswordToolStripMenuItem.AccessibleDescription = Nothing
        Me.PasswordToolStripMenuItem.AccessibleName = Nothing
        resources.ApplyResources(Me.PasswordToolStripMenuItem, "PasswordToolStripMenuItem")
        Me.PasswordToolStripMenuItem.BackgroundImage = Nothing
        Me.PasswordToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddUserToolStripMenuItem, Me.ToolStripMenuItem4, Me.ToolStripMenuItem3, Me.EnableLoginToolStripMenuItem})
        Me.PasswordToolStripMenuItem.Name = "PasswordToolStripMenuItem"
        Me.PasswordToolStripMenuItem.ShortcutKeyDisplayString = Nothing
        '
        'AddUserToolStripMenuItem
        '
        Me.AddUserToolStripMenuItem.AccessibleDescription = Nothing
        Me.AddUserToolStripMenuItem.AccessibleName = Nothing
        resources.ApplyResources(Me.AddUserToolStripMenuItem, "AddUserToolStripMenuItem")
        Me.AddUserToolStripMenuItem.BackgroundImage = Nothing
        Me.AddUserToolStripMenuItem.Name = "AddUserToolStripMenuItem"
        Me.AddUserToolStripMenuItem.ShortcutKeyDisplayString = Nothing
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.AccessibleDescription = Nothing
        Me.ToolStripMenuItem4.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripMenuItem4, "ToolStripMenuItem4")
        Me.ToolStripMenuItem4.BackgroundImage = Nothing
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.ShortcutKeyDisplayString = Nothing
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.AccessibleDescription = Nothing
        Me.ToolStripMenuItem3.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripMenuItem3, "ToolStripMenuItem3")
        Me.ToolStripMenuItem3.BackgroundImage = Nothing
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.ShortcutKeyDisplayString = Nothing
        '
        'EnableLoginToolStripMenuItem
        '
        Me.EnableLoginToolStripMenuItem.AccessibleDescription = Nothing
        Me.EnableLoginToolStripMenuItem.AccessibleName = Nothing
        resources.ApplyResources(Me.EnableLoginToolStripMenuItem, "EnableLoginToolStripMenuItem")
        Me.EnableLoginToolStripMenuItem.BackgroundImage = Nothing
        Me.EnableLoginToolStripMenuItem.Name = "EnableLoginToolStripMenuItem"
        Me.EnableLoginToolStripMenuItem.ShortcutKeyDisplayString = Nothing
        '
        'ToolStripMenuItem9
        '
        Me.ToolStripMenuItem9.AccessibleDescription = Nothing
        Me.ToolStripMenuItem9.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripMenuItem9, "ToolStripMenuItem9")
        Me.ToolStripMenuItem9.BackgroundImage = Nothing
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        Me.ToolStripMenuItem9.ShortcutKeyDisplayString = Nothing
        '
        'ToolStripMenuItem10
        '
        Me.ToolStripMenuItem10.AccessibleDescription = Nothing
        Me.ToolStripMenuItem10.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripMenuItem10, "ToolStripMenuItem10")
        Me.ToolStripMenuItem10.BackgroundImage = Nothing
        Me.ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        Me.ToolStripMenuItem10.ShortcutKeyDisplayString = Nothing
        '
        'ToolStripMenuItem17
        '
        Me.ToolStripMenuItem17.AccessibleDescription = Nothing
        Me.ToolStripMenuItem17.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripMenuItem17, "ToolStripMenuItem17")
        Me.ToolStripMenuItem17.BackgroundImage = Nothing
        Me.ToolStripMenuItem17.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PreferencesToolStripMenuItem, Me.TaskManagerToolStripMenuItem1})
        Me.ToolStripMenuItem17.Name = "ToolStripMenuItem17"
        Me.ToolStripMenuItem17.ShortcutKeyDisplayString = Nothing
        '
        'PreferencesToolStripMenuItem
        '
        Me.PreferencesToolStripMenuItem.AccessibleDescription = Nothing
        Me.PreferencesToolStripMenuItem.AccessibleName = Nothing
        resources.ApplyResources(Me.PreferencesToolStripMenuItem, "PreferencesToolStripMenuItem")
        Me.PreferencesToolStripMenuItem.BackgroundImage = Nothing
        Me.PreferencesToolStripMenuItem.Name = "PreferencesToolStripMenuItem"
        Me.PreferencesToolStripMenuItem.ShortcutKeyDisplayString = Nothing
        '
        'TaskManagerToolStripMenuItem1
        '
        Me.TaskManagerToolStripMenuItem1.AccessibleDescription = Nothing
        Me.TaskManagerToolStripMenuItem1.AccessibleName = Nothing
        resources.ApplyResources(Me.TaskManagerToolStripMenuItem1, "TaskManagerToolStripMenuItem1")
        Me.TaskManagerToolStripMenuItem1.BackgroundImage = Nothing
        Me.TaskManagerToolStripMenuItem1.Name = "TaskManagerToolStripMenuItem1"
        Me.TaskManagerToolStripMenuItem1.ShortcutKeyDisplayString = Nothing
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.AccessibleDescription = Nothing
        Me.ToolStripMenuItem5.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripMenuItem5, "ToolStripMenuItem5")
        Me.ToolStripMenuItem5.BackgroundImage = Nothing
        Me.ToolStripMenuItem5.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HowTosToolStripMenuItem1, Me.LabelExamplesToolStripMenuItem, Me.ManualsToolStripMenuItem1, Me.VideosToolStripMenuItem1})
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.ShortcutKeyDisplayString = Nothing
        '
        'HowTosToolStripMenuItem1
        '
        Me.HowTosToolStripMenuItem1.AccessibleDescription = Nothing
        Me.HowTosToolStripMenuItem1.AccessibleName = Nothing
        resources.ApplyResources(Me.HowTosToolStripMenuItem1, "HowTosToolStripMenuItem1")
        Me.HowTosToolStripMenuItem1.BackgroundImage = Nothing
        Me.HowTosToolStripMenuItem1.Name = "HowTosToolStripMenuItem1"
        Me.HowTosToolStripMenuItem1.ShortcutKeyDisplayString = Nothing
        '
        'LabelExamplesToolStripMenuItem
        '
        Me.LabelExamplesToolStripMenuItem.AccessibleDescription = Nothing
        Me.LabelExamplesToolStripMenuItem.AccessibleName = Nothing
        resources.ApplyResources(Me.LabelExamplesToolStripMenuItem, "LabelExamplesToolStripMenuItem")
        Me.LabelExamplesToolStripMenuItem.BackgroundImage = Nothing
        Me.LabelExamplesToolStripMenuItem.Name = "LabelExamplesToolStripMenuItem"
        Me.LabelExamplesToolStripMenuItem.ShortcutKeyDisplayString = Nothing
        '
        'ManualsToolStripMenuItem1
        '
        Me.ManualsToolStripMenuItem1.AccessibleDescription = Nothing
        Me.ManualsToolStripMenuItem1.AccessibleName = Nothing
        resources.ApplyResources(Me.ManualsToolStripMenuItem1, "ManualsToolStripMenuItem1")
        Me.ManualsToolStripMenuItem1.BackgroundImage = Nothing
        Me.ManualsToolStripMenuItem1.Name = "ManualsToolStripMenuItem1"
        Me.ManualsToolStripMenuItem1.ShortcutKeyDisplayString = Nothing
        '
        'VideosToolStripMenuItem1
        '
        Me.VideosToolStripMenuItem1.AccessibleDescription = Nothing
        Me.VideosToolStripMenuItem1.AccessibleName = Nothing
        resources.ApplyResources(Me.VideosToolStripMenuItem1, "VideosToolStripMenuItem1")
        Me.VideosToolStripMenuItem1.BackgroundImage = Nothing
        Me.VideosToolStripMenuItem1.Name = "VideosToolStripMenuItem1"
        Me.VideosToolStripMenuItem1.ShortcutKeyDisplayString = Nothing
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.AccessibleDescription = Nothing
        Me.ToolStripSeparator8.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripSeparator8, "ToolStripSeparator8")
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        '
        'LockStationToolStripMenuItem
        '
        Me.LockStationToolStripMenuItem.AccessibleDescription = Nothing
        Me.LockStationToolStripMenuItem.AccessibleName = Nothing
        resources.ApplyResources(Me.LockStationToolStripMenuItem, "LockStationToolStripMenuItem")
        Me.LockStationToolStripMenuItem.BackgroundImage = Nothing
        Me.LockStationToolStripMenuItem.Name = "LockStationToolStripMenuItem"
        Me.LockStationToolStripMenuItem.ShortcutKeyDisplayString = Nothing
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.AccessibleDescription = Nothing
        Me.ToolStripSeparator6.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripSeparator6, "ToolStripSeparator6")
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        '
        'ToolStripButton6
        '
        Me.ToolStripButton6.AccessibleDescription = Nothing
        Me.ToolStripButton6.AccessibleName = Nothing
        Me.ToolStripButton6.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        resources.ApplyResources(Me.ToolStripButton6, "ToolStripButton6")
        Me.ToolStripButton6.BackgroundImage = Nothing
        Me.ToolStripButton6.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton6.Name = "ToolStripButton6"
        '
        'Shutdown
        '
        Me.Shutdown.AccessibleDescription = Nothing
        Me.Shutdown.AccessibleName = Nothing
        Me.Shutdown.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        resources.ApplyResources(Me.Shutdown, "Shutdown")
        Me.Shutdown.BackgroundImage = Nothing
        Me.Shutdown.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Shutdown.Name = "Shutdown"
        '
        'GPAnimate
        '
        Me.GPAnimate.AccessibleDescription = Nothing
        Me.GPAnimate.AccessibleName = Nothing
        Me.GPAnimate.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        resources.ApplyResources(Me.GPAnimate, "GPAnimate")
        Me.GPAnimate.BackgroundImage = Nothing
        Me.GPAnimate.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.GPAnimate.Name = "GPAnimate"
        '
        'ToolStripButton5
        '
        Me.ToolStripButton5.AccessibleDescription = Nothing
        Me.ToolStripButton5.AccessibleName = Nothing
        Me.ToolStripButton5.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        resources.ApplyResources(Me.ToolStripButton5, "ToolStripButton5")
        Me.ToolStripButton5.BackgroundImage = Nothing
        Me.ToolStripButton5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton5.Name = "ToolStripButton5"
        Me.ToolStripButton5.TextDirection = System.Windows.Forms.ToolStripTextDirection.Horizontal
        '
        'Bat
        '
        Me.Bat.AccessibleDescription = Nothing
        Me.Bat.AccessibleName = Nothing
        Me.Bat.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        resources.ApplyResources(Me.Bat, "Bat")
        Me.Bat.BackgroundImage = Nothing
        Me.Bat.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Bat.Name = "Bat"
        '
        'ToolStripButton7
        '
        Me.ToolStripButton7.AccessibleDescription = Nothing
        Me.ToolStripButton7.AccessibleName = Nothing
        Me.ToolStripButton7.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        resources.ApplyResources(Me.ToolStripButton7, "ToolStripButton7")
        Me.ToolStripButton7.BackgroundImage = Nothing
        Me.ToolStripButton7.Name = "ToolStripButton7"
        '
        'ToolStripButton3
        '
        Me.ToolStripButton3.AccessibleDescription = Nothing
        Me.ToolStripButton3.AccessibleName = Nothing
        Me.ToolStripButton3.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        resources.ApplyResources(Me.ToolStripButton3, "ToolStripButton3")
        Me.ToolStripButton3.BackgroundImage = Nothing
        Me.ToolStripButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton3.Name = "ToolStripButton3"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.AccessibleDescription = Nothing
        Me.ToolStripButton1.AccessibleName = Nothing
        Me.ToolStripButton1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        resources.ApplyResources(Me.ToolStripButton1, "ToolStripButton1")
        Me.ToolStripButton1.BackgroundImage = Nothing
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton1.Name = "ToolStripButton1"
        '
        'ToolStripButton4
        '
        Me.ToolStripButton4.AccessibleDescription = Nothing
        Me.ToolStripButton4.AccessibleName = Nothing
        Me.ToolStripButton4.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        resources.ApplyResources(Me.ToolStripButton4, "ToolStripButton4")
        Me.ToolStripButton4.BackgroundImage = Nothing
        Me.ToolStripButton4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton4.Name = "ToolStripButton4"
        '
        'ToolStripButtonCDrv
        '
        Me.ToolStripButtonCDrv.AccessibleDescription = Nothing
        Me.ToolStripButtonCDrv.AccessibleName = Nothing
        Me.ToolStripButtonCDrv.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        resources.ApplyResources(Me.ToolStripButtonCDrv, "ToolStripButtonCDrv")
        Me.ToolStripButtonCDrv.BackgroundImage = Nothing
        Me.ToolStripButtonCDrv.Name = "ToolStripButtonCDrv"
        '
        'ToolStripButtonDDrv
        '
        Me.ToolStripButtonDDrv.AccessibleDescription = Nothing
        Me.ToolStripButtonDDrv.AccessibleName = Nothing
        Me.ToolStripButtonDDrv.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        resources.ApplyResources(Me.ToolStripButtonDDrv, "ToolStripButtonDDrv")
        Me.ToolStripButtonDDrv.BackgroundImage = Nothing
        Me.ToolStripButtonDDrv.Image = My.Resources.Resources.disk
        Me.ToolStripButtonDDrv.Name = "ToolStripButtonDDrv"
        '
        'ToolStripButtonEDrv
        '
        Me.ToolStripButtonEDrv.AccessibleDescription = Nothing
        Me.ToolStripButtonEDrv.AccessibleName = Nothing
        Me.ToolStripButtonEDrv.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        resources.ApplyResources(Me.ToolStripButtonEDrv, "ToolStripButtonEDrv")
        Me.ToolStripButtonEDrv.BackgroundImage = Nothing
        Me.ToolStripButtonEDrv.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButtonEDrv.Image = My.Resources.Resources.disk
        Me.ToolStripButtonEDrv.Name = "ToolStripButtonEDrv"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.AccessibleDescription = Nothing
        Me.ToolStripLabel1.AccessibleName = Nothing
        Me.ToolStripLabel1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        resources.ApplyResources(Me.ToolStripLabel1, "ToolStripLabel1")
        Me.ToolStripLabel1.BackgroundImage = Nothing
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 2000
        '
        'Timer2
        '
        Me.Timer2.Enabled = True
        Me.Timer2.Interval = 60000
        '
        'Timer3
        '
        Me.Timer3.Interval = 1000
        '
        'Timer4
        '
        Me.Timer4.Interval = 1500
        '
        'Timer5
        '
        Me.Timer5.Interval = 2000
        '
        'Timer6
        '
        Me.Timer6.Interval = 5000
        '
        'Timer7
        '
        Me.Timer7.Interval = 500
        '
        'Timer8
        '
        Me.Timer8.Interval = 1000
        '
        'Timer9
        '
        Me.Timer9.Interval = 15000
        '
        'Timer10
        '
        Me.Timer10.Interval = 200
        '
        'Timer11
        '
        Me.Timer11.Interval = 8000
        '
        'Timer12
        '
        Me.Timer12.Interval = 10000
        '
        'TaltaLix
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.ToolStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = Nothing
        Me.KeyPreview = True
        Me.Name = "TaltaLix"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
