<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConfig
    Inherits System.Windows.Forms.Form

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbxLan = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cbxTimeUnit = New System.Windows.Forms.ComboBox()
        Me.chkPWI = New System.Windows.Forms.CheckBox()
        Me.chkYuJing = New System.Windows.Forms.CheckBox()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 16)
        Me.Label1.Name = "Label1"
        '
        'cbxLan
        '
        Me.cbxLan.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxLan.Location = New System.Drawing.Point(130, 12)
        Me.cbxLan.Name = "cbxLan"
        Me.cbxLan.Size = New System.Drawing.Size(150, 20)
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 46)
        Me.Label2.Name = "Label2"
        '
        'cbxTimeUnit
        '
        Me.cbxTimeUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxTimeUnit.Location = New System.Drawing.Point(130, 42)
        Me.cbxTimeUnit.Name = "cbxTimeUnit"
        Me.cbxTimeUnit.Size = New System.Drawing.Size(150, 20)
        '
        'chkPWI
        '
        Me.chkPWI.AutoSize = True
        Me.chkPWI.Location = New System.Drawing.Point(130, 72)
        Me.chkPWI.Name = "chkPWI"
        Me.chkPWI.Text = "PWI"
        '
        'chkYuJing
        '
        Me.chkYuJing.AutoSize = True
        Me.chkYuJing.Location = New System.Drawing.Point(130, 98)
        Me.chkYuJing.Name = "chkYuJing"
        '
        'OK_Button
        '
        Me.OK_Button.Location = New System.Drawing.Point(120, 130)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(75, 25)
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(205, 130)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(75, 25)
        '
        'frmConfig
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(292, 167)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cbxLan)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cbxTimeUnit)
        Me.Controls.Add(Me.chkPWI)
        Me.Controls.Add(Me.chkYuJing)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.Cancel_Button)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmConfig"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cbxLan As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cbxTimeUnit As System.Windows.Forms.ComboBox
    Friend WithEvents chkPWI As System.Windows.Forms.CheckBox
    Friend WithEvents chkYuJing As System.Windows.Forms.CheckBox
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button

End Class
