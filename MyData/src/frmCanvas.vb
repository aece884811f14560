Imports Core
Imports Model
Imports Canvas
Imports myMultiColHeaderDgv

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmCanvas
    Inherits System.Windows.Forms.Form
    Implements Ilanguage

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each control sits in a Friend WithEvents field, so any Handles clause on this form follows
    ''' whatever object the field currently holds. Assigning a new control moves those handlers to
    ''' it, and setting the field to Nothing detaches them. Friend also lets any code in the same
    ''' assembly reach these controls directly.
    ''' </summary>
    Friend WithEvents tsmDelRight As ToolStripMenuItem
    Friend WithEvents tsmEdit As ToolStripMenuItem
    Friend WithEvents tsmExitEditMode As ToolStripMenuItem
    Friend WithEvents tsmLan As ToolStripMenuItem
    Friend WithEvents tsmDevice As ToolStripMenuItem
    Friend WithEvents tsmReal As ToolStripMenuItem
    Friend WithEvents tsmRptOven As ToolStripMenuItem
    Friend WithEvents TabPage5 As TabPage
    Friend WithEvents pnDevice As Panel
    Friend WithEvents dgvDevice As DataGridView
    Friend WithEvents pnfenxi As Panel
    Friend WithEvents DataGridViewTextBoxColumn3 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As DataGridViewTextBoxColumn
    Friend WithEvents btnreport As Button
    Friend WithEvents btndownload As Button
    Friend WithEvents tsmDownload As ToolStripMenuItem
    Friend WithEvents tsmPWI As ToolStripMenuItem
    Friend WithEvents tsmSaveAsCSV As ToolStripMenuItem
    Friend WithEvents DataGridViewTextBoxColumn1 As DataGridViewTextBoxColumn
    Friend WithEvents Column6 As DataGridViewTextBoxColumn
    Friend WithEvents Column8 As DataGridViewTextBoxColumn
    ''' <summary>
    ''' SplitContainer2 is typed as Core.SplitContainerEx, while SplitContainer3 and SplitContainer4
    ''' are plain SplitContainer. Code that casts, compares or loops over the split containers
    ''' cannot assume that all three share one type.
    ''' </summary>
    Friend WithEvents SplitContainer2 As Core.SplitContainerEx
    Friend WithEvents Panel1 As Panel
    Friend WithEvents cbxPWI As CheckBox
    Friend WithEvents Column1 As DataGridViewTextBoxColumn
    Friend WithEvents HB As Canvas.MyCanvas
    Friend WithEvents ToolStripSeparator12 As ToolStripSeparator
    Friend WithEvents tsmVecLine As ToolStripMenuItem
    Friend WithEvents cbxYuJing As CheckBox
    Friend WithEvents tsmEditTestTime As ToolStripMenuItem
    Friend WithEvents cbxTwoPoint As CheckBox
    Friend WithEvents Panel3 As TableLayoutPanel
    Friend WithEvents tsmRptTech As ToolStripMenuItem
    Friend WithEvents SplitContainer3 As SplitContainer
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents TableLayoutPanel2 As TableLayoutPanel
    Friend WithEvents SplitContainer4 As SplitContainer
    Friend WithEvents TableLayoutPanel3 As TableLayoutPanel
    Friend WithEvents tsmWave As ToolStripMenuItem
    Friend WithEvents tsmMoveZoneline As ToolStripMenuItem
    Friend WithEvents tsmMoveZoneToTemp As ToolStripMenuItem
    Friend WithEvents tsmHHMMSS As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As ToolStripMenuItem

    ''' <summary>
    ''' Nothing until assigned, so any code that reads it has to allow for there being no current
    ''' data file.
    ''' </summary>
    Private CurrDataFile As DataFile
    ''' <summary>
    ''' A String field starts as Nothing, not as an empty string. A check on it has to treat both
    ''' cases if either can occur.
    ''' </summary>
    Private NeedOpenFileName As String

    ''' <summary>
    ''' Point is a structure, so p1 holds (0,0) rather than Nothing before the first press. A check
    ''' against it cannot tell a position that was never recorded from a press at the origin.
    ''' </summary>
    Private p1 As Point '记录鼠标左键按下时的坐标

End Class
