Partial Class frmCanvas
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCanvas))
        Dim DataPostion2 As Model.DataPostion = New Model.DataPostion()
        Dim CSVFileInfo2 As Canvas.CanvasModule.CSVFileInfo = New Canvas.CanvasModule.CSVFileInfo()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.SplitContainer2 = New Core.SplitContainerEx()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.SplitContainer1 = New Core.SplitContainerEx()
        Me.pnlFileDuiBi = New System.Windows.Forms.Panel()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnDB_AddFile = New System.Windows.Forms.Button()
        Me.lbxFileList = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cms2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmAddFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmRemoveFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TDlist = New System.Windows.Forms.ListBox()
        Me.btnCloseDuiBi = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.HB = New Canvas.MyCanvas()
        Me.Panel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.tbx_wendu = New System.Windows.Forms.Label()
        Me.btnreport = New System.Windows.Forms.Button()
        Me.cbxYuJing = New System.Windows.Forms.CheckBox()
        Me.btndownload = New System.Windows.Forms.Button()
        Me.cbxTwoPoint = New System.Windows.Forms.CheckBox()
        Me.cbxPWI = New System.Windows.Forms.CheckBox()
        Me.cbxBZ = New System.Windows.Forms.CheckBox()
        Me.cbxFXline = New System.Windows.Forms.CheckBox()
        Me.cbxWQline = New System.Windows.Forms.CheckBox()
        Me.cbxHLine = New System.Windows.Forms.CheckBox()
        Me.cbxVLine = New System.Windows.Forms.CheckBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.pnfenxi = New System.Windows.Forms.Panel()
        Me.dgvFenxi = New myMultiColHeaderDgv.MultiColHeaderDgv()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.SplitContainer4 = New System.Windows.Forms.SplitContainer()
        Me.dgvInfo = New System.Windows.Forms.DataGridView()
        Me.Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.picLogo = New System.Windows.Forms.PictureBox()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.pnDevice = New System.Windows.Forms.Panel()
        Me.dgvDevice = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.dgvTwoPoint = New myMultiColHeaderDgv.MultiColHeaderDgv()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.cbxDisplayDataLine = New System.Windows.Forms.CheckBox()
        Me.dgvData = New System.Windows.Forms.DataGridView()
        Me.Column1 = CType(New System.Windows.Forms.DataGridViewTextBoxColumn(), System.Windows.Forms.DataGridViewTextBoxColumn)
        Me.btnToCSV = New System.Windows.Forms.Button()
        Me.cms1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmZoom = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmShenWenSpeed_Time = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmShenWeiSpeed_Wen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmWenDuLable = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmTimeLabel = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmXieLuLabel = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmTextLabel = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmDelPreLabel = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmDelAllLabel = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmTwoPoint = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmAddTwoPoint = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmManageTwoPoint = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmHLine = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmAddHLine = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmEditHorizontalLine = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmVLine = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmAddVLine = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmEditVLine = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmWenQuLineMove = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmMoveZoneline = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmMoveZoneToTemp = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmEditLine = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmDelLeft = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmDelRight = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmEditTestTime = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmVecLine = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmWave = New System.Windows.Forms.ToolStripMenuItem()
        Me.OFD1 = New System.Windows.Forms.OpenFileDialog()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.tsmFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmOpenCSV = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmSaveAsCSV = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmDuiBi = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmPrintPre = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmPrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmReportCfg = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmRptGeneral = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmRptTwoPoint = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmRptOven = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmRptTech = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmDevice = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmSetup = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmDownload = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmReal = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmSet = New System.Windows.Forms.ToolStripMenuItem()
        Me.厂商信息ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.报表名称ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.插入图片ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.清除图片ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.通道设置ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.炉子参数ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.分析项设置ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmConfig = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmTimeUnit = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmHHMMSS = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmHour = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmMinute = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmSecond = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmLan = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmPWI = New System.Windows.Forms.ToolStripMenuItem()
        Me.tslHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmRegistry = New System.Windows.Forms.ToolStripMenuItem()
        Me.tslHlper = New System.Windows.Forms.ToolStripMenuItem()
        Me.tslabout = New System.Windows.Forms.ToolStripMenuItem()
        Me.OFD2 = New System.Windows.Forms.OpenFileDialog()
        Me.PDialog = New System.Windows.Forms.PrintDialog()
        Me.PDocument = New System.Drawing.Printing.PrintDocument()
        Me.SFD1 = New System.Windows.Forms.SaveFileDialog()
        Me.cms3 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmJishuan = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmTiaoZhen = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmExitEditMode = New System.Windows.Forms.ToolStripMenuItem()
        Me.cms4 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmOpenFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmDel = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.TSL1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.FlowLayoutPanel2 = New System.Windows.Forms.FlowLayoutPanel()
        Me.nfi = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.pnlFileDuiBi.SuspendLayout()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.cms2.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.pnfenxi.SuspendLayout()
        CType(Me.dgvFenxi, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer4.Panel1.SuspendLayout()
        Me.SplitContainer4.Panel2.SuspendLayout()
        Me.SplitContainer4.SuspendLayout()
        CType(Me.dgvInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage5.SuspendLayout()
        Me.pnDevice.SuspendLayout()
        CType(Me.dgvDevice, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        CType(Me.dgvTwoPoint, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        CType(Me.dgvData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cms1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.cms3.SuspendLayout()
        Me.cms4.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.FlowLayoutPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer2
        '
        resources.ApplyResources(Me.SplitContainer2, "SplitContainer2")
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.Panel1)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.TabControl1)
        Me.SplitContainer2.SplitColor = System.Drawing.Color.Gainsboro
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.SplitContainer1)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.pnlFileDuiBi)
        Me.SplitContainer1.Panel1Collapsed = True
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.HB)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Panel3)
        Me.SplitContainer1.SplitColor = System.Drawing.Color.Gainsboro
        '
        'pnlFileDuiBi
        '
        Me.pnlFileDuiBi.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlFileDuiBi.Controls.Add(Me.SplitContainer3)
        Me.pnlFileDuiBi.Controls.Add(Me.btnCloseDuiBi)
        Me.pnlFileDuiBi.Controls.Add(Me.Label3)
        resources.ApplyResources(Me.pnlFileDuiBi, "pnlFileDuiBi")
        Me.pnlFileDuiBi.Name = "pnlFileDuiBi"
        '
        'SplitContainer3
        '
        resources.ApplyResources(Me.SplitContainer3, "SplitContainer3")
        Me.SplitContainer3.Name = "SplitContainer3"
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.TableLayoutPanel1)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.TableLayoutPanel2)
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnDB_AddFile, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lbxFileList, 0, 1)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'btnDB_AddFile
        '
        resources.ApplyResources(Me.btnDB_AddFile, "btnDB_AddFile")
        Me.btnDB_AddFile.Name = "btnDB_AddFile"
        Me.btnDB_AddFile.UseVisualStyleBackColor = True
        '
        'lbxFileList
        '
        Me.lbxFileList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.TableLayoutPanel1.SetColumnSpan(Me.lbxFileList, 2)
        Me.lbxFileList.ContextMenuStrip = Me.cms2
        resources.ApplyResources(Me.lbxFileList, "lbxFileList")
        Me.lbxFileList.FullRowSelect = True
        Me.lbxFileList.GridLines = True
        Me.lbxFileList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lbxFileList.HideSelection = False
        Me.lbxFileList.MultiSelect = False
        Me.lbxFileList.Name = "lbxFileList"
        Me.lbxFileList.UseCompatibleStateImageBehavior = False
        Me.lbxFileList.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        resources.ApplyResources(Me.ColumnHeader1, "ColumnHeader1")
        '
        'cms2
        '
        Me.cms2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmAddFile, Me.tsmRemoveFile})
        Me.cms2.Name = "cms2"
        resources.ApplyResources(Me.cms2, "cms2")
        '
        'tsmAddFile
        '
        resources.ApplyResources(Me.tsmAddFile, "tsmAddFile")
        Me.tsmAddFile.Name = "tsmAddFile"
        '
        'tsmRemoveFile
        '
        Me.tsmRemoveFile.Image = My.Resources.Resources.clipboard_delete
        Me.tsmRemoveFile.Name = "tsmRemoveFile"
        resources.ApplyResources(Me.tsmRemoveFile, "tsmRemoveFile")
        '
        'TableLayoutPanel2
        '
        resources.ApplyResources(Me.TableLayoutPanel2, "TableLayoutPanel2")
        Me.TableLayoutPanel2.Controls.Add(Me.Label2, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.TDlist, 0, 1)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'TDlist
        '
        resources.ApplyResources(Me.TDlist, "TDlist")
        Me.TDlist.FormattingEnabled = True
        Me.TDlist.Name = "TDlist"
        Me.TDlist.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        '
        'btnCloseDuiBi
        '
        Me.btnCloseDuiBi.BackColor = System.Drawing.Color.Transparent
        Me.btnCloseDuiBi.BackgroundImage = My.Resources.Resources.sclose
        resources.ApplyResources(Me.btnCloseDuiBi, "btnCloseDuiBi")
        Me.btnCloseDuiBi.Name = "btnCloseDuiBi"
        Me.btnCloseDuiBi.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.MidnightBlue
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Name = "Label3"
        '
        'HB
        '
        DataPostion2.CurrDataRow = 0
        Me.HB.CurrDataP = DataPostion2
        CSVFileInfo2.BroadName = Nothing
        CSVFileInfo2.CurrentDate = New Date(CType(0, Long))
        CSVFileInfo2.FileName = Nothing
        CSVFileInfo2.FullFileName = Nothing
        CSVFileInfo2.index = Nothing
        CSVFileInfo2.info = Nothing
        CSVFileInfo2.Interval = New Decimal(New Integer() {1, 0, 0, 0})
        CSVFileInfo2.LineChanged = False
        CSVFileInfo2.OperateMan = Nothing
        CSVFileInfo2.PointNum = 0
        CSVFileInfo2.ShenHe = Nothing
        CSVFileInfo2.SplitIndex = 0
        CSVFileInfo2.StartTm = New Date(CType(0, Long))
        CSVFileInfo2.Test = Nothing
        Me.HB.CurrFileInfo = CSVFileInfo2
        Me.HB.CurrOven = Nothing
        Me.HB.DisplayBiaoZhu = False
        Me.HB.DisplayDataLine = False
        Me.HB.DisplayFenXiLine = False
        Me.HB.DisplayGridLine = True
        Me.HB.DisplaySplitLine = False
        Me.HB.DisplayWenQuLine = False
        Me.HB.DisplayYuce = False
        resources.ApplyResources(Me.HB, "HB")
        Me.HB.DrawRect = New System.Drawing.Rectangle(50, 20, 831, 328)
        Me.HB.GridLineColor = System.Drawing.Color.Silver
        Me.HB.KeDuColor = System.Drawing.Color.Black
        Me.HB.Name = "HB"
        Me.HB.VecLine = False
        Me.HB.Xbei = 1.0!
        Me.HB.Ybei = 1.0!
        Me.HB.ZoneDefaultStartTemp = 42.0!
        '
        'Panel3
        '
        resources.ApplyResources(Me.Panel3, "Panel3")
        Me.Panel3.BackColor = System.Drawing.Color.White
        Me.Panel3.BackgroundImage = My.Resources.Resources.bak
        Me.Panel3.Controls.Add(Me.tbx_wendu, 11, 0)
        Me.Panel3.Controls.Add(Me.btnreport, 9, 0)
        Me.Panel3.Controls.Add(Me.cbxYuJing, 7, 0)
        Me.Panel3.Controls.Add(Me.btndownload, 8, 0)
        Me.Panel3.Controls.Add(Me.cbxTwoPoint, 5, 0)
        Me.Panel3.Controls.Add(Me.cbxPWI, 6, 0)
        Me.Panel3.Controls.Add(Me.cbxBZ, 0, 0)
        Me.Panel3.Controls.Add(Me.cbxFXline, 1, 0)
        Me.Panel3.Controls.Add(Me.cbxWQline, 2, 0)
        Me.Panel3.Controls.Add(Me.cbxHLine, 3, 0)
        Me.Panel3.Controls.Add(Me.cbxVLine, 4, 0)
        Me.Panel3.Name = "Panel3"
        '
        'tbx_wendu
        '
        resources.ApplyResources(Me.tbx_wendu, "tbx_wendu")
        Me.tbx_wendu.BackColor = System.Drawing.Color.Transparent
        Me.tbx_wendu.ForeColor = System.Drawing.Color.Red
        Me.tbx_wendu.Name = "tbx_wendu"
        '
        'btnreport
        '
        Me.btnreport.Image = My.Resources.Resources.ico_browsefiles
        resources.ApplyResources(Me.btnreport, "btnreport")
        Me.btnreport.Name = "btnreport"
        Me.btnreport.UseVisualStyleBackColor = True
        '
        'cbxYuJing
        '
        resources.ApplyResources(Me.cbxYuJing, "cbxYuJing")
        Me.cbxYuJing.BackColor = System.Drawing.Color.Transparent
        Me.cbxYuJing.Name = "cbxYuJing"
        Me.cbxYuJing.UseVisualStyleBackColor = False
        '
        'btndownload
        '
        Me.btndownload.Image = My.Resources.Resources.download
        resources.ApplyResources(Me.btndownload, "btndownload")
        Me.btndownload.Name = "btndownload"
        Me.btndownload.UseVisualStyleBackColor = True
        '
        'cbxTwoPoint
        '
        resources.ApplyResources(Me.cbxTwoPoint, "cbxTwoPoint")
        Me.cbxTwoPoint.BackColor = System.Drawing.Color.Transparent
        Me.cbxTwoPoint.Name = "cbxTwoPoint"
        Me.cbxTwoPoint.UseVisualStyleBackColor = False
        '
        'cbxPWI
        '
        resources.ApplyResources(Me.cbxPWI, "cbxPWI")
        Me.cbxPWI.BackColor = System.Drawing.Color.Transparent
        Me.cbxPWI.Name = "cbxPWI"
        Me.cbxPWI.UseVisualStyleBackColor = False
        '
        'cbxBZ
        '
        resources.ApplyResources(Me.cbxBZ, "cbxBZ")
        Me.cbxBZ.BackColor = System.Drawing.Color.Transparent
        Me.cbxBZ.Name = "cbxBZ"
        Me.cbxBZ.UseVisualStyleBackColor = False
        '
        'cbxFXline
        '
        resources.ApplyResources(Me.cbxFXline, "cbxFXline")
        Me.cbxFXline.BackColor = System.Drawing.Color.Transparent
        Me.cbxFXline.Name = "cbxFXline"
        Me.cbxFXline.UseVisualStyleBackColor = False
        '
        'cbxWQline
        '
        resources.ApplyResources(Me.cbxWQline, "cbxWQline")
        Me.cbxWQline.BackColor = System.Drawing.Color.Transparent
        Me.cbxWQline.Name = "cbxWQline"
        Me.cbxWQline.UseVisualStyleBackColor = False
        '
        'cbxHLine
        '
        resources.ApplyResources(Me.cbxHLine, "cbxHLine")
        Me.cbxHLine.BackColor = System.Drawing.Color.Transparent
        Me.cbxHLine.Name = "cbxHLine"
        Me.cbxHLine.UseVisualStyleBackColor = False
        '
        'cbxVLine
        '
        resources.ApplyResources(Me.cbxVLine, "cbxVLine")
        Me.cbxVLine.BackColor = System.Drawing.Color.Transparent
        Me.cbxVLine.Name = "cbxVLine"
        Me.cbxVLine.UseVisualStyleBackColor = False
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.Transparent
        Me.TabPage1.Controls.Add(Me.pnfenxi)
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'pnfenxi
        '
        resources.ApplyResources(Me.pnfenxi, "pnfenxi")
        Me.pnfenxi.Controls.Add(Me.dgvFenxi)
        Me.pnfenxi.Name = "pnfenxi"
        '
        'dgvFenxi
        '
        Me.dgvFenxi.AllowUserToAddRows = False
        Me.dgvFenxi.AllowUserToDeleteRows = False
        Me.dgvFenxi.AllowUserToResizeRows = False
        Me.dgvFenxi.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        resources.ApplyResources(Me.dgvFenxi, "dgvFenxi")
        Me.dgvFenxi.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvFenxi.HeadStringFormatFlags = System.Drawing.StringFormatFlags.NoWrap
        Me.dgvFenxi.MultiSelect = False
        Me.dgvFenxi.myColHeaderTreeView = Nothing
        Me.dgvFenxi.Name = "dgvFenxi"
        Me.dgvFenxi.ReadOnly = True
        Me.dgvFenxi.RowHeadersVisible = False
        Me.dgvFenxi.RowTemplate.Height = 23
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.Transparent
        Me.TabPage2.Controls.Add(Me.SplitContainer4)
        resources.ApplyResources(Me.TabPage2, "TabPage2")
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'SplitContainer4
        '
        resources.ApplyResources(Me.SplitContainer4, "SplitContainer4")
        Me.SplitContainer4.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer4.Name = "SplitContainer4"
        '
        'SplitContainer4.Panel1
        '
        Me.SplitContainer4.Panel1.Controls.Add(Me.dgvInfo)
        '
        'SplitContainer4.Panel2
        '
        Me.SplitContainer4.Panel2.Controls.Add(Me.picLogo)
        '
        'dgvInfo
        '
        Me.dgvInfo.AllowUserToAddRows = False
        Me.dgvInfo.AllowUserToDeleteRows = False
        Me.dgvInfo.AllowUserToResizeColumns = False
        Me.dgvInfo.AllowUserToResizeRows = False
        Me.dgvInfo.BackgroundColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.dgvInfo, "dgvInfo")
        Me.dgvInfo.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvInfo.ColumnHeadersVisible = False
        Me.dgvInfo.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column6, Me.Column8})
        Me.dgvInfo.MultiSelect = False
        Me.dgvInfo.Name = "dgvInfo"
        Me.dgvInfo.RowHeadersVisible = False
        Me.dgvInfo.RowTemplate.Height = 23
        '
        'Column6
        '
        resources.ApplyResources(Me.Column6, "Column6")
        Me.Column6.Name = "Column6"
        Me.Column6.ReadOnly = True
        Me.Column6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column8
        '
        Me.Column8.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        resources.ApplyResources(Me.Column8, "Column8")
        Me.Column8.Name = "Column8"
        Me.Column8.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'picLogo
        '
        resources.ApplyResources(Me.picLogo, "picLogo")
        Me.picLogo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picLogo.Name = "picLogo"
        Me.picLogo.TabStop = False
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.pnDevice)
        resources.ApplyResources(Me.TabPage5, "TabPage5")
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'pnDevice
        '
        resources.ApplyResources(Me.pnDevice, "pnDevice")
        Me.pnDevice.CausesValidation = False
        Me.pnDevice.Controls.Add(Me.dgvDevice)
        Me.pnDevice.Name = "pnDevice"
        '
        'dgvDevice
        '
        Me.dgvDevice.AllowUserToAddRows = False
        Me.dgvDevice.AllowUserToDeleteRows = False
        Me.dgvDevice.AllowUserToResizeColumns = False
        Me.dgvDevice.AllowUserToResizeRows = False
        Me.dgvDevice.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvDevice.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.dgvDevice.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDevice.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1})
        resources.ApplyResources(Me.dgvDevice, "dgvDevice")
        Me.dgvDevice.Name = "dgvDevice"
        Me.dgvDevice.ReadOnly = True
        Me.dgvDevice.RowHeadersVisible = False
        Me.dgvDevice.RowTemplate.Height = 23
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.DataGridViewTextBoxColumn1, "DataGridViewTextBoxColumn1")
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.dgvTwoPoint)
        resources.ApplyResources(Me.TabPage3, "TabPage3")
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'dgvTwoPoint
        '
        Me.dgvTwoPoint.AllowUserToAddRows = False
        Me.dgvTwoPoint.AllowUserToDeleteRows = False
        Me.dgvTwoPoint.AllowUserToResizeColumns = False
        Me.dgvTwoPoint.AllowUserToResizeRows = False
        resources.ApplyResources(Me.dgvTwoPoint, "dgvTwoPoint")
        Me.dgvTwoPoint.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle5.Font = New System.Drawing.Font("宋体", 9.0!)
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvTwoPoint.DefaultCellStyle = DataGridViewCellStyle5
        Me.dgvTwoPoint.MultiSelect = False
        Me.dgvTwoPoint.myColHeaderTreeView = Nothing
        Me.dgvTwoPoint.Name = "dgvTwoPoint"
        Me.dgvTwoPoint.ReadOnly = True
        Me.dgvTwoPoint.RowHeadersVisible = False
        Me.dgvTwoPoint.RowTemplate.Height = 23
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.TableLayoutPanel3)
        resources.ApplyResources(Me.TabPage4, "TabPage4")
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel3
        '
        resources.ApplyResources(Me.TableLayoutPanel3, "TableLayoutPanel3")
        Me.TableLayoutPanel3.Controls.Add(Me.cbxDisplayDataLine, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.dgvData, 1, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.btnToCSV, 0, 1)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        '
        'cbxDisplayDataLine
        '
        resources.ApplyResources(Me.cbxDisplayDataLine, "cbxDisplayDataLine")
        Me.cbxDisplayDataLine.Image = My.Resources.Resources.CURSOR
        Me.cbxDisplayDataLine.Name = "cbxDisplayDataLine"
        Me.cbxDisplayDataLine.UseVisualStyleBackColor = True
        '
        'dgvData
        '
        Me.dgvData.AllowUserToAddRows = False
        Me.dgvData.AllowUserToDeleteRows = False
        Me.dgvData.AllowUserToResizeRows = False
        Me.dgvData.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.Font = New System.Drawing.Font("宋体", 9.0!)
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvData.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.dgvData.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvData.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1})
        resources.ApplyResources(Me.dgvData, "dgvData")
        Me.dgvData.MultiSelect = False
        Me.dgvData.Name = "dgvData"
        Me.dgvData.ReadOnly = True
        Me.dgvData.RowHeadersVisible = False
        Me.TableLayoutPanel3.SetRowSpan(Me.dgvData, 3)
        Me.dgvData.RowTemplate.Height = 23
        Me.dgvData.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'Column1
        '
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Column1.DefaultCellStyle = DataGridViewCellStyle7
        resources.ApplyResources(Me.Column1, "Column1")
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        Me.Column1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'btnToCSV
        '
        Me.btnToCSV.Image = My.Resources.Resources.csv2
        resources.ApplyResources(Me.btnToCSV, "btnToCSV")
        Me.btnToCSV.Name = "btnToCSV"
        Me.btnToCSV.UseVisualStyleBackColor = True
        '
        'cms1
        '
        Me.cms1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmZoom, Me.tsmShenWenSpeed_Time, Me.tsmShenWeiSpeed_Wen, Me.ToolStripSeparator1, Me.tsmWenDuLable, Me.tsmTimeLabel, Me.tsmXieLuLabel, Me.tsmTextLabel, Me.tsmDelPreLabel, Me.tsmDelAllLabel, Me.ToolStripSeparator2, Me.tsmTwoPoint, Me.ToolStripSeparator6, Me.tsmHLine, Me.tsmVLine, Me.ToolStripSeparator8, Me.tsmWenQuLineMove, Me.tsmEditLine, Me.ToolStripSeparator12, Me.tsmVecLine, Me.tsmWave})
        Me.cms1.Name = "cms1"
        resources.ApplyResources(Me.cms1, "cms1")
        '
        'tsmZoom
        '
        Me.tsmZoom.Checked = True
        Me.tsmZoom.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsmZoom.Name = "tsmZoom"
        resources.ApplyResources(Me.tsmZoom, "tsmZoom")
        Me.tsmZoom.Tag = "1"
        '
        'tsmShenWenSpeed_Time
        '
        Me.tsmShenWenSpeed_Time.Name = "tsmShenWenSpeed_Time"
        resources.ApplyResources(Me.tsmShenWenSpeed_Time, "tsmShenWenSpeed_Time")
        Me.tsmShenWenSpeed_Time.Tag = "2"
        '
        'tsmShenWeiSpeed_Wen
        '
        Me.tsmShenWeiSpeed_Wen.Name = "tsmShenWeiSpeed_Wen"
        resources.ApplyResources(Me.tsmShenWeiSpeed_Wen, "tsmShenWeiSpeed_Wen")
        Me.tsmShenWeiSpeed_Wen.Tag = "3"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'tsmWenDuLable
        '
        Me.tsmWenDuLable.Name = "tsmWenDuLable"
        resources.ApplyResources(Me.tsmWenDuLable, "tsmWenDuLable")
        Me.tsmWenDuLable.Tag = "4"
        '
        'tsmTimeLabel
        '
        Me.tsmTimeLabel.Name = "tsmTimeLabel"
        resources.ApplyResources(Me.tsmTimeLabel, "tsmTimeLabel")
        Me.tsmTimeLabel.Tag = "5"
        '
        'tsmXieLuLabel
        '
        Me.tsmXieLuLabel.Name = "tsmXieLuLabel"
        resources.ApplyResources(Me.tsmXieLuLabel, "tsmXieLuLabel")
        Me.tsmXieLuLabel.Tag = "6"
        '
        'tsmTextLabel
        '
        Me.tsmTextLabel.Name = "tsmTextLabel"
        resources.ApplyResources(Me.tsmTextLabel, "tsmTextLabel")
        Me.tsmTextLabel.Tag = "9"
        '
        'tsmDelPreLabel
        '
        Me.tsmDelPreLabel.Name = "tsmDelPreLabel"
        resources.ApplyResources(Me.tsmDelPreLabel, "tsmDelPreLabel")
        '
        'tsmDelAllLabel
        '
        Me.tsmDelAllLabel.Name = "tsmDelAllLabel"
        resources.ApplyResources(Me.tsmDelAllLabel, "tsmDelAllLabel")
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'tsmTwoPoint
        '
        Me.tsmTwoPoint.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmAddTwoPoint, Me.tsmManageTwoPoint})
        Me.tsmTwoPoint.Name = "tsmTwoPoint"
        resources.ApplyResources(Me.tsmTwoPoint, "tsmTwoPoint")
        '
        'tsmAddTwoPoint
        '
        Me.tsmAddTwoPoint.Name = "tsmAddTwoPoint"
        resources.ApplyResources(Me.tsmAddTwoPoint, "tsmAddTwoPoint")
        Me.tsmAddTwoPoint.Tag = "12"
        '
        'tsmManageTwoPoint
        '
        Me.tsmManageTwoPoint.Name = "tsmManageTwoPoint"
        resources.ApplyResources(Me.tsmManageTwoPoint, "tsmManageTwoPoint")
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        resources.ApplyResources(Me.ToolStripSeparator6, "ToolStripSeparator6")
        '
        'tsmHLine
        '
        Me.tsmHLine.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmAddHLine, Me.tsmEditHorizontalLine})
        Me.tsmHLine.Name = "tsmHLine"
        resources.ApplyResources(Me.tsmHLine, "tsmHLine")
        '
        'tsmAddHLine
        '
        Me.tsmAddHLine.Name = "tsmAddHLine"
        resources.ApplyResources(Me.tsmAddHLine, "tsmAddHLine")
        Me.tsmAddHLine.Tag = "14"
        '
        'tsmEditHorizontalLine
        '
        Me.tsmEditHorizontalLine.Name = "tsmEditHorizontalLine"
        resources.ApplyResources(Me.tsmEditHorizontalLine, "tsmEditHorizontalLine")
        '
        'tsmVLine
        '
        Me.tsmVLine.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmAddVLine, Me.tsmEditVLine})
        Me.tsmVLine.Name = "tsmVLine"
        resources.ApplyResources(Me.tsmVLine, "tsmVLine")
        '
        'tsmAddVLine
        '
        Me.tsmAddVLine.Name = "tsmAddVLine"
        resources.ApplyResources(Me.tsmAddVLine, "tsmAddVLine")
        Me.tsmAddVLine.Tag = "15"
        '
        'tsmEditVLine
        '
        Me.tsmEditVLine.Name = "tsmEditVLine"
        resources.ApplyResources(Me.tsmEditVLine, "tsmEditVLine")
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        resources.ApplyResources(Me.ToolStripSeparator8, "ToolStripSeparator8")
        '
        'tsmWenQuLineMove
        '
        Me.tsmWenQuLineMove.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmMoveZoneline, Me.tsmMoveZoneToTemp})
        Me.tsmWenQuLineMove.Name = "tsmWenQuLineMove"
        resources.ApplyResources(Me.tsmWenQuLineMove, "tsmWenQuLineMove")
        Me.tsmWenQuLineMove.Tag = ""
        '
        'tsmMoveZoneline
        '
        Me.tsmMoveZoneline.Name = "tsmMoveZoneline"
        resources.ApplyResources(Me.tsmMoveZoneline, "tsmMoveZoneline")
        Me.tsmMoveZoneline.Tag = "7"
        '
        'tsmMoveZoneToTemp
        '
        Me.tsmMoveZoneToTemp.Name = "tsmMoveZoneToTemp"
        resources.ApplyResources(Me.tsmMoveZoneToTemp, "tsmMoveZoneToTemp")
        '
        'tsmEditLine
        '
        Me.tsmEditLine.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmDelLeft, Me.tsmDelRight, Me.tsmEdit, Me.tsmEditTestTime})
        Me.tsmEditLine.Name = "tsmEditLine"
        resources.ApplyResources(Me.tsmEditLine, "tsmEditLine")
        '
        'tsmDelLeft
        '
        Me.tsmDelLeft.Name = "tsmDelLeft"
        resources.ApplyResources(Me.tsmDelLeft, "tsmDelLeft")
        Me.tsmDelLeft.Tag = "10"
        '
        'tsmDelRight
        '
        Me.tsmDelRight.Name = "tsmDelRight"
        resources.ApplyResources(Me.tsmDelRight, "tsmDelRight")
        Me.tsmDelRight.Tag = "11"
        '
        'tsmEdit
        '
        Me.tsmEdit.Name = "tsmEdit"
        resources.ApplyResources(Me.tsmEdit, "tsmEdit")
        Me.tsmEdit.Tag = "8"
        '
        'tsmEditTestTime
        '
        Me.tsmEditTestTime.Name = "tsmEditTestTime"
        resources.ApplyResources(Me.tsmEditTestTime, "tsmEditTestTime")
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        resources.ApplyResources(Me.ToolStripSeparator12, "ToolStripSeparator12")
        '
        'tsmVecLine
        '
        Me.tsmVecLine.CheckOnClick = True
        Me.tsmVecLine.Name = "tsmVecLine"
        resources.ApplyResources(Me.tsmVecLine, "tsmVecLine")
        '
        'tsmWave
        '
        Me.tsmWave.CheckOnClick = True
        Me.tsmWave.Name = "tsmWave"
        resources.ApplyResources(Me.tsmWave, "tsmWave")
        '
        'OFD1
        '
        Me.OFD1.Multiselect = True
        '
        'MenuStrip1
        '
        resources.ApplyResources(Me.MenuStrip1, "MenuStrip1")
        Me.MenuStrip1.BackColor = System.Drawing.SystemColors.Control
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmFile, Me.tsmDevice, Me.tsmSet, Me.tslHelp})
        Me.MenuStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        '
        'tsmFile
        '
        Me.tsmFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmOpen, Me.tsmOpenCSV, Me.tsmSaveAsCSV, Me.tsmDuiBi, Me.ToolStripSeparator9, Me.tsmPrintPre, Me.tsmPrint, Me.ToolStripSeparator10, Me.tsmReportCfg, Me.ToolStripSeparator11, Me.tsmExit})
        Me.tsmFile.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
        Me.tsmFile.MergeIndex = 0
        Me.tsmFile.Name = "tsmFile"
        resources.ApplyResources(Me.tsmFile, "tsmFile")
        '
        'tsmOpen
        '
        Me.tsmOpen.Image = My.Resources.Resources.Open
        Me.tsmOpen.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.tsmOpen.MergeIndex = 0
        Me.tsmOpen.Name = "tsmOpen"
        resources.ApplyResources(Me.tsmOpen, "tsmOpen")
        '
        'tsmOpenCSV
        '
        Me.tsmOpenCSV.Name = "tsmOpenCSV"
        resources.ApplyResources(Me.tsmOpenCSV, "tsmOpenCSV")
        '
        'tsmSaveAsCSV
        '
        Me.tsmSaveAsCSV.Name = "tsmSaveAsCSV"
        resources.ApplyResources(Me.tsmSaveAsCSV, "tsmSaveAsCSV")
        '
        'tsmDuiBi
        '
        Me.tsmDuiBi.CheckOnClick = True
        Me.tsmDuiBi.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.tsmDuiBi.MergeIndex = 1
        Me.tsmDuiBi.Name = "tsmDuiBi"
        resources.ApplyResources(Me.tsmDuiBi, "tsmDuiBi")
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        resources.ApplyResources(Me.ToolStripSeparator9, "ToolStripSeparator9")
        '
        'tsmPrintPre
        '
        resources.ApplyResources(Me.tsmPrintPre, "tsmPrintPre")
        Me.tsmPrintPre.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.tsmPrintPre.MergeIndex = 6
        Me.tsmPrintPre.Name = "tsmPrintPre"
        '
        'tsmPrint
        '
        resources.ApplyResources(Me.tsmPrint, "tsmPrint")
        Me.tsmPrint.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.tsmPrint.MergeIndex = 7
        Me.tsmPrint.Name = "tsmPrint"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        resources.ApplyResources(Me.ToolStripSeparator10, "ToolStripSeparator10")
        '
        'tsmReportCfg
        '
        Me.tsmReportCfg.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmRptGeneral, Me.tsmRptTwoPoint, Me.tsmRptOven, Me.tsmRptTech})
        Me.tsmReportCfg.Name = "tsmReportCfg"
        resources.ApplyResources(Me.tsmReportCfg, "tsmReportCfg")
        '
        'tsmRptGeneral
        '
        Me.tsmRptGeneral.Checked = True
        Me.tsmRptGeneral.CheckOnClick = True
        Me.tsmRptGeneral.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsmRptGeneral.Name = "tsmRptGeneral"
        resources.ApplyResources(Me.tsmRptGeneral, "tsmRptGeneral")
        '
        'tsmRptTwoPoint
        '
        Me.tsmRptTwoPoint.CheckOnClick = True
        Me.tsmRptTwoPoint.Name = "tsmRptTwoPoint"
        resources.ApplyResources(Me.tsmRptTwoPoint, "tsmRptTwoPoint")
        '
        'tsmRptOven
        '
        Me.tsmRptOven.CheckOnClick = True
        Me.tsmRptOven.Name = "tsmRptOven"
        resources.ApplyResources(Me.tsmRptOven, "tsmRptOven")
        '
        'tsmRptTech
        '
        Me.tsmRptTech.Name = "tsmRptTech"
        resources.ApplyResources(Me.tsmRptTech, "tsmRptTech")
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        resources.ApplyResources(Me.ToolStripSeparator11, "ToolStripSeparator11")
        '
        'tsmExit
        '
        Me.tsmExit.Name = "tsmExit"
        resources.ApplyResources(Me.tsmExit, "tsmExit")
        '
        'tsmDevice
        '
        Me.tsmDevice.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmSetup, Me.tsmDownload, Me.tsmReal})
        Me.tsmDevice.Name = "tsmDevice"
        resources.ApplyResources(Me.tsmDevice, "tsmDevice")
        '
        'tsmSetup
        '
        Me.tsmSetup.Image = My.Resources.Resources.ico_settings
        Me.tsmSetup.Name = "tsmSetup"
        resources.ApplyResources(Me.tsmSetup, "tsmSetup")
        '
        'tsmDownload
        '
        Me.tsmDownload.Image = My.Resources.Resources.download
        Me.tsmDownload.Name = "tsmDownload"
        resources.ApplyResources(Me.tsmDownload, "tsmDownload")
        '
        'tsmReal
        '
        Me.tsmReal.Image = My.Resources.Resources.monitor
        Me.tsmReal.Name = "tsmReal"
        resources.ApplyResources(Me.tsmReal, "tsmReal")
        '
        'tsmSet
        '
        Me.tsmSet.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.厂商信息ToolStripMenuItem, Me.通道设置ToolStripMenuItem, Me.炉子参数ToolStripMenuItem, Me.分析项设置ToolStripMenuItem, Me.tsmConfig, Me.tsmTimeUnit, Me.tsmLan, Me.tsmPWI})
        Me.tsmSet.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.tsmSet.MergeIndex = 2
        Me.tsmSet.Name = "tsmSet"
        resources.ApplyResources(Me.tsmSet, "tsmSet")
        '
        '厂商信息ToolStripMenuItem
        '
        Me.厂商信息ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.报表名称ToolStripMenuItem, Me.插入图片ToolStripMenuItem, Me.清除图片ToolStripMenuItem})
        resources.ApplyResources(Me.厂商信息ToolStripMenuItem, "厂商信息ToolStripMenuItem")
        Me.厂商信息ToolStripMenuItem.Name = "厂商信息ToolStripMenuItem"
        '
        '报表名称ToolStripMenuItem
        '
        Me.报表名称ToolStripMenuItem.Name = "报表名称ToolStripMenuItem"
        resources.ApplyResources(Me.报表名称ToolStripMenuItem, "报表名称ToolStripMenuItem")
        '
        '插入图片ToolStripMenuItem
        '
        Me.插入图片ToolStripMenuItem.Name = "插入图片ToolStripMenuItem"
        resources.ApplyResources(Me.插入图片ToolStripMenuItem, "插入图片ToolStripMenuItem")
        '
        '清除图片ToolStripMenuItem
        '
        Me.清除图片ToolStripMenuItem.Name = "清除图片ToolStripMenuItem"
        resources.ApplyResources(Me.清除图片ToolStripMenuItem, "清除图片ToolStripMenuItem")
        '
        '通道设置ToolStripMenuItem
        '
        resources.ApplyResources(Me.通道设置ToolStripMenuItem, "通道设置ToolStripMenuItem")
        Me.通道设置ToolStripMenuItem.Name = "通道设置ToolStripMenuItem"
        '
        '炉子参数ToolStripMenuItem
        '
        resources.ApplyResources(Me.炉子参数ToolStripMenuItem, "炉子参数ToolStripMenuItem")
        Me.炉子参数ToolStripMenuItem.Name = "炉子参数ToolStripMenuItem"
        '
        '分析项设置ToolStripMenuItem
        '
        resources.ApplyResources(Me.分析项设置ToolStripMenuItem, "分析项设置ToolStripMenuItem")
        Me.分析项设置ToolStripMenuItem.Name = "分析项设置ToolStripMenuItem"
        '
        'tsmConfig
        '
        Me.tsmConfig.Name = "tsmConfig"
        resources.ApplyResources(Me.tsmConfig, "tsmConfig")
        '
        'tsmTimeUnit
        '
        Me.tsmTimeUnit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmHHMMSS, Me.tsmHour, Me.tsmMinute, Me.tsmSecond})
        Me.tsmTimeUnit.Name = "tsmTimeUnit"
        resources.ApplyResources(Me.tsmTimeUnit, "tsmTimeUnit")
        '
        'tsmHHMMSS
        '
        Me.tsmHHMMSS.Name = "tsmHHMMSS"
        resources.ApplyResources(Me.tsmHHMMSS, "tsmHHMMSS")
        '
        'tsmHour
        '
        Me.tsmHour.Name = "tsmHour"
        resources.ApplyResources(Me.tsmHour, "tsmHour")
        '
        'tsmMinute
        '
        Me.tsmMinute.Name = "tsmMinute"
        resources.ApplyResources(Me.tsmMinute, "tsmMinute")
        '
        'tsmSecond
        '
        Me.tsmSecond.Name = "tsmSecond"
        resources.ApplyResources(Me.tsmSecond, "tsmSecond")
        '
        'tsmLan
        '
        Me.tsmLan.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1})
        Me.tsmLan.Name = "tsmLan"
        resources.ApplyResources(Me.tsmLan, "tsmLan")
        '
        'tsmPWI
        '
        Me.tsmPWI.CheckOnClick = True
        Me.tsmPWI.Name = "tsmPWI"
        resources.ApplyResources(Me.tsmPWI, "tsmPWI")
        '
        'tslHelp
        '
        Me.tslHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmRegistry, Me.tslHlper, Me.tslabout})
        Me.tslHelp.Name = "tslHelp"
        resources.ApplyResources(Me.tslHelp, "tslHelp")
        '
        'tsmRegistry
        '
        Me.tsmRegistry.Name = "tsmRegistry"
        resources.ApplyResources(Me.tsmRegistry, "tsmRegistry")
        '
        'tslHlper
        '
        Me.tslHlper.Name = "tslHlper"
        resources.ApplyResources(Me.tslHlper, "tslHlper")
        '
        'tslabout
        '
        Me.tslabout.Name = "tslabout"
        resources.ApplyResources(Me.tslabout, "tslabout")
        '
        'OFD2
        '
        resources.ApplyResources(Me.OFD2, "OFD2")
        '
        'PDialog
        '
        Me.PDialog.AllowCurrentPage = True
        Me.PDialog.AllowSomePages = True
        Me.PDialog.Document = Me.PDocument
        Me.PDialog.UseEXDialog = True
        '
        'cms3
        '
        Me.cms3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmJishuan, Me.tsmTiaoZhen, Me.tsmExitEditMode})
        Me.cms3.Name = "cm3"
        resources.ApplyResources(Me.cms3, "cms3")
        '
        'tsmJishuan
        '
        Me.tsmJishuan.Name = "tsmJishuan"
        resources.ApplyResources(Me.tsmJishuan, "tsmJishuan")
        '
        'tsmTiaoZhen
        '
        Me.tsmTiaoZhen.Name = "tsmTiaoZhen"
        resources.ApplyResources(Me.tsmTiaoZhen, "tsmTiaoZhen")
        '
        'tsmExitEditMode
        '
        Me.tsmExitEditMode.Name = "tsmExitEditMode"
        resources.ApplyResources(Me.tsmExitEditMode, "tsmExitEditMode")
        '
        'cms4
        '
        Me.cms4.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmOpenFile, Me.tsmSave, Me.tsmDel})
        Me.cms4.Name = "cms4"
        resources.ApplyResources(Me.cms4, "cms4")
        '
        'tsmOpenFile
        '
        Me.tsmOpenFile.Image = My.Resources.Resources.Open
        Me.tsmOpenFile.Name = "tsmOpenFile"
        resources.ApplyResources(Me.tsmOpenFile, "tsmOpenFile")
        '
        'tsmSave
        '
        Me.tsmSave.Image = My.Resources.Resources.SaveIcon
        Me.tsmSave.Name = "tsmSave"
        resources.ApplyResources(Me.tsmSave, "tsmSave")
        '
        'tsmDel
        '
        Me.tsmDel.Image = My.Resources.Resources.delete
        Me.tsmDel.Name = "tsmDel"
        resources.ApplyResources(Me.tsmDel, "tsmDel")
        '
        'lblTitle
        '
        resources.ApplyResources(Me.lblTitle, "lblTitle")
        Me.lblTitle.BackColor = System.Drawing.Color.White
        Me.lblTitle.Name = "lblTitle"
        '
        'StatusStrip1
        '
        resources.ApplyResources(Me.StatusStrip1, "StatusStrip1")
        Me.StatusStrip1.BackColor = System.Drawing.Color.Transparent
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSL1})
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.SizingGrip = False
        '
        'TSL1
        '
        Me.TSL1.Image = My.Resources.Resources.icon
        Me.TSL1.Name = "TSL1"
        resources.ApplyResources(Me.TSL1, "TSL1")
        '
        'FlowLayoutPanel2
        '
        Me.FlowLayoutPanel2.BackColor = System.Drawing.Color.Transparent
        Me.FlowLayoutPanel2.Controls.Add(Me.StatusStrip1)
        resources.ApplyResources(Me.FlowLayoutPanel2, "FlowLayoutPanel2")
        Me.FlowLayoutPanel2.Name = "FlowLayoutPanel2"
        '
        'nfi
        '
        resources.ApplyResources(Me.nfi, "nfi")
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.ToolStripSeparator7.MergeIndex = 2
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        resources.ApplyResources(Me.ToolStripSeparator7, "ToolStripSeparator7")
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        resources.ApplyResources(Me.ToolStripSeparator5, "ToolStripSeparator5")
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.ToolStripSeparator3.MergeIndex = 5
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        resources.ApplyResources(Me.ToolStripSeparator4, "ToolStripSeparator4")
        '
        'DataGridViewTextBoxColumn3
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn3, "DataGridViewTextBoxColumn3")
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        Me.DataGridViewTextBoxColumn3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        resources.ApplyResources(Me.DataGridViewTextBoxColumn4, "DataGridViewTextBoxColumn4")
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.ReadOnly = True
        Me.DataGridViewTextBoxColumn4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        resources.ApplyResources(Me.ToolStripMenuItem1, "ToolStripMenuItem1")
        '
        'frmCanvas
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer2)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.FlowLayoutPanel2)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmCanvas"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.pnlFileDuiBi.ResumeLayout(False)
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.cms2.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.pnfenxi.ResumeLayout(False)
        CType(Me.dgvFenxi, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.SplitContainer4.Panel1.ResumeLayout(False)
        Me.SplitContainer4.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer4.ResumeLayout(False)
        CType(Me.dgvInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage5.ResumeLayout(False)
        Me.pnDevice.ResumeLayout(False)
        CType(Me.dgvDevice, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        CType(Me.dgvTwoPoint, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        CType(Me.dgvData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cms1.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.cms3.ResumeLayout(False)
        Me.cms4.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.FlowLayoutPanel2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
