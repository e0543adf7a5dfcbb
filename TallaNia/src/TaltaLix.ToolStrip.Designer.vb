Partial Class TaltaLix
    Inherits System.Windows.Forms.Form

    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ILS As System.Windows.Forms.ToolStripButton
    Friend WithEvents Temp As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents App As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ILSToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WriterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CalcToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Bat As System.Windows.Forms.ToolStripButton
    Friend WithEvents GPAnimate As System.Windows.Forms.ToolStripButton
    Friend WithEvents Shutdown As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton6 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Calculator As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonEDrv As System.Windows.Forms.ToolStripButton
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButtonCDrv As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonDDrv As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PasswordToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddUserToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EnableLoginToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LockStationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripMenuItem12 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MyTempletsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents InchLabelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InchLabelToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InchLabelToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InchLabelToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InchLabelToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InchLabelToolStripMenuItem5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BlankNoTextToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
