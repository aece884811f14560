<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pdilog
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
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

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(pdilog))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmSaveDoc = New System.Windows.Forms.ToolStripButton()
        Me.tsmSavePDF = New System.Windows.Forms.ToolStripButton()
        Me.tsmSaveImg = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsblast = New System.Windows.Forms.ToolStripButton()
        Me.tsbNext = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbcancel = New System.Windows.Forms.ToolStripButton()
        Me.PPC1 = New System.Windows.Forms.PrintPreviewControl()
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.BackColor = System.Drawing.Color.Transparent
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton1, Me.ToolStripSeparator1, Me.tsmSaveDoc, Me.tsmSavePDF, Me.tsmSaveImg, Me.ToolStripSeparator3, Me.tsblast, Me.tsbNext, Me.ToolStripSeparator2, Me.tsbcancel})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'ToolStripButton1
        '
        resources.ApplyResources(Me.ToolStripButton1, "ToolStripButton1")
        Me.ToolStripButton1.Image = My.Resources.Resources.printer
        Me.ToolStripButton1.Name = "ToolStripButton1"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'tsmSaveDoc
        '
        resources.ApplyResources(Me.tsmSaveDoc, "tsmSaveDoc")
        Me.tsmSaveDoc.Image = My.Resources.Resources.WORD_48
        Me.tsmSaveDoc.Name = "tsmSaveDoc"
        '
        'tsmSavePDF
        '
        resources.ApplyResources(Me.tsmSavePDF, "tsmSavePDF")
        Me.tsmSavePDF.Image = My.Resources.Resources.pdf
        Me.tsmSavePDF.Name = "tsmSavePDF"
        '
        'tsmSaveImg
        '
        resources.ApplyResources(Me.tsmSaveImg, "tsmSaveImg")
        Me.tsmSaveImg.Image = My.Resources.Resources.image
        Me.tsmSaveImg.Name = "tsmSaveImg"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        '
        'tsblast
        '
        resources.ApplyResources(Me.tsblast, "tsblast")
        Me.tsblast.Image = My.Resources.Resources.arrow2_left_blue
        Me.tsblast.Name = "tsblast"
        '
        'tsbNext
        '
        resources.ApplyResources(Me.tsbNext, "tsbNext")
        Me.tsbNext.Image = My.Resources.Resources.arrow2_right_blue
        Me.tsbNext.Name = "tsbNext"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'tsbcancel
        '
        resources.ApplyResources(Me.tsbcancel, "tsbcancel")
        Me.tsbcancel.Image = My.Resources.Resources._error
        Me.tsbcancel.Name = "tsbcancel"
        '
        'PPC1
        '
        resources.ApplyResources(Me.PPC1, "PPC1")
        Me.PPC1.AutoZoom = False
        Me.PPC1.Document = Me.PrintDocument1
        Me.PPC1.Name = "PPC1"
        Me.PPC1.Zoom = 0.20359281437125748R
        '
        'PrintDocument1
        '
        '
        'PrintDialog1
        '
        Me.PrintDialog1.UseEXDialog = True
        '
        'pdilog
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.PPC1)
        Me.Name = "pdilog"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents PPC1 As System.Windows.Forms.PrintPreviewControl
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmSaveDoc As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsmSavePDF As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsmSaveImg As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbcancel As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsblast As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbNext As System.Windows.Forms.ToolStripButton
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
End Class
