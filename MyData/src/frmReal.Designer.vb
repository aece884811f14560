<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReal
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReal))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.rd1 = New Canvas.RealTimeDraw()
        Me.dgv = New System.Windows.Forms.DataGridView()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnStop = New System.Windows.Forms.Button()
        Me.btnStart = New System.Windows.Forms.Button()
        Me.btnConfig = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cbxSpeed = New System.Windows.Forms.ComboBox()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.dgv, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        resources.ApplyResources(Me.SplitContainer1.Panel1, "SplitContainer1.Panel1")
        Me.SplitContainer1.Panel1.Controls.Add(Me.rd1)
        '
        'SplitContainer1.Panel2
        '
        resources.ApplyResources(Me.SplitContainer1.Panel2, "SplitContainer1.Panel2")
        Me.SplitContainer1.Panel2.Controls.Add(Me.dgv)
        '
        'rd1
        '
        resources.ApplyResources(Me.rd1, "rd1")
        Me.rd1.BackColor = System.Drawing.Color.White
        Me.rd1.Channel = Nothing
        Me.rd1.FirstMaxTempDisplay = 100
        Me.rd1.FirstMinTempDisplay = 0
        Me.rd1.GridLineColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.rd1.KeduColor = System.Drawing.Color.Black
        Me.rd1.MinDisplayDataLen = 100
        Me.rd1.Name = "rd1"
        Me.rd1.Runing = False
        Me.rd1.Saved = False
        Me.rd1.Speed = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'dgv
        '
        resources.ApplyResources(Me.dgv, "dgv")
        Me.dgv.AllowUserToAddRows = False
        Me.dgv.AllowUserToDeleteRows = False
        Me.dgv.AllowUserToResizeColumns = False
        Me.dgv.AllowUserToResizeRows = False
        Me.dgv.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgv.Name = "dgv"
        Me.dgv.ReadOnly = True
        Me.dgv.RowHeadersVisible = False
        Me.dgv.RowTemplate.Height = 23
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Image = My.Resources.Resources.floppy_disk
        Me.btnSave.Name = "btnSave"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnStop
        '
        resources.ApplyResources(Me.btnStop, "btnStop")
        Me.btnStop.Image = My.Resources.Resources.bullet_square_glass_blue
        Me.btnStop.Name = "btnStop"
        Me.btnStop.UseVisualStyleBackColor = True
        '
        'btnStart
        '
        resources.ApplyResources(Me.btnStart, "btnStart")
        Me.btnStart.Image = My.Resources.Resources.bullet_triangle_glass_blue
        Me.btnStart.Name = "btnStart"
        Me.btnStart.UseVisualStyleBackColor = True
        '
        'btnConfig
        '
        resources.ApplyResources(Me.btnConfig, "btnConfig")
        Me.btnConfig.Image = My.Resources.Resources.control_panel
        Me.btnConfig.Name = "btnConfig"
        Me.btnConfig.UseVisualStyleBackColor = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Name = "Label1"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Name = "Label3"
        '
        'cbxSpeed
        '
        resources.ApplyResources(Me.cbxSpeed, "cbxSpeed")
        Me.cbxSpeed.FormattingEnabled = True
        Me.cbxSpeed.Items.AddRange(New Object() {resources.GetString("cbxSpeed.Items"), resources.GetString("cbxSpeed.Items1"), resources.GetString("cbxSpeed.Items2"), resources.GetString("cbxSpeed.Items3"), resources.GetString("cbxSpeed.Items4"), resources.GetString("cbxSpeed.Items5"), resources.GetString("cbxSpeed.Items6"), resources.GetString("cbxSpeed.Items7"), resources.GetString("cbxSpeed.Items8"), resources.GetString("cbxSpeed.Items9")})
        Me.cbxSpeed.Name = "cbxSpeed"
        '
        'frmReal
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.cbxSpeed)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnConfig)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnStart)
        Me.Controls.Add(Me.btnStop)
        Me.DoubleBuffered = True
        Me.Name = "frmReal"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.dgv, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnStop As System.Windows.Forms.Button
    Friend WithEvents btnStart As System.Windows.Forms.Button
    Friend WithEvents btnConfig As System.Windows.Forms.Button
    Friend WithEvents dgv As System.Windows.Forms.DataGridView
    Friend WithEvents rd1 As Canvas.RealTimeDraw
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cbxSpeed As System.Windows.Forms.ComboBox

End Class
