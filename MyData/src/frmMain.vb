' Main window of the program: its buttons open the configuration, download/canvas, tech, real,
' hard and help screens, and it reloads all captions from resources whenever the language may have
' changed. Language walks the control list built by FindControls and reapplies localized resources
' by name. The constructor starts ModbusHlp auto-connect, WndProc disconnects the current link on
' certain device broadcasts, and connection changes reach a tray balloon through BeginInvoke.
' Left-button drags on the form are handed to win32 calls on the form's own handle.
Imports Core
Imports XMLDB.MyDataSet
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Drawing.Printing
Imports AbstractHelper

Public Class frmMain
    Implements Ilanguage
    ''' <summary>
    ''' Client position of the last mouse press, the origin for the drag threshold in OnMouseMove.
    ''' </summary>
    Private DownP As Point
    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        If (e.Button = Windows.Forms.MouseButtons.Left) Then
            ' Only a move of 5 or more pixels on either axis counts: pressing at (10,10) and
            ' moving to (13,14) does nothing, while moving to (15,10) releases capture and sends
            ' the message to the form's handle.
            If (Math.Abs(e.Location.X - DownP.X) >= 5 OrElse Math.Abs(e.Location.Y - DownP.Y) >= 5) Then
                win32.ReleaseCapture()
                win32.SendMessage(Me.Handle, &H112, &HF012, 0)
            End If
        End If
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        DownP = e.Location
    End Sub
    ''' <summary>
    ''' Rebuilds all localized text from the form's resources, so call it after the language setting
    ''' changes.
    ''' </summary>
    Public Sub Language() Implements Ilanguage.Language
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(Me.GetType())
        Dim CtlsList As New ArrayList
        FindControls(CtlsList, Me)
        ' The form is a ContainerControl that FindControls leaves out, so its title is set here.
        Me.Text = resources.GetString("$this.Text")
        ' Grid columns, list headers and tool strip items are not Controls, so FindControls never
        ' collects them and they get their resources through their owners here.
        For Each c As Control In CtlsList
            resources.ApplyResources(c, c.Name)
            If TypeOf c Is DataGridView Then
                For Each col As DataGridViewColumn In CType(c, DataGridView).Columns
                    resources.ApplyResources(col, col.Name)
                Next
            ElseIf TypeOf c Is ListView Then
                For Each col As ColumnHeader In CType(c, ListView).Columns
                    resources.ApplyResources(col, col.Name)
                Next
            ElseIf TypeOf c Is ToolStrip Then
                For Each it As ToolStripItem In CType(c, ToolStrip).Items
                    resources.ApplyResources(it, it.Name)
                Next
            End If
        Next
    End Sub
    Private Sub nfi_BalloonTipClosed(ByVal sender As Object, ByVal e As EventArgs) Handles nfi.BalloonTipClosed
        nfi.Visible = False
    End Sub
    ''' <summary>
    ''' Adds ctl and its descendants depth-first, skipping ContainerControl instances themselves
    ''' while still visiting their children, and never descending into nested Forms.
    ''' </summary>
    Private Sub FindControls(ByVal list As ArrayList, ByVal ctl As Control)
        If TypeOf ctl Is ContainerControl Then
        Else
            list.Add(ctl)
        End If
        If ctl.HasChildren Or ctl.Controls.Count > 0 Then
            For Each c As Control In ctl.Controls
                If TypeOf c Is Form Then

                Else
                    FindControls(list, c)
                End If
            Next
        End If
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub pnOven_Click(sender As Object, e As EventArgs) Handles btnConfig.Click
        Dim frm As New frmConfig
        ' Captions are reloaded only when the configuration dialog returns OK.
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            Language()
        End If
    End Sub

    Private Sub pnDownload_Click(sender As Object, e As EventArgs) Handles btnDownload.Click

        ' When connected, the canvas opens with the file chosen in the download dialog only if
        ' that dialog returns Ignore. Otherwise the canvas opens with no file. The main form stays
        ' hidden while the modal canvas runs.
        If ModbusHlp.IsConnectComputer Then
            Dim frm As New frmDownload
            If frm.ShowDialog = Windows.Forms.DialogResult.Ignore Then
                Me.Hide()
                Dim dgfrm As New frmCanvas(frm.FileName)
                dgfrm.ShowDialog()
                Me.Show()
                ' Reapplies the configured language and then the captions after the canvas closes.
                LanManage.Ins.SetLanguage(cfg.CurrLan)
                Language()
            End If
        Else
            Me.Hide()
            Dim dgfrm As New frmCanvas
            dgfrm.ShowDialog()
            Me.Show()

            Language()
        End If

    End Sub

    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.Icon = Icon.ExtractAssociatedIcon(Application.ExecutablePath)
        LanManage.Ins.SetLanguage(cfg.CurrLan)
        Language()
    End Sub

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)

        ' Only WParam is tested. For the two listed values, LParam is read as a broadcast header,
        ' and a null result falls back to an empty header.
        Select Case m.WParam.ToInt32()
            Case &H8000, &H8004
                Dim obj = Marshal.PtrToStructure(m.LParam, GetType(win32_2.DEV_BROADCAST_HDR))
                Dim broadcatHead As win32_2.DEV_BROADCAST_HDR = If(obj Is Nothing, New win32_2.DEV_BROADCAST_HDR, CType(obj, win32_2.DEV_BROADCAST_HDR))
                If broadcatHead.dbch_devicetype = 3 Then
                    ' For type 3, the port name is a Unicode string that starts right after the
                    ' fixed part of the port structure. A COM link on that same port is
                    ' disconnected.
                    Dim port As String = Marshal.PtrToStringUni(CType(m.LParam.ToInt32() + Marshal.SizeOf(GetType(win32_2.DEV_BROADCAST_PORT_Fixed)), IntPtr))
                    If ModbusHlp.CurrHelper IsNot Nothing Then
                        If TypeOf ModbusHlp.CurrHelper Is COMHelper AndAlso CType(ModbusHlp.CurrHelper, COMHelper).CurrDevice = port Then
                            ModbusHlp.CurrHelper.DisConnect()
                        End If
                    End If
                ElseIf broadcatHead.dbch_devicetype = 5 Then
                    Dim _deviceInterface As Object = Marshal.PtrToStructure(m.LParam, GetType(win32_2.DEV_BROADCAST_DEVICEINTERFACE))

                    Console.WriteLine()
                    ' Type 5 drops whatever connection is current.
                    ModbusHlp.Disconnect()
                End If

        End Select
        ' Every message still reaches the base handler.
        MyBase.WndProc(m)
    End Sub

    ''' <summary>
    ''' Shows the tray icon and a 5-second balloon titled "connection status", with an information
    ''' icon on success and a warning icon otherwise. Closing the balloon hides the icon again.
    ''' </summary>
    Private Sub UpdateConnectSucces(ByVal std As Boolean, ByVal info As String)

        If Not nfi.Visible Then nfi.Visible = True
        If std Then
            nfi.ShowBalloonTip(5000, "联机状态", info, ToolTipIcon.Info)
        Else
            nfi.ShowBalloonTip(5000, "联机状态", info, ToolTipIcon.Warning)
        End If

    End Sub
    Public Sub New()

        ' 此调用是设计器所必需的。
        InitializeComponent()

        ' This size is set after InitializeComponent, so it overrides the designer size.
        ' Auto-connect starts only once the controls exist.
        Me.Size = New Size(800, 529)
        ' 在 InitializeComponent() 调用之后添加任何初始化。
        ModbusHlp.StartAutoConnect()
    End Sub

    Private Sub ConnectStatuChanged(sender As IHelper, connected As Boolean)
        If connected Then
            ' BeginInvoke queues UpdateConnectSucces on the form's UI thread without waiting,
            ' passing "connected" or "connection lost".
            MyBase.BeginInvoke(New deConnet(AddressOf UpdateConnectSucces), True, "已连接")
        Else
            MyBase.BeginInvoke(New deConnet(AddressOf UpdateConnectSucces), False, "连接断开")
        End If
    End Sub

    Private Sub Label5_MouseMove(sender As Object, e As MouseEventArgs) Handles Label6.MouseMove
        ' Unlike OnMouseMove, this starts on any left-button move, with no threshold.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            win32.ReleaseCapture()
            win32.SendMessage(Me.Handle, &H112, &HF012, 0)
        End If
    End Sub

    Private Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnTech_Click(sender As Object, e As EventArgs) Handles btnTech.Click
        Dim frm As New frmTech
        frm.ShowDialog()
    End Sub

    Private Sub btnReal_Click(sender As Object, e As EventArgs) Handles btnReal.Click
        Dim frm As New frmReal
        frm.ShowDialog()
    End Sub

    Private Sub btnIntrast_Click(sender As Object, e As EventArgs) Handles btnIntrast.Click
        Dim frm As New frmHard
        frm.ShowDialog()
    End Sub

    Private Sub btnHelp_Click(sender As Object, e As EventArgs) Handles btnHelp.Click
        Try
            ' help.chm is preferred over help.doc. If neither exists, nothing happens, and any
            ' exception from Process.Start is ignored.
            If My.Computer.FileSystem.FileExists(My.Application.Info.DirectoryPath & "\help.chm") Then
                Process.Start(My.Application.Info.DirectoryPath & "\help.chm")
            ElseIf My.Computer.FileSystem.FileExists(My.Application.Info.DirectoryPath & "\help.doc") Then
                Process.Start(My.Application.Info.DirectoryPath & "\help.doc")
            End If
        Catch ex As Exception

        End Try
    End Sub

End Class
