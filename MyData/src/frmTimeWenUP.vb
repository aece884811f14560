Imports Canvas

Public Class frmTimeWenUP
    ''' <summary>
    ''' P1 and P2 are set only by the two-argument constructor, so the parameterless one leaves both
    ''' at their default value.
    ''' </summary>
    Dim P1 As PointF
    Dim P2 As PointF
    Private Sub frmTimeWenUP_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        frmCanvas.Ins.HB.Refresh()
    End Sub

    Private Sub frmTimeWenUP_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' The grid is filled from the canvas with P1 and P2, so the points must be set before the
        ' form loads.
        FillTime2FenXi(frmCanvas.Ins.HB, Me.DataGridView1, P1, P2)
    End Sub

    Public Sub New()
        InitializeComponent()
    End Sub
    Public Sub New(Np1 As PointF, Np2 As PointF)
        InitializeComponent()
        P1 = Np1
        P2 = Np2
        ' Rows are 25 pixels each, matching RowTemplate.Height, with one extra row; 3 curves give
        ' 145 pixels.
        Me.Height = (frmCanvas.Ins.HB.Lines.Count + 1) * 25 + 45
    End Sub
End Class
