<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Dim Style1 As Core.Style = New Core.Style()
        Dim Style2 As Core.Style = New Core.Style()
        Dim Style3 As Core.Style = New Core.Style()
        Dim Style4 As Core.Style = New Core.Style()
        Dim Style5 As Core.Style = New Core.Style()
        Dim Style6 As Core.Style = New Core.Style()
        Dim Style7 As Core.Style = New Core.Style()
        Dim Style8 As Core.Style = New Core.Style()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.nfi = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.lblDownload = New System.Windows.Forms.Label()
        Me.lblTech = New System.Windows.Forms.Label()
        Me.lblOven = New System.Windows.Forms.Label()
        Me.lblConfig = New System.Windows.Forms.Label()
        Me.btnConfig = New Core.ButtonEx()
        Me.btnTech = New Core.ButtonEx()
        Me.btnExit = New Core.ButtonEx()
        Me.btnHelp = New Core.ButtonEx()
        Me.btnReal = New Core.ButtonEx()
        Me.btnDownload = New Core.ButtonEx()
        Me.btnIntrast = New Core.ButtonEx()
        Me.btnClose = New Core.ButtonEx()
        Me.SuspendLayout()
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.ForeColor = System.Drawing.Color.White
        Me.Label6.Name = "Label6"
        '
        'nfi
        '
        resources.ApplyResources(Me.nfi, "nfi")
        '
        'lblDownload
        '
        resources.ApplyResources(Me.lblDownload, "lblDownload")
        Me.lblDownload.ForeColor = System.Drawing.Color.White
        Me.lblDownload.Name = "lblDownload"
        '
        'lblTech
        '
        resources.ApplyResources(Me.lblTech, "lblTech")
        Me.lblTech.ForeColor = System.Drawing.Color.White
        Me.lblTech.Name = "lblTech"
        '
        'lblOven
        '
        resources.ApplyResources(Me.lblOven, "lblOven")
        Me.lblOven.ForeColor = System.Drawing.Color.White
        Me.lblOven.Name = "lblOven"
        '
        'lblConfig
        '
        resources.ApplyResources(Me.lblConfig, "lblConfig")
        Me.lblConfig.ForeColor = System.Drawing.Color.White
        Me.lblConfig.Name = "lblConfig"
        '
        'btnConfig
        '
        resources.ApplyResources(Me.btnConfig, "btnConfig")
        Me.btnConfig.Align = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnConfig.BackColor = System.Drawing.Color.Transparent
        Me.btnConfig.BorderColor = System.Drawing.Color.Empty
        Me.btnConfig.Checked = False
        Me.btnConfig.CheckOnClick = False
        Me.btnConfig.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnConfig.Image = My.Resources.imgres.系统设置
        Me.btnConfig.Image_Down = My.Resources.imgres.系统设置_click
        Me.btnConfig.Image_Hovor = My.Resources.imgres.系统设置_hover
        Me.btnConfig.ImageSize = New System.Drawing.Size(80, 80)
        Me.btnConfig.Name = "btnConfig"
        Me.btnConfig.Round = 0
        Style1.DownBackColor = System.Drawing.Color.Empty
        Style1.DownForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Style1.DownImg = Nothing
        Style1.HoverBackColor = System.Drawing.Color.Empty
        Style1.HoverForeColor = System.Drawing.Color.White
        Style1.HoverImg = Nothing
        Style1.NoableBackColor = System.Drawing.Color.Empty
        Style1.NoableForeColor = System.Drawing.Color.Empty
        Style1.NoableImg = Nothing
        Style1.NormalBackColor = System.Drawing.Color.Empty
        Style1.NormalForeColor = System.Drawing.Color.FromArgb(CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer))
        Style1.NormalImg = Nothing
        Style1.SelectedBackColor = System.Drawing.Color.Empty
        Style1.SelectedForeColor = System.Drawing.Color.Empty
        Style1.SelectedImg = Nothing
        Me.btnConfig.Style = Style1
        Me.btnConfig.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnConfig.TextRenderMode = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit
        '
        'btnTech
        '
        resources.ApplyResources(Me.btnTech, "btnTech")
        Me.btnTech.Align = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnTech.BackColor = System.Drawing.Color.Transparent
        Me.btnTech.BorderColor = System.Drawing.Color.Empty
        Me.btnTech.Checked = False
        Me.btnTech.CheckOnClick = False
        Me.btnTech.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnTech.Image = My.Resources.imgres.工艺设置
        Me.btnTech.Image_Down = My.Resources.imgres.工艺设置_click
        Me.btnTech.Image_Hovor = My.Resources.imgres.工艺设置_hover
        Me.btnTech.ImageSize = New System.Drawing.Size(80, 80)
        Me.btnTech.Name = "btnTech"
        Me.btnTech.Round = 0
        Style2.DownBackColor = System.Drawing.Color.Empty
        Style2.DownForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Style2.DownImg = Nothing
        Style2.HoverBackColor = System.Drawing.Color.Empty
        Style2.HoverForeColor = System.Drawing.Color.White
        Style2.HoverImg = Nothing
        Style2.NoableBackColor = System.Drawing.Color.Empty
        Style2.NoableForeColor = System.Drawing.Color.Empty
        Style2.NoableImg = Nothing
        Style2.NormalBackColor = System.Drawing.Color.Empty
        Style2.NormalForeColor = System.Drawing.Color.FromArgb(CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer))
        Style2.NormalImg = Nothing
        Style2.SelectedBackColor = System.Drawing.Color.Empty
        Style2.SelectedForeColor = System.Drawing.Color.Empty
        Style2.SelectedImg = Nothing
        Me.btnTech.Style = Style2
        Me.btnTech.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnTech.TextRenderMode = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit
        '
        'btnExit
        '
        resources.ApplyResources(Me.btnExit, "btnExit")
        Me.btnExit.Align = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnExit.BackColor = System.Drawing.Color.Transparent
        Me.btnExit.BorderColor = System.Drawing.Color.Empty
        Me.btnExit.Checked = False
        Me.btnExit.CheckOnClick = False
        Me.btnExit.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnExit.Image = My.Resources.imgres.退出
        Me.btnExit.Image_Down = My.Resources.imgres.退出_click
        Me.btnExit.Image_Hovor = My.Resources.imgres.退出_hover
        Me.btnExit.ImageSize = New System.Drawing.Size(80, 80)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Round = 0
        Style3.DownBackColor = System.Drawing.Color.Empty
        Style3.DownForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Style3.DownImg = Nothing
        Style3.HoverBackColor = System.Drawing.Color.Empty
        Style3.HoverForeColor = System.Drawing.Color.White
        Style3.HoverImg = Nothing
        Style3.NoableBackColor = System.Drawing.Color.Empty
        Style3.NoableForeColor = System.Drawing.Color.Empty
        Style3.NoableImg = Nothing
        Style3.NormalBackColor = System.Drawing.Color.Empty
        Style3.NormalForeColor = System.Drawing.Color.FromArgb(CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer))
        Style3.NormalImg = Nothing
        Style3.SelectedBackColor = System.Drawing.Color.Empty
        Style3.SelectedForeColor = System.Drawing.Color.Empty
        Style3.SelectedImg = Nothing
        Me.btnExit.Style = Style3
        Me.btnExit.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.btnExit.TextRenderMode = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit
        '
        'btnHelp
        '
        resources.ApplyResources(Me.btnHelp, "btnHelp")
        Me.btnHelp.Align = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnHelp.BackColor = System.Drawing.Color.Transparent
        Me.btnHelp.BorderColor = System.Drawing.Color.Empty
        Me.btnHelp.Checked = False
        Me.btnHelp.CheckOnClick = False
        Me.btnHelp.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnHelp.Image = My.Resources.imgres.帮助文件
        Me.btnHelp.Image_Down = My.Resources.imgres.帮助文件_click
        Me.btnHelp.Image_Hovor = My.Resources.imgres.帮助文件_hover
        Me.btnHelp.ImageSize = New System.Drawing.Size(80, 80)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Round = 0
        Style4.DownBackColor = System.Drawing.Color.Empty
        Style4.DownForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Style4.DownImg = Nothing
        Style4.HoverBackColor = System.Drawing.Color.Empty
        Style4.HoverForeColor = System.Drawing.Color.White
        Style4.HoverImg = Nothing
        Style4.NoableBackColor = System.Drawing.Color.Empty
        Style4.NoableForeColor = System.Drawing.Color.Empty
        Style4.NoableImg = Nothing
        Style4.NormalBackColor = System.Drawing.Color.Empty
        Style4.NormalForeColor = System.Drawing.Color.FromArgb(CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer))
        Style4.NormalImg = Nothing
        Style4.SelectedBackColor = System.Drawing.Color.Empty
        Style4.SelectedForeColor = System.Drawing.Color.Empty
        Style4.SelectedImg = Nothing
        Me.btnHelp.Style = Style4
        Me.btnHelp.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnHelp.TextRenderMode = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit
        '
        'btnReal
        '
        resources.ApplyResources(Me.btnReal, "btnReal")
        Me.btnReal.Align = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnReal.BackColor = System.Drawing.Color.Transparent
        Me.btnReal.BorderColor = System.Drawing.Color.Empty
        Me.btnReal.Checked = False
        Me.btnReal.CheckOnClick = False
        Me.btnReal.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnReal.Image = My.Resources.imgres.实时测温
        Me.btnReal.Image_Down = My.Resources.imgres.实时测温_click
        Me.btnReal.Image_Hovor = My.Resources.imgres.实时测温_hover
        Me.btnReal.ImageSize = New System.Drawing.Size(80, 80)
        Me.btnReal.Name = "btnReal"
        Me.btnReal.Round = 0
        Style5.DownBackColor = System.Drawing.Color.Empty
        Style5.DownForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Style5.DownImg = Nothing
        Style5.HoverBackColor = System.Drawing.Color.Empty
        Style5.HoverForeColor = System.Drawing.Color.White
        Style5.HoverImg = Nothing
        Style5.NoableBackColor = System.Drawing.Color.Empty
        Style5.NoableForeColor = System.Drawing.Color.Empty
        Style5.NoableImg = Nothing
        Style5.NormalBackColor = System.Drawing.Color.Empty
        Style5.NormalForeColor = System.Drawing.Color.FromArgb(CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer))
        Style5.NormalImg = Nothing
        Style5.SelectedBackColor = System.Drawing.Color.Empty
        Style5.SelectedForeColor = System.Drawing.Color.Empty
        Style5.SelectedImg = Nothing
        Me.btnReal.Style = Style5
        Me.btnReal.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnReal.TextRenderMode = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit
        '
        'btnDownload
        '
        resources.ApplyResources(Me.btnDownload, "btnDownload")
        Me.btnDownload.Align = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnDownload.BackColor = System.Drawing.Color.Transparent
        Me.btnDownload.BorderColor = System.Drawing.Color.Empty
        Me.btnDownload.Checked = False
        Me.btnDownload.CheckOnClick = False
        Me.btnDownload.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnDownload.Image = My.Resources.imgres.下载分析
        Me.btnDownload.Image_Down = My.Resources.imgres.下载分析_click
        Me.btnDownload.Image_Hovor = My.Resources.imgres.下载分析_hover
        Me.btnDownload.ImageSize = New System.Drawing.Size(80, 80)
        Me.btnDownload.Name = "btnDownload"
        Me.btnDownload.Round = 0
        Style6.DownBackColor = System.Drawing.Color.Empty
        Style6.DownForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Style6.DownImg = Nothing
        Style6.HoverBackColor = System.Drawing.Color.Empty
        Style6.HoverForeColor = System.Drawing.Color.White
        Style6.HoverImg = Nothing
        Style6.NoableBackColor = System.Drawing.Color.Empty
        Style6.NoableForeColor = System.Drawing.Color.Empty
        Style6.NoableImg = Nothing
        Style6.NormalBackColor = System.Drawing.Color.Empty
        Style6.NormalForeColor = System.Drawing.Color.FromArgb(CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer))
        Style6.NormalImg = Nothing
        Style6.SelectedBackColor = System.Drawing.Color.Empty
        Style6.SelectedForeColor = System.Drawing.Color.Empty
        Style6.SelectedImg = Nothing
        Me.btnDownload.Style = Style6
        Me.btnDownload.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnDownload.TextRenderMode = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit
        '
        'btnIntrast
        '
        resources.ApplyResources(Me.btnIntrast, "btnIntrast")
        Me.btnIntrast.Align = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnIntrast.BackColor = System.Drawing.Color.Transparent
        Me.btnIntrast.BorderColor = System.Drawing.Color.Empty
        Me.btnIntrast.Checked = False
        Me.btnIntrast.CheckOnClick = False
        Me.btnIntrast.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnIntrast.Image = My.Resources.imgres.仪器设置
        Me.btnIntrast.Image_Down = My.Resources.imgres.仪器设置_click
        Me.btnIntrast.Image_Hovor = My.Resources.imgres.仪器设置_hover
        Me.btnIntrast.ImageSize = New System.Drawing.Size(80, 80)
        Me.btnIntrast.Name = "btnIntrast"
        Me.btnIntrast.Round = 0
        Style7.DownBackColor = System.Drawing.Color.Empty
        Style7.DownForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Style7.DownImg = Nothing
        Style7.HoverBackColor = System.Drawing.Color.Empty
        Style7.HoverForeColor = System.Drawing.Color.White
        Style7.HoverImg = Nothing
        Style7.NoableBackColor = System.Drawing.Color.Empty
        Style7.NoableForeColor = System.Drawing.Color.Empty
        Style7.NoableImg = Nothing
        Style7.NormalBackColor = System.Drawing.Color.Empty
        Style7.NormalForeColor = System.Drawing.Color.FromArgb(CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer))
        Style7.NormalImg = Nothing
        Style7.SelectedBackColor = System.Drawing.Color.Empty
        Style7.SelectedForeColor = System.Drawing.Color.Empty
        Style7.SelectedImg = Nothing
        Me.btnIntrast.Style = Style7
        Me.btnIntrast.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnIntrast.TextRenderMode = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit
        '
        'btnClose
        '
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Align = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnClose.BackColor = System.Drawing.Color.Transparent
        Me.btnClose.BorderColor = System.Drawing.Color.Empty
        Me.btnClose.Checked = False
        Me.btnClose.CheckOnClick = False
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnClose.Image = Nothing
        Me.btnClose.Image_Down = Nothing
        Me.btnClose.Image_Hovor = Nothing
        Me.btnClose.ImageSize = New System.Drawing.Size(16, 16)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Round = 0
        Style8.DownBackColor = System.Drawing.Color.Empty
        Style8.DownForeColor = System.Drawing.Color.Empty
        Style8.DownImg = Nothing
        Style8.HoverBackColor = System.Drawing.Color.Empty
        Style8.HoverForeColor = System.Drawing.Color.Empty
        Style8.HoverImg = Nothing
        Style8.NoableBackColor = System.Drawing.Color.Empty
        Style8.NoableForeColor = System.Drawing.Color.Empty
        Style8.NoableImg = Nothing
        Style8.NormalBackColor = System.Drawing.Color.Empty
        Style8.NormalForeColor = System.Drawing.Color.Empty
        Style8.NormalImg = Nothing
        Style8.SelectedBackColor = System.Drawing.Color.Empty
        Style8.SelectedForeColor = System.Drawing.Color.Empty
        Style8.SelectedImg = Nothing
        Me.btnClose.Style = Style8
        Me.btnClose.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnClose.TextRenderMode = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit
        '
        'frmMain
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.imgres.CALRIVEL
        Me.Controls.Add(Me.btnConfig)
        Me.Controls.Add(Me.btnTech)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.btnReal)
        Me.Controls.Add(Me.btnDownload)
        Me.Controls.Add(Me.btnIntrast)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.btnClose)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmMain"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblDownload As System.Windows.Forms.Label
    Friend WithEvents lblTech As System.Windows.Forms.Label
    Friend WithEvents lblOven As System.Windows.Forms.Label
    Friend WithEvents lblConfig As System.Windows.Forms.Label
    Friend WithEvents btnClose As Core.ButtonEx
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents nfi As System.Windows.Forms.NotifyIcon
    Friend WithEvents btnIntrast As Core.ButtonEx
    Friend WithEvents btnDownload As Core.ButtonEx
    Friend WithEvents btnReal As Core.ButtonEx
    Friend WithEvents btnHelp As Core.ButtonEx
    Friend WithEvents btnExit As Core.ButtonEx
    Friend WithEvents btnTech As Core.ButtonEx
    Friend WithEvents btnConfig As Core.ButtonEx

End Class
