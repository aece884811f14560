Partial Class ChannelList
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'ChannelList
        '
        Me.Name = "ChannelList"
        Me.Size = New System.Drawing.Size(116, 324)
        Me.ResumeLayout(False)

    End Sub
End Class
