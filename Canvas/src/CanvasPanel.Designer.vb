Partial Class CanvasPanel

    Private Sub InitializeComponent()
        Me.CVS = New System.Windows.Forms.PictureBox()
        Me.picInfo = New System.Windows.Forms.PictureBox()
        Me.Channel1 = New ChannelList()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        CType(Me.CVS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'CVS
        '
        Me.CVS.BackColor = System.Drawing.Color.White
        Me.CVS.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CVS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CVS.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CVS.Location = New System.Drawing.Point(3, 3)
        Me.CVS.Name = "CVS"
        Me.CVS.Size = New System.Drawing.Size(732, 318)
        Me.CVS.TabIndex = 14
        Me.CVS.TabStop = False
        '
        'picInfo
        '
        Me.picInfo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picInfo.Cursor = System.Windows.Forms.Cursors.NoMove2D
        Me.picInfo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.picInfo.Location = New System.Drawing.Point(613, 16)
        Me.picInfo.Name = "picInfo"
        Me.picInfo.Size = New System.Drawing.Size(72, 104)
        Me.picInfo.TabIndex = 16
        Me.picInfo.TabStop = False
        Me.picInfo.Visible = False
        '
        'Channel1
        '
        Me.Channel1.CellBorderColor = System.Drawing.Color.Black
        Me.Channel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Channel1.InnerColor = System.Drawing.Color.White
        Me.Channel1.Location = New System.Drawing.Point(741, 23)
        Me.Channel1.Margin = New System.Windows.Forms.Padding(3, 23, 3, 48)
        Me.Channel1.Name = "Channel1"
        Me.Channel1.round = 6
        Me.Channel1.RowHeight = 25
        Me.Channel1.Size = New System.Drawing.Size(117, 253)
        Me.Channel1.TabIndex = 17
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoScroll = True
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.Controls.Add(Me.Channel1, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.CVS, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(861, 324)
        Me.TableLayoutPanel1.TabIndex = 18
        '
        'CanvasPanel
        '
        Me.Controls.Add(Me.picInfo)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "CanvasPanel"
        Me.Size = New System.Drawing.Size(861, 324)
        CType(Me.CVS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents CVS As PictureBox
    Friend WithEvents picInfo As PictureBox
    Public WithEvents Channel1 As ChannelList
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
End Class
