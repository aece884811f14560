<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ChannelCfg
    Inherits System.Windows.Forms.UserControl

    'UserControl 重写 Dispose，以清理组件列表。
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ChannelCfg))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsbColor = New Core.ToolStripButton()
        Me.txtName = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbColor, Me.txtName})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'tsbColor
        '
        CType(Me.tsbColor, System.Windows.Forms.ToolStripControlHost).BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.tsbColor.Img = Nothing
        Me.tsbColor.ImgAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.tsbColor.Margin = New System.Windows.Forms.Padding(5, 1, 0, 2)
        Me.tsbColor.Name = "tsbColor"
        resources.ApplyResources(Me.tsbColor, "tsbColor")
        '
        'txtName
        '
        Me.txtName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtName.Name = "txtName"
        resources.ApplyResources(Me.txtName, "txtName")
        '
        'ChannelCfg
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "ChannelCfg"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbColor As Core.ToolStripButton
    Friend WithEvents txtName As ToolStripTextBox

End Class
