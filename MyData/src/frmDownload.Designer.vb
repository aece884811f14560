<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDownload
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDownload))
        Me.btnClear = New System.Windows.Forms.Button()
        Me.dgvFile = New System.Windows.Forms.DataGridView()
        Me.pb1 = New System.Windows.Forms.ProgressBar()
        Me.btnDownload = New System.Windows.Forms.Button()
        Me.btnRefreshFile = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.flp = New System.Windows.Forms.FlowLayoutPanel()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.dgvFile, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnClear
        '
        resources.ApplyResources(Me.btnClear, "btnClear")
        Me.btnClear.Image = My.Resources.Resources.delete
        Me.btnClear.Name = "btnClear"
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'dgvFile
        '
        Me.dgvFile.AllowUserToAddRows = False
        Me.dgvFile.AllowUserToDeleteRows = False
        Me.dgvFile.AllowUserToResizeColumns = False
        Me.dgvFile.AllowUserToResizeRows = False
        Me.dgvFile.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvFile.BackgroundColor = System.Drawing.SystemColors.Control
        Me.dgvFile.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvFile.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column3})
        resources.ApplyResources(Me.dgvFile, "dgvFile")
        Me.dgvFile.MultiSelect = False
        Me.dgvFile.Name = "dgvFile"
        Me.dgvFile.ReadOnly = True
        Me.dgvFile.RowHeadersVisible = False
        Me.TableLayoutPanel1.SetRowSpan(Me.dgvFile, 4)
        Me.dgvFile.RowTemplate.Height = 23
        Me.dgvFile.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'pb1
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.pb1, 2)
        resources.ApplyResources(Me.pb1, "pb1")
        Me.pb1.Name = "pb1"
        '
        'btnDownload
        '
        Me.btnDownload.Image = My.Resources.Resources.download
        resources.ApplyResources(Me.btnDownload, "btnDownload")
        Me.btnDownload.Name = "btnDownload"
        Me.btnDownload.UseVisualStyleBackColor = True
        '
        'btnRefreshFile
        '
        Me.btnRefreshFile.Image = My.Resources.Resources.reload
        resources.ApplyResources(Me.btnRefreshFile, "btnRefreshFile")
        Me.btnRefreshFile.Name = "btnRefreshFile"
        Me.btnRefreshFile.UseVisualStyleBackColor = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'flp
        '
        resources.ApplyResources(Me.flp, "flp")
        Me.flp.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.flp.Name = "flp"
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.dgvFile, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.pb1, 0, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.btnClear, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.btnDownload, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.flp, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.btnRefreshFile, 1, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'Column1
        '
        Me.Column1.FillWeight = 50.0!
        resources.ApplyResources(Me.Column1, "Column1")
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        '
        'Column2
        '
        Me.Column2.FillWeight = 80.0!
        resources.ApplyResources(Me.Column2, "Column2")
        Me.Column2.Name = "Column2"
        Me.Column2.ReadOnly = True
        '
        'Column3
        '
        resources.ApplyResources(Me.Column3, "Column3")
        Me.Column3.Name = "Column3"
        Me.Column3.ReadOnly = True
        '
        'frmDownload
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDownload"
        Me.ShowInTaskbar = False
        CType(Me.dgvFile, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents btnDownload As System.Windows.Forms.Button
    Friend WithEvents btnRefreshFile As System.Windows.Forms.Button
    Friend WithEvents dgvFile As System.Windows.Forms.DataGridView
    Friend WithEvents pb1 As System.Windows.Forms.ProgressBar
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents flp As FlowLayoutPanel
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents Column1 As DataGridViewTextBoxColumn
    Friend WithEvents Column2 As DataGridViewTextBoxColumn
    Friend WithEvents Column3 As DataGridViewTextBoxColumn
End Class
