''' <summary>
''' Example of the libraries: a QFUI2 MetelForm and BaseForm, each holding a Canvas.CanvasPanel
''' below its drawn title bar, showing the CSV profile named on the command line.
''' </summary>
Module Demo
    <STAThread>
    Sub Main(args As String())
        Dim mf As New QFUI2.MetelForm With {.Text = "MetelForm", .IsDrawTitleStr = True, .TitleFont = New Font("Arial", 11, FontStyle.Bold),
                                            .StartPosition = FormStartPosition.Manual, .Bounds = New Rectangle(10, 10, 760, 440)}
        Dim bf As New QFUI2.BaseForm With {.Text = "BaseForm", .FormColor = Color.SteelBlue, .Bounds = New Rectangle(10, 470, 760, 440)}
        AddPanel(mf, args(0))
        AddPanel(bf, args(0))
        bf.Show()
        Application.Run(mf)
    End Sub

    ' The panel gets its channels as loadChannels hands them to MyCanvas, and loads the profile
    ' once the form is shown.
    Private Sub AddPanel(f As Form, fn As String)
        Dim p As New Canvas.CanvasPanel With {.Bounds = New Rectangle(1, 32, f.Width - 2, f.Height - 33)}
        For i = 0 To p.CurrChannel.Length - 1
            p.CurrChannel(i) = New Model.ChannelSet With {.Name = i, .Title = "CH" & (i + 1),
                .color = Color.FromName(Split("Red,Blue,Green,DarkOrange,Purple,Brown", ",")(i Mod 6))}
        Next
        f.Controls.Add(p)
        AddHandler f.Shown, Sub()
                                If p.LoadCSVFile(fn) Then p.Refresh()
                            End Sub
    End Sub
End Module
