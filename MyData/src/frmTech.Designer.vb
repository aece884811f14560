<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTech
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTech))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.flpzc = New System.Windows.Forms.FlowLayoutPanel()
        Me.pnTitle = New System.Windows.Forms.Panel()
        Me.txtTitle = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.pnTemp = New System.Windows.Forms.Panel()
        Me.txtTemp = New Core.NumTextBox()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.pnTempFromTo = New System.Windows.Forms.Panel()
        Me.txtTempTo = New Core.NumTextBox()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.txtTempFrom = New Core.NumTextBox()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.pnTimeFromTo = New System.Windows.Forms.Panel()
        Me.txtTimeTo = New System.Windows.Forms.MaskedTextBox()
        Me.txtTimeFrom = New System.Windows.Forms.MaskedTextBox()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.lblTimeUnit = New System.Windows.Forms.Label()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.pnFirstWaveTempFromTo = New System.Windows.Forms.Panel()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtFirstWaveTempTo = New Core.NumTextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtFirstWaveTempFrom = New Core.NumTextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.pnFirstWaveTimeFromTo = New System.Windows.Forms.Panel()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.txtFirstWaveTimeTo = New Core.NumTextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.txtFirstWaveTimeFrom = New Core.NumTextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.pnSecondWaveTempFromTo = New System.Windows.Forms.Panel()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtSecondWaveTempTo = New Core.NumTextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtSecondWaveTempFrom = New Core.NumTextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.pnSecondWaveTimeFromTo = New System.Windows.Forms.Panel()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtSecondWaveTimeTo = New Core.NumTextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtSecondWaveTimeFrom = New Core.NumTextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.pnSlopeFromTo = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtTimeLen = New Core.NumTextBox()
        Me.Label67 = New System.Windows.Forms.Label()
        Me.txtSlopeTo = New Core.NumTextBox()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.txtSlopeFrom = New Core.NumTextBox()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.pnDis = New System.Windows.Forms.Panel()
        Me.txtDis = New Core.NumTextBox()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.Label66 = New System.Windows.Forms.Label()
        Me.pnDisplaySlope = New System.Windows.Forms.Panel()
        Me.cbxEnableSlope = New System.Windows.Forms.CheckBox()
        Me.btnDown = New System.Windows.Forms.Button()
        Me.btnUP = New System.Windows.Forms.Button()
        Me.btnDelTechitem = New System.Windows.Forms.Button()
        Me.btnaddtechitem = New System.Windows.Forms.Button()
        Me.btnDel = New System.Windows.Forms.Button()
        Me.btnCreate = New System.Windows.Forms.Button()
        Me.btnChangeName = New System.Windows.Forms.Button()
        Me.btnSetCurr = New System.Windows.Forms.Button()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel6 = New System.Windows.Forms.TableLayoutPanel()
        Me.lvtech = New System.Windows.Forms.ListView()
        Me.TableLayoutPanel5 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.cbxGY = New System.Windows.Forms.ComboBox()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtTinning = New Core.NumTextBox()
        Me.cbxWave = New System.Windows.Forms.CheckBox()
        Me.lblTinning = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.flpzc.SuspendLayout()
        Me.pnTitle.SuspendLayout()
        Me.pnTemp.SuspendLayout()
        Me.pnTempFromTo.SuspendLayout()
        Me.pnTimeFromTo.SuspendLayout()
        Me.pnFirstWaveTempFromTo.SuspendLayout()
        Me.pnFirstWaveTimeFromTo.SuspendLayout()
        Me.pnSecondWaveTempFromTo.SuspendLayout()
        Me.pnSecondWaveTimeFromTo.SuspendLayout()
        Me.pnSlopeFromTo.SuspendLayout()
        Me.pnDis.SuspendLayout()
        Me.pnDisplaySlope.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.TableLayoutPanel6.SuspendLayout()
        Me.TableLayoutPanel5.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.SuspendLayout()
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
        Me.Cancel_Button.Image = My.Resources.Resources.delete2
        Me.Cancel_Button.Name = "Cancel_Button"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "item_24px.png")
        '
        'flpzc
        '
        resources.ApplyResources(Me.flpzc, "flpzc")
        Me.flpzc.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.flpzc.Controls.Add(Me.pnTitle)
        Me.flpzc.Controls.Add(Me.pnTemp)
        Me.flpzc.Controls.Add(Me.pnTempFromTo)
        Me.flpzc.Controls.Add(Me.pnTimeFromTo)
        Me.flpzc.Controls.Add(Me.pnFirstWaveTempFromTo)
        Me.flpzc.Controls.Add(Me.pnFirstWaveTimeFromTo)
        Me.flpzc.Controls.Add(Me.pnSecondWaveTempFromTo)
        Me.flpzc.Controls.Add(Me.pnSecondWaveTimeFromTo)
        Me.flpzc.Controls.Add(Me.pnSlopeFromTo)
        Me.flpzc.Controls.Add(Me.pnDis)
        Me.flpzc.Controls.Add(Me.pnDisplaySlope)
        Me.flpzc.Name = "flpzc"
        Me.TableLayoutPanel4.SetRowSpan(Me.flpzc, 5)
        '
        'pnTitle
        '
        Me.pnTitle.Controls.Add(Me.txtTitle)
        Me.pnTitle.Controls.Add(Me.Label5)
        resources.ApplyResources(Me.pnTitle, "pnTitle")
        Me.pnTitle.Name = "pnTitle"
        '
        'txtTitle
        '
        Me.txtTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.txtTitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTitle.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.txtTitle, "txtTitle")
        Me.txtTitle.Name = "txtTitle"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'pnTemp
        '
        Me.pnTemp.Controls.Add(Me.txtTemp)
        Me.pnTemp.Controls.Add(Me.Label64)
        Me.pnTemp.Controls.Add(Me.Label65)
        resources.ApplyResources(Me.pnTemp, "pnTemp")
        Me.pnTemp.Name = "pnTemp"
        '
        'txtTemp
        '
        Me.txtTemp.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.txtTemp.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTemp.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.txtTemp, "txtTemp")
        Me.txtTemp.Name = "txtTemp"
        Me.txtTemp.NumicesPlace = 0
        '
        'Label64
        '
        resources.ApplyResources(Me.Label64, "Label64")
        Me.Label64.Name = "Label64"
        '
        'Label65
        '
        resources.ApplyResources(Me.Label65, "Label65")
        Me.Label65.Name = "Label65"
        '
        'pnTempFromTo
        '
        Me.pnTempFromTo.Controls.Add(Me.txtTempTo)
        Me.pnTempFromTo.Controls.Add(Me.Label58)
        Me.pnTempFromTo.Controls.Add(Me.txtTempFrom)
        Me.pnTempFromTo.Controls.Add(Me.Label57)
        Me.pnTempFromTo.Controls.Add(Me.Label54)
        resources.ApplyResources(Me.pnTempFromTo, "pnTempFromTo")
        Me.pnTempFromTo.Name = "pnTempFromTo"
        '
        'txtTempTo
        '
        Me.txtTempTo.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.txtTempTo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTempTo.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.txtTempTo, "txtTempTo")
        Me.txtTempTo.Name = "txtTempTo"
        Me.txtTempTo.NumicesPlace = 0
        '
        'Label58
        '
        resources.ApplyResources(Me.Label58, "Label58")
        Me.Label58.Name = "Label58"
        '
        'txtTempFrom
        '
        Me.txtTempFrom.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.txtTempFrom.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTempFrom.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.txtTempFrom, "txtTempFrom")
        Me.txtTempFrom.Name = "txtTempFrom"
        Me.txtTempFrom.NumicesPlace = 0
        '
        'Label57
        '
        resources.ApplyResources(Me.Label57, "Label57")
        Me.Label57.Name = "Label57"
        '
        'Label54
        '
        resources.ApplyResources(Me.Label54, "Label54")
        Me.Label54.Name = "Label54"
        '
        'pnTimeFromTo
        '
        Me.pnTimeFromTo.Controls.Add(Me.txtTimeTo)
        Me.pnTimeFromTo.Controls.Add(Me.txtTimeFrom)
        Me.pnTimeFromTo.Controls.Add(Me.Label59)
        Me.pnTimeFromTo.Controls.Add(Me.lblTimeUnit)
        Me.pnTimeFromTo.Controls.Add(Me.Label61)
        resources.ApplyResources(Me.pnTimeFromTo, "pnTimeFromTo")
        Me.pnTimeFromTo.Name = "pnTimeFromTo"
        '
        'txtTimeTo
        '
        Me.txtTimeTo.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(236, Byte), Integer))
        resources.ApplyResources(Me.txtTimeTo, "txtTimeTo")
        Me.txtTimeTo.Name = "txtTimeTo"
        Me.txtTimeTo.ValidatingType = GetType(Date)
        '
        'txtTimeFrom
        '
        Me.txtTimeFrom.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(236, Byte), Integer))
        resources.ApplyResources(Me.txtTimeFrom, "txtTimeFrom")
        Me.txtTimeFrom.Name = "txtTimeFrom"
        Me.txtTimeFrom.ValidatingType = GetType(Date)
        '
        'Label59
        '
        resources.ApplyResources(Me.Label59, "Label59")
        Me.Label59.Name = "Label59"
        '
        'lblTimeUnit
        '
        resources.ApplyResources(Me.lblTimeUnit, "lblTimeUnit")
        Me.lblTimeUnit.Name = "lblTimeUnit"
        '
        'Label61
        '
        resources.ApplyResources(Me.Label61, "Label61")
        Me.Label61.Name = "Label61"
        '
        'pnFirstWaveTempFromTo
        '
        Me.pnFirstWaveTempFromTo.Controls.Add(Me.Label16)
        Me.pnFirstWaveTempFromTo.Controls.Add(Me.txtFirstWaveTempTo)
        Me.pnFirstWaveTempFromTo.Controls.Add(Me.Label17)
        Me.pnFirstWaveTempFromTo.Controls.Add(Me.txtFirstWaveTempFrom)
        Me.pnFirstWaveTempFromTo.Controls.Add(Me.Label18)
        resources.ApplyResources(Me.pnFirstWaveTempFromTo, "pnFirstWaveTempFromTo")
        Me.pnFirstWaveTempFromTo.Name = "pnFirstWaveTempFromTo"
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        '
        'txtFirstWaveTempTo
        '
        Me.txtFirstWaveTempTo.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.txtFirstWaveTempTo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFirstWaveTempTo.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.txtFirstWaveTempTo, "txtFirstWaveTempTo")
        Me.txtFirstWaveTempTo.Name = "txtFirstWaveTempTo"
        Me.txtFirstWaveTempTo.NumicesPlace = 0
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        '
        'txtFirstWaveTempFrom
        '
        Me.txtFirstWaveTempFrom.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.txtFirstWaveTempFrom.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFirstWaveTempFrom.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.txtFirstWaveTempFrom, "txtFirstWaveTempFrom")
        Me.txtFirstWaveTempFrom.Name = "txtFirstWaveTempFrom"
        Me.txtFirstWaveTempFrom.NumicesPlace = 0
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Name = "Label18"
        '
        'pnFirstWaveTimeFromTo
        '
        Me.pnFirstWaveTimeFromTo.Controls.Add(Me.Label19)
        Me.pnFirstWaveTimeFromTo.Controls.Add(Me.txtFirstWaveTimeTo)
        Me.pnFirstWaveTimeFromTo.Controls.Add(Me.Label20)
        Me.pnFirstWaveTimeFromTo.Controls.Add(Me.txtFirstWaveTimeFrom)
        Me.pnFirstWaveTimeFromTo.Controls.Add(Me.Label21)
        resources.ApplyResources(Me.pnFirstWaveTimeFromTo, "pnFirstWaveTimeFromTo")
        Me.pnFirstWaveTimeFromTo.Name = "pnFirstWaveTimeFromTo"
        '
        'Label19
        '
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.Name = "Label19"
        '
        'txtFirstWaveTimeTo
        '
        Me.txtFirstWaveTimeTo.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.txtFirstWaveTimeTo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFirstWaveTimeTo.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.txtFirstWaveTimeTo, "txtFirstWaveTimeTo")
        Me.txtFirstWaveTimeTo.Name = "txtFirstWaveTimeTo"
        Me.txtFirstWaveTimeTo.NumicesPlace = 0
        '
        'Label20
        '
        resources.ApplyResources(Me.Label20, "Label20")
        Me.Label20.Name = "Label20"
        '
        'txtFirstWaveTimeFrom
        '
        Me.txtFirstWaveTimeFrom.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.txtFirstWaveTimeFrom.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFirstWaveTimeFrom.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.txtFirstWaveTimeFrom, "txtFirstWaveTimeFrom")
        Me.txtFirstWaveTimeFrom.Name = "txtFirstWaveTimeFrom"
        Me.txtFirstWaveTimeFrom.NumicesPlace = 0
        '
        'Label21
        '
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.Name = "Label21"
        '
        'pnSecondWaveTempFromTo
        '
        Me.pnSecondWaveTempFromTo.Controls.Add(Me.Label9)
        Me.pnSecondWaveTempFromTo.Controls.Add(Me.txtSecondWaveTempTo)
        Me.pnSecondWaveTempFromTo.Controls.Add(Me.Label10)
        Me.pnSecondWaveTempFromTo.Controls.Add(Me.txtSecondWaveTempFrom)
        Me.pnSecondWaveTempFromTo.Controls.Add(Me.Label11)
        resources.ApplyResources(Me.pnSecondWaveTempFromTo, "pnSecondWaveTempFromTo")
        Me.pnSecondWaveTempFromTo.Name = "pnSecondWaveTempFromTo"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'txtSecondWaveTempTo
        '
        Me.txtSecondWaveTempTo.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.txtSecondWaveTempTo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSecondWaveTempTo.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.txtSecondWaveTempTo, "txtSecondWaveTempTo")
        Me.txtSecondWaveTempTo.Name = "txtSecondWaveTempTo"
        Me.txtSecondWaveTempTo.NumicesPlace = 0
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'txtSecondWaveTempFrom
        '
        Me.txtSecondWaveTempFrom.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.txtSecondWaveTempFrom.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSecondWaveTempFrom.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.txtSecondWaveTempFrom, "txtSecondWaveTempFrom")
        Me.txtSecondWaveTempFrom.Name = "txtSecondWaveTempFrom"
        Me.txtSecondWaveTempFrom.NumicesPlace = 0
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'pnSecondWaveTimeFromTo
        '
        Me.pnSecondWaveTimeFromTo.Controls.Add(Me.Label12)
        Me.pnSecondWaveTimeFromTo.Controls.Add(Me.txtSecondWaveTimeTo)
        Me.pnSecondWaveTimeFromTo.Controls.Add(Me.Label13)
        Me.pnSecondWaveTimeFromTo.Controls.Add(Me.txtSecondWaveTimeFrom)
        Me.pnSecondWaveTimeFromTo.Controls.Add(Me.Label14)
        resources.ApplyResources(Me.pnSecondWaveTimeFromTo, "pnSecondWaveTimeFromTo")
        Me.pnSecondWaveTimeFromTo.Name = "pnSecondWaveTimeFromTo"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'txtSecondWaveTimeTo
        '
        Me.txtSecondWaveTimeTo.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.txtSecondWaveTimeTo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSecondWaveTimeTo.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.txtSecondWaveTimeTo, "txtSecondWaveTimeTo")
        Me.txtSecondWaveTimeTo.Name = "txtSecondWaveTimeTo"
        Me.txtSecondWaveTimeTo.NumicesPlace = 0
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'txtSecondWaveTimeFrom
        '
        Me.txtSecondWaveTimeFrom.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.txtSecondWaveTimeFrom.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSecondWaveTimeFrom.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.txtSecondWaveTimeFrom, "txtSecondWaveTimeFrom")
        Me.txtSecondWaveTimeFrom.Name = "txtSecondWaveTimeFrom"
        Me.txtSecondWaveTimeFrom.NumicesPlace = 0
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'pnSlopeFromTo
        '
        Me.pnSlopeFromTo.Controls.Add(Me.Label2)
        Me.pnSlopeFromTo.Controls.Add(Me.txtTimeLen)
        Me.pnSlopeFromTo.Controls.Add(Me.Label67)
        Me.pnSlopeFromTo.Controls.Add(Me.txtSlopeTo)
        Me.pnSlopeFromTo.Controls.Add(Me.Label55)
        Me.pnSlopeFromTo.Controls.Add(Me.txtSlopeFrom)
        Me.pnSlopeFromTo.Controls.Add(Me.Label56)
        Me.pnSlopeFromTo.Controls.Add(Me.Label62)
        resources.ApplyResources(Me.pnSlopeFromTo, "pnSlopeFromTo")
        Me.pnSlopeFromTo.Name = "pnSlopeFromTo"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'txtTimeLen
        '
        Me.txtTimeLen.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.txtTimeLen.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTimeLen.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.txtTimeLen, "txtTimeLen")
        Me.txtTimeLen.Name = "txtTimeLen"
        Me.txtTimeLen.NumicesPlace = 0
        '
        'Label67
        '
        resources.ApplyResources(Me.Label67, "Label67")
        Me.Label67.Name = "Label67"
        '
        'txtSlopeTo
        '
        Me.txtSlopeTo.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.txtSlopeTo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSlopeTo.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.txtSlopeTo, "txtSlopeTo")
        Me.txtSlopeTo.Name = "txtSlopeTo"
        Me.txtSlopeTo.NumicesPlace = 0
        '
        'Label55
        '
        resources.ApplyResources(Me.Label55, "Label55")
        Me.Label55.Name = "Label55"
        '
        'txtSlopeFrom
        '
        Me.txtSlopeFrom.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.txtSlopeFrom.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSlopeFrom.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.txtSlopeFrom, "txtSlopeFrom")
        Me.txtSlopeFrom.Name = "txtSlopeFrom"
        Me.txtSlopeFrom.NumicesPlace = 0
        '
        'Label56
        '
        resources.ApplyResources(Me.Label56, "Label56")
        Me.Label56.Name = "Label56"
        '
        'Label62
        '
        resources.ApplyResources(Me.Label62, "Label62")
        Me.Label62.Name = "Label62"
        '
        'pnDis
        '
        Me.pnDis.Controls.Add(Me.txtDis)
        Me.pnDis.Controls.Add(Me.Label63)
        Me.pnDis.Controls.Add(Me.Label66)
        resources.ApplyResources(Me.pnDis, "pnDis")
        Me.pnDis.Name = "pnDis"
        '
        'txtDis
        '
        Me.txtDis.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.txtDis.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDis.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.txtDis, "txtDis")
        Me.txtDis.Name = "txtDis"
        Me.txtDis.NumicesPlace = 0
        '
        'Label63
        '
        resources.ApplyResources(Me.Label63, "Label63")
        Me.Label63.Name = "Label63"
        '
        'Label66
        '
        resources.ApplyResources(Me.Label66, "Label66")
        Me.Label66.Name = "Label66"
        '
        'pnDisplaySlope
        '
        Me.pnDisplaySlope.Controls.Add(Me.cbxEnableSlope)
        resources.ApplyResources(Me.pnDisplaySlope, "pnDisplaySlope")
        Me.pnDisplaySlope.Name = "pnDisplaySlope"
        '
        'cbxEnableSlope
        '
        resources.ApplyResources(Me.cbxEnableSlope, "cbxEnableSlope")
        Me.cbxEnableSlope.Checked = True
        Me.cbxEnableSlope.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbxEnableSlope.Name = "cbxEnableSlope"
        Me.cbxEnableSlope.UseVisualStyleBackColor = True
        '
        'btnDown
        '
        Me.btnDown.Image = My.Resources.Resources.Down_Arrow_16px_1118969_easyicon_net
        resources.ApplyResources(Me.btnDown, "btnDown")
        Me.btnDown.Name = "btnDown"
        '
        'btnUP
        '
        Me.btnUP.Image = My.Resources.Resources.Up_Arrow_16px_1118970_easyicon_net
        resources.ApplyResources(Me.btnUP, "btnUP")
        Me.btnUP.Name = "btnUP"
        '
        'btnDelTechitem
        '
        Me.btnDelTechitem.Image = My.Resources.Resources.delete
        resources.ApplyResources(Me.btnDelTechitem, "btnDelTechitem")
        Me.btnDelTechitem.Name = "btnDelTechitem"
        '
        'btnaddtechitem
        '
        Me.btnaddtechitem.Image = My.Resources.Resources.add1
        resources.ApplyResources(Me.btnaddtechitem, "btnaddtechitem")
        Me.btnaddtechitem.Name = "btnaddtechitem"
        '
        'btnDel
        '
        Me.btnDel.Image = My.Resources.Resources.delete
        resources.ApplyResources(Me.btnDel, "btnDel")
        Me.btnDel.Name = "btnDel"
        '
        'btnCreate
        '
        Me.btnCreate.Image = My.Resources.Resources.add1
        resources.ApplyResources(Me.btnCreate, "btnCreate")
        Me.btnCreate.Name = "btnCreate"
        '
        'btnChangeName
        '
        resources.ApplyResources(Me.btnChangeName, "btnChangeName")
        Me.btnChangeName.Name = "btnChangeName"
        '
        'btnSetCurr
        '
        resources.ApplyResources(Me.btnSetCurr, "btnSetCurr")
        Me.btnSetCurr.Name = "btnSetCurr"
        '
        'TableLayoutPanel4
        '
        resources.ApplyResources(Me.TableLayoutPanel4, "TableLayoutPanel4")
        Me.TableLayoutPanel4.Controls.Add(Me.btnDown, 1, 4)
        Me.TableLayoutPanel4.Controls.Add(Me.flpzc, 2, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.btnUP, 1, 3)
        Me.TableLayoutPanel4.Controls.Add(Me.btnDelTechitem, 1, 2)
        Me.TableLayoutPanel4.Controls.Add(Me.TableLayoutPanel6, 2, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.btnaddtechitem, 1, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.lvtech, 0, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.TableLayoutPanel5, 0, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.TableLayoutPanel2, 0, 6)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        '
        'TableLayoutPanel6
        '
        resources.ApplyResources(Me.TableLayoutPanel6, "TableLayoutPanel6")
        Me.TableLayoutPanel6.Controls.Add(Me.btnSetCurr, 3, 0)
        Me.TableLayoutPanel6.Controls.Add(Me.btnCreate, 0, 0)
        Me.TableLayoutPanel6.Controls.Add(Me.btnChangeName, 2, 0)
        Me.TableLayoutPanel6.Controls.Add(Me.btnDel, 1, 0)
        Me.TableLayoutPanel6.Name = "TableLayoutPanel6"
        '
        'lvtech
        '
        resources.ApplyResources(Me.lvtech, "lvtech")
        Me.lvtech.FullRowSelect = True
        Me.lvtech.GridLines = True
        Me.lvtech.HideSelection = False
        Me.lvtech.MultiSelect = False
        Me.lvtech.Name = "lvtech"
        Me.TableLayoutPanel4.SetRowSpan(Me.lvtech, 5)
        Me.lvtech.SmallImageList = Me.ImageList1
        Me.lvtech.UseCompatibleStateImageBehavior = False
        Me.lvtech.View = System.Windows.Forms.View.List
        '
        'TableLayoutPanel5
        '
        resources.ApplyResources(Me.TableLayoutPanel5, "TableLayoutPanel5")
        Me.TableLayoutPanel5.Controls.Add(Me.Label15, 0, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.cbxGY, 1, 0)
        Me.TableLayoutPanel5.Name = "TableLayoutPanel5"
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        '
        'cbxGY
        '
        Me.cbxGY.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxGY.FormattingEnabled = True
        resources.ApplyResources(Me.cbxGY, "cbxGY")
        Me.cbxGY.Name = "cbxGY"
        '
        'TableLayoutPanel2
        '
        resources.ApplyResources(Me.TableLayoutPanel2, "TableLayoutPanel2")
        Me.TableLayoutPanel4.SetColumnSpan(Me.TableLayoutPanel2, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.Label1, 3, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.txtTinning, 2, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.cbxWave, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.lblTinning, 1, 0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'txtTinning
        '
        Me.txtTinning.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.txtTinning.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTinning.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.txtTinning, "txtTinning")
        Me.txtTinning.Name = "txtTinning"
        Me.txtTinning.NumicesPlace = 0
        '
        'cbxWave
        '
        resources.ApplyResources(Me.cbxWave, "cbxWave")
        Me.cbxWave.Name = "cbxWave"
        Me.cbxWave.UseVisualStyleBackColor = True
        '
        'lblTinning
        '
        resources.ApplyResources(Me.lblTinning, "lblTinning")
        Me.lblTinning.Name = "lblTinning"
        '
        'frmTech
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel4)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTech"
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.flpzc.ResumeLayout(False)
        Me.pnTitle.ResumeLayout(False)
        Me.pnTitle.PerformLayout()
        Me.pnTemp.ResumeLayout(False)
        Me.pnTemp.PerformLayout()
        Me.pnTempFromTo.ResumeLayout(False)
        Me.pnTempFromTo.PerformLayout()
        Me.pnTimeFromTo.ResumeLayout(False)
        Me.pnTimeFromTo.PerformLayout()
        Me.pnFirstWaveTempFromTo.ResumeLayout(False)
        Me.pnFirstWaveTempFromTo.PerformLayout()
        Me.pnFirstWaveTimeFromTo.ResumeLayout(False)
        Me.pnFirstWaveTimeFromTo.PerformLayout()
        Me.pnSecondWaveTempFromTo.ResumeLayout(False)
        Me.pnSecondWaveTempFromTo.PerformLayout()
        Me.pnSecondWaveTimeFromTo.ResumeLayout(False)
        Me.pnSecondWaveTimeFromTo.PerformLayout()
        Me.pnSlopeFromTo.ResumeLayout(False)
        Me.pnSlopeFromTo.PerformLayout()
        Me.pnDis.ResumeLayout(False)
        Me.pnDis.PerformLayout()
        Me.pnDisplaySlope.ResumeLayout(False)
        Me.pnDisplaySlope.PerformLayout()
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.TableLayoutPanel4.PerformLayout()
        Me.TableLayoutPanel6.ResumeLayout(False)
        Me.TableLayoutPanel5.ResumeLayout(False)
        Me.TableLayoutPanel5.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents btnCreate As System.Windows.Forms.Button
    Friend WithEvents btnDel As System.Windows.Forms.Button
    Friend WithEvents btnChangeName As System.Windows.Forms.Button
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents btnaddtechitem As System.Windows.Forms.Button
    Friend WithEvents btnDelTechitem As System.Windows.Forms.Button
    Friend WithEvents flpzc As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents pnTitle As System.Windows.Forms.Panel
    Friend WithEvents txtTitle As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents pnTempFromTo As System.Windows.Forms.Panel
    Friend WithEvents txtTempTo As Core.NumTextBox
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents txtTempFrom As Core.NumTextBox
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents pnTimeFromTo As System.Windows.Forms.Panel
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents lblTimeUnit As System.Windows.Forms.Label
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents pnSlopeFromTo As System.Windows.Forms.Panel
    Friend WithEvents txtTimeLen As Core.NumTextBox
    Friend WithEvents Label67 As System.Windows.Forms.Label
    Friend WithEvents txtSlopeTo As Core.NumTextBox
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents txtSlopeFrom As Core.NumTextBox
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents pnTemp As System.Windows.Forms.Panel
    Friend WithEvents txtTemp As Core.NumTextBox
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents Label65 As System.Windows.Forms.Label
    Friend WithEvents pnDis As System.Windows.Forms.Panel
    Friend WithEvents txtDis As Core.NumTextBox
    Friend WithEvents Label63 As System.Windows.Forms.Label
    Friend WithEvents Label66 As System.Windows.Forms.Label
    Friend WithEvents btnDown As System.Windows.Forms.Button
    Friend WithEvents btnUP As System.Windows.Forms.Button
    Friend WithEvents btnSetCurr As System.Windows.Forms.Button
    Friend WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel6 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents pnSecondWaveTempFromTo As System.Windows.Forms.Panel
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtSecondWaveTempTo As Core.NumTextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtSecondWaveTempFrom As Core.NumTextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents pnFirstWaveTempFromTo As System.Windows.Forms.Panel
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtFirstWaveTempTo As Core.NumTextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents txtFirstWaveTempFrom As Core.NumTextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents pnSecondWaveTimeFromTo As System.Windows.Forms.Panel
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtSecondWaveTimeTo As Core.NumTextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtSecondWaveTimeFrom As Core.NumTextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents pnFirstWaveTimeFromTo As System.Windows.Forms.Panel
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents txtFirstWaveTimeTo As Core.NumTextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents txtFirstWaveTimeFrom As Core.NumTextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents lvtech As System.Windows.Forms.ListView
    Friend WithEvents TableLayoutPanel5 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents cbxGY As System.Windows.Forms.ComboBox
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtTinning As Core.NumTextBox
    Friend WithEvents cbxWave As System.Windows.Forms.CheckBox
    Friend WithEvents lblTinning As System.Windows.Forms.Label
    Friend WithEvents pnDisplaySlope As System.Windows.Forms.Panel
    Friend WithEvents cbxEnableSlope As System.Windows.Forms.CheckBox
    Friend WithEvents txtTimeTo As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txtTimeFrom As System.Windows.Forms.MaskedTextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label

End Class
