<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTimeWenUP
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTimeWenUP))
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.TotalTime = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.JiareSpeed = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.StartWendu = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.EndWendu = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DecWen = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MaxWendu = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.minWendu = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToResizeColumns = False
        Me.DataGridView1.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        resources.ApplyResources(Me.DataGridView1, "DataGridView1")
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.TotalTime, Me.JiareSpeed, Me.StartWendu, Me.EndWendu, Me.DecWen, Me.MaxWendu, Me.minWendu})
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DataGridView1.RowTemplate.Height = 25
        '
        'TotalTime
        '
        resources.ApplyResources(Me.TotalTime, "TotalTime")
        Me.TotalTime.Name = "TotalTime"
        Me.TotalTime.ReadOnly = True
        Me.TotalTime.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'JiareSpeed
        '
        resources.ApplyResources(Me.JiareSpeed, "JiareSpeed")
        Me.JiareSpeed.Name = "JiareSpeed"
        Me.JiareSpeed.ReadOnly = True
        Me.JiareSpeed.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'StartWendu
        '
        resources.ApplyResources(Me.StartWendu, "StartWendu")
        Me.StartWendu.Name = "StartWendu"
        Me.StartWendu.ReadOnly = True
        Me.StartWendu.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'EndWendu
        '
        resources.ApplyResources(Me.EndWendu, "EndWendu")
        Me.EndWendu.Name = "EndWendu"
        Me.EndWendu.ReadOnly = True
        Me.EndWendu.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DecWen
        '
        resources.ApplyResources(Me.DecWen, "DecWen")
        Me.DecWen.Name = "DecWen"
        Me.DecWen.ReadOnly = True
        Me.DecWen.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'MaxWendu
        '
        resources.ApplyResources(Me.MaxWendu, "MaxWendu")
        Me.MaxWendu.Name = "MaxWendu"
        Me.MaxWendu.ReadOnly = True
        Me.MaxWendu.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'minWendu
        '
        resources.ApplyResources(Me.minWendu, "minWendu")
        Me.minWendu.Name = "minWendu"
        Me.minWendu.ReadOnly = True
        Me.minWendu.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'frmTimeWenUP
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.DataGridView1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTimeWenUP"
        Me.ShowInTaskbar = False
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents TotalTime As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents JiareSpeed As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents StartWendu As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents EndWendu As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DecWen As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents MaxWendu As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents minWendu As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
