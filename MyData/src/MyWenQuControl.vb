''' <summary>
''' Exposes a check box's caption and state, two value inputs and a text box as properties (MyName,
''' Selected, Lenght, WenDu, ZLtime). Checking the box enables Panel8, and a change to either value
''' input is raised again as this control's ValueChanged.
''' </summary>
Public Class MyWenQuControl
    '当前温度时间配置控件

    '创建事件
    Public Event ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    Public Property MyName() As String
        Get
            Return cbxWQ1.Text
        End Get
        Set(ByVal value As String)
            cbxWQ1.Text = value
        End Set
    End Property

    Public Property Lenght() As Integer
        Get
            Return nudlen1.Value
        End Get
        Set(ByVal value As Integer)
            nudlen1.Value = value
        End Set
    End Property

    Public Property WenDu() As Integer
        Get
            Return nudWD1.Value
        End Get
        Set(ByVal value As Integer)
            nudWD1.Value = value
        End Set
    End Property

    Public Property ZLtime() As String
        Get
            Return TextBox1.Text
        End Get
        Set(ByVal value As String)
            TextBox1.Text = value
        End Set
    End Property

    Public Property Selected() As Boolean
        Get
            Return cbxWQ1.Checked
        End Get
        Set(ByVal value As Boolean)
            ' Setting Selected fires CheckedChanged whenever the state actually changes, so Panel8
            ' follows it.
            cbxWQ1.Checked = value
        End Set
    End Property

    Private Sub cbxWQ1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxWQ1.CheckedChanged
        Me.Panel8.Enabled = cbxWQ1.Checked
    End Sub

    ''' <summary>
    ''' Only these two inputs raise ValueChanged; edits to the caption, ZLtime or the check state do
    ''' not.
    ''' </summary>
    Private Sub nudlen1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudlen1.ValueChanged, nudWD1.ValueChanged
        ' The sender is this control, not the inner input, so listeners cannot tell which value
        ' changed.
        RaiseEvent ValueChanged(Me, e)
    End Sub
End Class
