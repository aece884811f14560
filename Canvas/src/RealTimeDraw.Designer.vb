<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RealTimeDraw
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
        Me.pic = New System.Windows.Forms.PictureBox()
        Me.ChannelList1 = New Canvas.ChannelList()
        CType(Me.pic, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pic
        '
        Me.pic.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.pic.Location = New System.Drawing.Point(1, 2)
        Me.pic.Name = "pic"
        Me.pic.Size = New System.Drawing.Size(405, 316)
        Me.pic.TabIndex = 0
        Me.pic.TabStop = False
        '
        'ChannelList1
        '
        Me.ChannelList1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChannelList1.CellBorderColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ChannelList1.InnerColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ChannelList1.Location = New System.Drawing.Point(416, 5)
        Me.ChannelList1.Name = "ChannelList1"
        Me.ChannelList1.round = 0
        Me.ChannelList1.RowHeight = 25
        Me.ChannelList1.Size = New System.Drawing.Size(104, 295)
        Me.ChannelList1.TabIndex = 1
        '
        'RealTimeDraw
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gray
        Me.Controls.Add(Me.ChannelList1)
        Me.Controls.Add(Me.pic)
        Me.DoubleBuffered = True
        Me.Name = "RealTimeDraw"
        Me.Size = New System.Drawing.Size(524, 319)
        CType(Me.pic, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pic As System.Windows.Forms.PictureBox
    Friend WithEvents ChannelList1 As ChannelList

End Class
