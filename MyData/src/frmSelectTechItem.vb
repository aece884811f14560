' Dialog offering the TechStyle enum values, each shown under its translated caption, and closing
' with OK or Cancel. Values of 100 or more appear only when built with wave set to True.
Imports Model
Public Class frmSelectTechItem

    ''' <summary>
    ''' Set only through the wave constructor; False hides values of 100 and above.
    ''' </summary>
    Private wave As Boolean = False
    Public Sub New()

        ' 此调用是设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。

    End Sub
    Public Sub New(wave As Boolean)
        Me.New()

        Me.wave = wave
    End Sub
    ''' <summary>
    ''' Wraps a raw value with its display text; ToString returns the text, so the combo shows the
    ''' caption while v keeps the enum value.
    ''' </summary>
    Public Class TempObj
        Property v As Object
        Property text As String
        Sub New()

        End Sub

        Sub New(v As Object, t As String)
            Me.v = v
            Me.text = t
        End Sub

        Public Overrides Function ToString() As String
            Return text
        End Function
    End Class
    Private Sub frmSelectTechItem_Load(sender As Object, e As EventArgs) Handles MyBase.Load


        For Each s In [Enum].GetValues(GetType(Model.TechStyle))
            ' With wave False, a value such as 100 is skipped.
            If Not wave And s >= 100 Then Continue For
            cbxTS.Items.Add(New TempObj(s, LanManage.Ins.GetString(Model.StringValue.GetValue(s))))
        Next
        If cbxTS.SelectedIndex = -1 Then cbxTS.SelectedIndex = 0
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
End Class
