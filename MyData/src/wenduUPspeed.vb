Imports Canvas

''' <summary>
''' Heating rate between the two temperatures p1.Y and p2.Y, one row per curve (FillWenduUpSpeed).
''' </summary>
Public Class wenduUPspeed
    Dim P1 As PointF
    Dim P2 As PointF
    Private Sub wenduUPspeed_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        frmCanvas.Ins.HB.Refresh()
    End Sub

    Private Sub wenduUPspeed_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Text = LanManage.Ins.GetString("两温度间升温速率") & String.Format(" ({0:0.0}℃ - {1:0.0}℃)", P1.Y, P2.Y)
        TotalTime.HeaderText = LanManage.Ins.GetString("时间")
        JiareSpeed.HeaderText = LanManage.Ins.GetString("斜率") & "(℃/S)"
        FillWenduUpSpeed(frmCanvas.Ins.HB, Me.DataGridView1, P1, P2)
    End Sub

    Public Sub New(Np1 As PointF, Np2 As PointF)
        InitializeComponent()
        P1 = Np1
        P2 = Np2
        ' One 25-pixel row per curve plus the header row, as in frmTimeWenUP.
        Me.Height = (frmCanvas.Ins.HB.Lines.Count + 1) * 25 + 45
    End Sub
End Class
