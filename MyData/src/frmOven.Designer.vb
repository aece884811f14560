<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOven
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOven))
        Me.btnDellz = New System.Windows.Forms.Button()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.btnADDlx = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.cbxSelected = New System.Windows.Forms.ComboBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cms1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmADD = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMDEL = New System.Windows.Forms.ToolStripMenuItem()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CDevice1 = New MyData.cDevice()
        Me.nudSpeed = New System.Windows.Forms.NumericUpDown()
        Me.nudZoneNumber = New System.Windows.Forms.NumericUpDown()
        Me.cbxButtomZone = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblTotalTime = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblLength = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnSetCurr = New System.Windows.Forms.Button()
        Me.btnChangeName = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.cms1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.nudSpeed, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudZoneNumber, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnDellz
        '
        Me.btnDellz.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.btnDellz, "btnDellz")
        Me.btnDellz.Image = My.Resources.Resources.delete
        Me.btnDellz.Name = "btnDellz"
        Me.btnDellz.UseVisualStyleBackColor = False
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "accept.png")
        Me.ImageList1.Images.SetKeyName(1, "cancel.png")
        Me.ImageList1.Images.SetKeyName(2, "add.png")
        Me.ImageList1.Images.SetKeyName(3, "close_delete_2.png")
        '
        'btnADDlx
        '
        Me.btnADDlx.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.btnADDlx, "btnADDlx")
        Me.btnADDlx.Image = My.Resources.Resources.add1
        Me.btnADDlx.Name = "btnADDlx"
        Me.btnADDlx.UseVisualStyleBackColor = False
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Name = "Label6"
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'OK_Button
        '
        resources.ApplyResources(Me.OK_Button, "OK_Button")
        Me.OK_Button.Image = My.Resources.Resources.floppy_disk
        Me.OK_Button.Name = "OK_Button"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.Cancel_Button, "Cancel_Button")
        Me.Cancel_Button.ImageList = Me.ImageList1
        Me.Cancel_Button.Name = "Cancel_Button"
        '
        'cbxSelected
        '
        Me.cbxSelected.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxSelected.FormattingEnabled = True
        resources.ApplyResources(Me.cbxSelected, "cbxSelected")
        Me.cbxSelected.Name = "cbxSelected"
        '
        'cms1
        '
        Me.cms1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmADD, Me.TSMDEL})
        Me.cms1.Name = "cms1"
        resources.ApplyResources(Me.cms1, "cms1")
        '
        'tsmADD
        '
        Me.tsmADD.Name = "tsmADD"
        resources.ApplyResources(Me.tsmADD, "tsmADD")
        '
        'TSMDEL
        '
        Me.TSMDEL.Name = "TSMDEL"
        resources.ApplyResources(Me.TSMDEL, "TSMDEL")
        '
        'GroupBox2
        '
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox2.Controls.Add(Me.nudSpeed)
        Me.GroupBox2.Controls.Add(Me.nudZoneNumber)
        Me.GroupBox2.Controls.Add(Me.cbxButtomZone)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.lblTotalTime)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.lblLength)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.CDevice1)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'CDevice1
        '
        resources.ApplyResources(Me.CDevice1, "CDevice1")
        Me.CDevice1.HaveButtomZone = False
        Me.CDevice1.Name = "CDevice1"
        Me.CDevice1.Speed = 30
        Me.CDevice1.ZoneNumber = 6
        '
        'nudSpeed
        '
        resources.ApplyResources(Me.nudSpeed, "nudSpeed")
        Me.nudSpeed.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.nudSpeed.Name = "nudSpeed"
        '
        'nudZoneNumber
        '
        resources.ApplyResources(Me.nudZoneNumber, "nudZoneNumber")
        Me.nudZoneNumber.Maximum = New Decimal(New Integer() {30, 0, 0, 0})
        Me.nudZoneNumber.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudZoneNumber.Name = "nudZoneNumber"
        Me.nudZoneNumber.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'cbxButtomZone
        '
        resources.ApplyResources(Me.cbxButtomZone, "cbxButtomZone")
        Me.cbxButtomZone.Name = "cbxButtomZone"
        Me.cbxButtomZone.UseVisualStyleBackColor = True
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'lblTotalTime
        '
        resources.ApplyResources(Me.lblTotalTime, "lblTotalTime")
        Me.lblTotalTime.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTotalTime.ForeColor = System.Drawing.Color.Navy
        Me.lblTotalTime.Name = "lblTotalTime"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'lblLength
        '
        resources.ApplyResources(Me.lblLength, "lblLength")
        Me.lblLength.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblLength.ForeColor = System.Drawing.Color.Navy
        Me.lblLength.Name = "lblLength"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'TableLayoutPanel2
        '
        resources.ApplyResources(Me.TableLayoutPanel2, "TableLayoutPanel2")
        Me.TableLayoutPanel2.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel2.Controls.Add(Me.btnSetCurr, 4, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.btnChangeName, 2, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.btnADDlx, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.btnDellz, 1, 0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        '
        'btnSetCurr
        '
        Me.btnSetCurr.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.btnSetCurr, "btnSetCurr")
        Me.btnSetCurr.Name = "btnSetCurr"
        Me.btnSetCurr.UseVisualStyleBackColor = False
        '
        'btnChangeName
        '
        Me.btnChangeName.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.btnChangeName, "btnChangeName")
        Me.btnChangeName.Name = "btnChangeName"
        Me.btnChangeName.UseVisualStyleBackColor = False
        '
        'frmOven
        '
        Me.AcceptButton = Me.OK_Button
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.Controls.Add(Me.TableLayoutPanel2)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.cbxSelected)
        Me.Controls.Add(Me.Label6)
        Me.Name = "frmOven"
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.cms1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.nudSpeed, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudZoneNumber, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnDellz As System.Windows.Forms.Button
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents btnADDlx As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents cbxSelected As System.Windows.Forms.ComboBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents tsmADD As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cms1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents TSMDEL As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblWenquNum As System.Windows.Forms.Label
    Friend WithEvents lblTotalTime As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblLength As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cbxButtomZone As System.Windows.Forms.CheckBox
    Friend WithEvents nudSpeed As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudZoneNumber As System.Windows.Forms.NumericUpDown
    Friend WithEvents CDevice1 As MyData.cDevice
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnChangeName As System.Windows.Forms.Button
    Friend WithEvents btnSetCurr As System.Windows.Forms.Button
End Class
