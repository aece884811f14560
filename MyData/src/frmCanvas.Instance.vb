' Keeps one shared form instance, created on first request and cleared when the form closes.
' Closing checks the changed flag on HB's current file and offers to save, and a failed save keeps
' the form open. Saving writes CSV when no data file is set, otherwise it saves the data file.
' Another routine replaces the Y values of displayed line points that lie inside a rectangle with
' a straight line between the neighbouring points, then marks the file changed and redraws.
' Connection status changes are passed to the form's thread with BeginInvoke.
Imports Model
Imports Core
Imports Canvas
Imports myMultiColHeaderDgv

Partial Public Class frmCanvas
    Inherits System.Windows.Forms.Form
    Implements Ilanguage

    ''' <summary>
    ''' Backing field for Ins; it is reset to Nothing in FormClosed.
    ''' </summary>
    Private Shared _CurrentFrm As frmCanvas
    Public Shared ReadOnly Property Ins() As frmCanvas
        Get
            If _CurrentFrm Is Nothing Then
                _CurrentFrm = New frmCanvas
            End If
            Return _CurrentFrm
        End Get
    End Property
    ''' <summary>
    ''' Saves as CSV to the current file when there is no data file. An error is shown and gives
    ''' False, so a close that asks to save can stay open.
    ''' </summary>
    Public Function SaveFile() As Boolean
        Try
            If CurrDataFile Is Nothing Then
                HB.SaveToCSV(HB.CurrFileInfo.FullFileName, 1)
            Else
                SaveDataFile()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
        Return True
    End Function
    Private Sub frmCanvas_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Clearing the shared field makes the next Ins call build a new form instead of returning
        ' the closed one.
        _CurrentFrm = Nothing
    End Sub

    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If HB.CurrFileInfo.LineChanged Then

            Dim msg As String = LanManage.Ins.GetString("savefile")
            ' Only Yes or No is offered, so the close stops only when the save fails.
            Dim k As DialogResult = MessageBox.Show(msg, Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If k = DialogResult.Yes AndAlso Not SaveFile() Then e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Delete and F2 are acted on here, but the keys are still passed to the base handler, so
    ''' normal key processing goes on.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        If keyData = Keys.Delete Then
            Me.tsmJishuan.PerformClick()
        ElseIf keyData = Keys.F2 Then
            OnHotKey(Keys.F2)
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    ''' <summary>
    ''' For each displayed line, a run starts at the first point that enters rect, provided it is
    ''' not the first point of the line. The anchor is the point just before the run, and the run
    ''' ends at the first point after it that lies outside rect. Points between the two anchors get
    ''' evenly spaced Y values. A run still inside rect at the end of a line is left unchanged.
    ''' </summary>
    Public Sub JiShanPointNewValue(ByVal rect As RectangleF)
        If Me.HB.Lines Is Nothing Then Exit Sub
        Dim l1, l2, ibzu, jiange As Integer
        Dim b As Boolean
        Dim v0, v1 As Decimal
        '判断当前点是否在rect内,如果进入rect,且前一点在rect外,保存它,如果在rect内出来了,不重新计算

        Dim pt0, pt1, pt2 As PointF

        b = False
        For l1 = 0 To Me.HB.Lines.Count - 1
            If Me.HB.Lines(l1).Display Then
                b = False
                pt0 = PointF.Empty : pt1 = PointF.Empty
                For l2 = 0 To Me.HB.Lines(l1).Line.Length - 1
                    pt2 = Me.HB.Lines(l1).Line(l2)
                    If Not b Then
                        If rect.Contains(pt2) Then  '在矩形内部
                            If l2 > 0 Then '起点
                                pt0 = Me.HB.Lines(l1).Line(l2 - 1)
                                b = True
                            End If
                        End If
                    Else
                        If Not rect.Contains(pt2) Then '离开矩形
                            If l2 > 0 And pt0 <> PointF.Empty Then
                                pt1 = pt2 '结束点
                                '上一个起始点不为empty
                                v0 = CDec(pt1.Y - pt0.Y)
                                ' Example: anchors (3,10) and (6,16) give ibzu 3 and a slope of 2.
                                ' Indices 4 and 5 are then set to 12 and 14.
                                ibzu = CInt(pt1.X - pt0.X)
                                v1 = Decimal.Divide(v0, CDec(ibzu))

                                v0 = CDec(pt0.Y)
                                ' The X values are used as array indices, so this assumes a
                                ' point's X equals its position in Line.
                                For jiange = CInt(pt0.X + 1) To CInt(pt1.X - 1)
                                    v0 = Decimal.Add(v0, v1)
                                    ' Each value is rounded to one decimal place before it is
                                    ' stored as Single.
                                    Me.HB.Lines(l1).Line(jiange).Y = CSng(Math.Round(v0, 1))
                                Next
                                b = False
                                pt0 = PointF.Empty : pt1 = PointF.Empty
                            End If
                        End If

                    End If
                Next
            End If
        Next

        ' The line is flagged as changed even if no run was found, so closing the form will still
        ' offer to save.
        Me.HB.CurrFileInfo.LineChanged = True
        HB.Refresh()

    End Sub


    ''' <summary>
    ''' This may be raised off the UI thread. BeginInvoke posts the update to the form's thread and
    ''' does not wait for it.
    ''' </summary>
    Private Sub ConnectStatuChanged(ByVal sender As IHelper, ByVal connected As Boolean)

        If connected Then
            Me.BeginInvoke(New frmmodule.deConnet(AddressOf UpdateConnectSucces), New Object() {True, "已连接"})
        Else
            Me.BeginInvoke(New frmmodule.deConnet(AddressOf UpdateConnectSucces), New Object() {False, "连接断开"})
        End If

    End Sub


End Class
