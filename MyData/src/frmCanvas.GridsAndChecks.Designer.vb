Partial Class frmCanvas
    Inherits System.Windows.Forms.Form

    Friend WithEvents tslHlper As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tslabout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms4 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmOpenFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmDel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cbxWQline As System.Windows.Forms.CheckBox
    Friend WithEvents cbxFXline As System.Windows.Forms.CheckBox
    Friend WithEvents cbxBZ As System.Windows.Forms.CheckBox
    Friend WithEvents tsmTimeUnit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmHour As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmMinute As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmSecond As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SplitContainer1 As Core.SplitContainerEx
    Friend WithEvents nfi As System.Windows.Forms.NotifyIcon
    Friend WithEvents tsmOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmDuiBi As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmSetup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmPrintPre As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmPrint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents dgvFenxi As myMultiColHeaderDgv.MultiColHeaderDgv
    Friend WithEvents tsmTwoPoint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmAddTwoPoint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmManageTwoPoint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents dgvData As System.Windows.Forms.DataGridView
    Friend WithEvents btnToCSV As System.Windows.Forms.Button
    Friend WithEvents cbxDisplayDataLine As System.Windows.Forms.CheckBox
    Friend WithEvents tsmHLine As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmAddHLine As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmEditHorizontalLine As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmVLine As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmAddVLine As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmEditVLine As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents dgvTwoPoint As myMultiColHeaderDgv.MultiColHeaderDgv
    Friend WithEvents cbxVLine As System.Windows.Forms.CheckBox
    Friend WithEvents cbxHLine As System.Windows.Forms.CheckBox
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmReportCfg As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmRptGeneral As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmRptTwoPoint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmOpenCSV As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmEditLine As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmDelLeft As System.Windows.Forms.ToolStripMenuItem

End Class
