<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MyWenQuControl
    Inherits System.Windows.Forms.UserControl

    'UserControl 重写 Dispose，以清理组件列表。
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

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.nudlen1 = New System.Windows.Forms.NumericUpDown()
        Me.nudWD1 = New System.Windows.Forms.NumericUpDown()
        Me.cbxWQ1 = New System.Windows.Forms.CheckBox()
        Me.Panel8.SuspendLayout()
        CType(Me.nudlen1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudWD1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel8
        '
        Me.Panel8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel8.Controls.Add(Me.TextBox1)
        Me.Panel8.Controls.Add(Me.nudlen1)
        Me.Panel8.Controls.Add(Me.nudWD1)
        Me.Panel8.Enabled = False
        Me.Panel8.Location = New System.Drawing.Point(73, 3)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(290, 26)
        Me.Panel8.TabIndex = 40
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.Color.White
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox1.Location = New System.Drawing.Point(191, 2)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(96, 21)
        Me.TextBox1.TabIndex = 24
        '
        'nudlen1
        '
        Me.nudlen1.Location = New System.Drawing.Point(1, 2)
        Me.nudlen1.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.nudlen1.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudlen1.Name = "nudlen1"
        Me.nudlen1.Size = New System.Drawing.Size(58, 21)
        Me.nudlen1.TabIndex = 17
        Me.nudlen1.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'nudWD1
        '
        Me.nudWD1.Location = New System.Drawing.Point(99, 2)
        Me.nudWD1.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.nudWD1.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudWD1.Name = "nudWD1"
        Me.nudWD1.Size = New System.Drawing.Size(58, 21)
        Me.nudWD1.TabIndex = 20
        Me.nudWD1.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'cbxWQ1
        '
        Me.cbxWQ1.AutoSize = True
        Me.cbxWQ1.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.cbxWQ1.Location = New System.Drawing.Point(4, 6)
        Me.cbxWQ1.Name = "cbxWQ1"
        Me.cbxWQ1.Size = New System.Drawing.Size(57, 16)
        Me.cbxWQ1.TabIndex = 39
        Me.cbxWQ1.Text = "温区1"
        Me.cbxWQ1.UseVisualStyleBackColor = True
        '
        'MyWenQuControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Controls.Add(Me.Panel8)
        Me.Controls.Add(Me.cbxWQ1)
        Me.Name = "MyWenQuControl"
        Me.Size = New System.Drawing.Size(366, 32)
        Me.Panel8.ResumeLayout(False)
        Me.Panel8.PerformLayout()
        CType(Me.nudlen1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudWD1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents nudlen1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudWD1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents cbxWQ1 As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox

End Class
