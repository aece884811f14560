Partial Class MyCanvas
    Inherits Canvas.CanvasBase

    Friend WithEvents picInfo As System.Windows.Forms.PictureBox
    Public WithEvents pnChannel As System.Windows.Forms.FlowLayoutPanel
    Public WithEvents CVS As System.Windows.Forms.PictureBox

    Private Sub InitializeComponent()
        Me.CVS = New System.Windows.Forms.PictureBox()
        Me.pnChannel = New System.Windows.Forms.FlowLayoutPanel()
        Me.picInfo = New System.Windows.Forms.PictureBox()
        CType(Me.CVS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CVS
        '
        Me.CVS.BackColor = System.Drawing.Color.White
        Me.CVS.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CVS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CVS.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CVS.Location = New System.Drawing.Point(0, 0)
        Me.CVS.Name = "CVS"
        Me.CVS.Size = New System.Drawing.Size(744, 324)
        Me.CVS.TabIndex = 14
        Me.CVS.TabStop = False
        '
        'pnChannel
        '
        Me.pnChannel.AutoScroll = True
        Me.pnChannel.BackColor = System.Drawing.Color.Transparent
        Me.pnChannel.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnChannel.Location = New System.Drawing.Point(744, 0)
        Me.pnChannel.Name = "pnChannel"
        Me.pnChannel.Padding = New System.Windows.Forms.Padding(2, 10, 2, 10)
        Me.pnChannel.Size = New System.Drawing.Size(117, 324)
        Me.pnChannel.TabIndex = 15
        '
        'picInfo
        '
        Me.picInfo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picInfo.Cursor = System.Windows.Forms.Cursors.NoMove2D
        Me.picInfo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.picInfo.Location = New System.Drawing.Point(613, 120)
        Me.picInfo.Name = "picInfo"
        Me.picInfo.Size = New System.Drawing.Size(72, 104)
        Me.picInfo.TabIndex = 16
        Me.picInfo.TabStop = False
        Me.picInfo.Visible = False
        '
        'MyCanvas
        '
        Me.Controls.Add(Me.CVS)
        Me.Controls.Add(Me.picInfo)
        Me.Controls.Add(Me.pnChannel)
        Me.Name = "MyCanvas"
        Me.Size = New System.Drawing.Size(861, 324)
        CType(Me.CVS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
