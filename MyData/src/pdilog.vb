''' <summary>
''' A print preview window whose toolbar can print the previewed document through a printer dialog,
''' export the current canvas to a Word, PDF or JPG file, step between pages, or close. Mouse
''' handlers let the user drag the page and use the wheel to zoom. Dragging relies on two private
''' PrintPreviewControl members that the Load handler finds by reflection: a position field that
''' mouse-down reads, and a setter that mouse-move and mouse-up call with the start position plus
''' the pointer's travel. The constructor stores the printer object, whose page count limits the
''' next-page button and which is initialised before printing.
''' </summary>
Public Class pdilog

    ''' <summary>
    ''' Set from the control's private "position" field when the form loads; stays Nothing where the
    ''' control has no such field.
    ''' </summary>
    Private m_Position As System.Reflection.FieldInfo
    Private isMouseDown As Boolean
    Private startPos As Point '鼠标的起点坐标
    Private curpos As Point '当前ScrollBar值

    Private endPosition As Point
    Private m_SetPositionMethod As System.Reflection.MethodInfo
    Private PH As printer

    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        ''打印处理
        PH.init()
        Try
            ' The dialog opens with the document's current settings, and the chosen settings are
            ' copied back only when the user confirms.
            PrintDialog1.PrinterSettings = PPC1.Document.PrinterSettings
            If PrintDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                PPC1.Document.PrinterSettings = PrintDialog1.PrinterSettings
                ' The preview left its preview controller on the document; this prints to paper.
                PPC1.Document.PrintController = New Printing.StandardPrintController
                PPC1.Document.Print()
            End If
        Catch ex As Exception

        End Try
        ' The window closes whether printing finished, was cancelled or threw.
        Me.Close()
    End Sub

    Private Sub PPC1_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PPC1.MouseDown
        Me.isMouseDown = True
        Me.startPos = New Point(e.X, e.Y)

        ' Keeps the scroll position at the press, so each move is measured from where the drag
        ' began.
        If Me.m_Position IsNot Nothing Then Me.curpos = Me.m_Position.GetValue(Me.PPC1)
    End Sub

    Private Sub PPC1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PPC1.MouseMove
        If Me.isMouseDown Then
            Me.endPosition = New Point(e.X, e.Y)
            ' New position is the start position minus the pointer's travel. For example, a start
            ' of (100,200), a press at (50,50) and a pointer now at (30,80) give (120,170), so the
            ' page follows the pointer.
            If Me.m_SetPositionMethod IsNot Nothing Then Me.m_SetPositionMethod.Invoke(Me.PPC1, New Object() {New Point(Me.curpos.X + (Me.startPos.X - Me.endPosition.X), Me.curpos.Y + (Me.startPos.Y - Me.endPosition.Y))})
        End If
    End Sub

    Private Sub PPC1_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PPC1.MouseUp
        Me.isMouseDown = False
        Me.endPosition = New Point(e.X, e.Y)
        ' Uses the same formula once more at release, so the final pointer spot is applied even if
        ' no move event came in.
        If Me.m_SetPositionMethod IsNot Nothing Then Me.m_SetPositionMethod.Invoke(Me.PPC1, New Object() {New Point(Me.curpos.X + (Me.startPos.X - Me.endPosition.X), Me.curpos.Y + (Me.startPos.Y - Me.endPosition.Y))})
    End Sub

    ' Mono hands the wheel to the focused control only, and a click does not focus the page, so the
    ' page takes the focus when the pointer comes onto it.
    Private Sub PPC1_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles PPC1.MouseEnter
        PPC1.Focus()
    End Sub

    ' A preview that opens under a still pointer gets no MouseEnter, and drawing the pages takes the
    ' focus away, so the page is drawn, then focused, as soon as the window shows.
    Private Sub pdilog_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        PPC1.Update() : PPC1.Focus()
    End Sub

    Private Sub PrintPreviewControl1_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PPC1.MouseWheel
        Dim zoom As Double = Me.PPC1.Zoom
        ' Each wheel event changes the zoom by 0.1. A delta of zero counts as zooming out. The
        ' limits are checked before the step, so 4.95 can rise to 5.05.
        If e.Delta > 0 Then
            If zoom < 5 Then
                Me.PPC1.Zoom += 0.1
            End If
        Else
            If zoom > 0.2 Then
                Me.PPC1.Zoom -= 0.1
            End If
        End If
    End Sub

    Private Sub pdilog_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim t As Type = GetType(PrintPreviewControl)

        Me.m_Position = t.GetField("position", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)

        ' Both private PrintPreviewControl members are looked up only here. Mono's control has
        ' neither, and without them the three mouse handlers leave the view where it is.
        Me.m_SetPositionMethod = t.GetMethod("SetPositionNoInvalidate", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.ExactBinding Or Reflection.BindingFlags.Instance)
        Me.WindowState = FormWindowState.Maximized
        ' AutoZoom scales the page to fit the control.
        Me.PPC1.AutoZoom = True

    End Sub

    Private Sub tsmSaveDoc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmSaveDoc.Click
        ' The export runs only when the canvas has a file name; otherwise the click does nothing.
        If frmCanvas.Ins.HB.CurrFileInfo.FileName IsNot Nothing Then
            Dim sdialog As SaveFileDialog = New SaveFileDialog()
            sdialog.FileName = ""
            ' Each filter is a label, a bar, then a file pattern.
            sdialog.Filter = "WORD文档|*.doc"
            If sdialog.ShowDialog() = DialogResult.OK Then
                OutPutHelper.SavetoDoc(sdialog.FileName, frmCanvas.Ins)
            Else
                Exit Sub
            End If
        End If

    End Sub

    Private Sub tsmSavePDF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmSavePDF.Click
        Dim sdialog As SaveFileDialog = New SaveFileDialog()

        ' The dialog is created first but shown only if the canvas has a file name.
        If frmCanvas.Ins.HB.CurrFileInfo.FileName IsNot Nothing Then
            '存为PDF文件
            sdialog.FileName = ""
            sdialog.Filter = "PDF|*.pdf"
            If sdialog.ShowDialog() = DialogResult.OK Then
                OutPutHelper.SaveToPdf(sdialog.FileName, frmCanvas.Ins)
            Else
                Exit Sub
            End If
        End If

    End Sub

    Private Sub tsmSaveImg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmSaveImg.Click
        Dim sdialog As SaveFileDialog = New SaveFileDialog()

        ' Same check as the other exports; the image is written by OutPutHelper.SaveToJPG.
        If frmCanvas.Ins.HB.CurrFileInfo.FileName IsNot Nothing Then
            sdialog.FileName = ""
            sdialog.Filter = "Image|*.jpg"
            If sdialog.ShowDialog() = DialogResult.OK Then
                OutPutHelper.SaveToJPG(sdialog.FileName, frmCanvas.Ins)
            Else
                Exit Sub
            End If
        End If

    End Sub

    Private Sub tsbcancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbcancel.Click
        Me.Close()
    End Sub

    Private Sub tsbNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbNext.Click
        PPC1.StartPage += 1
        ' Caps the page at the last index. With 3 pages, StartPage never goes past 2.
        PPC1.StartPage = Math.Min(PPC1.StartPage, PH.PageCount - 1)
    End Sub

    Private Sub tsblast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsblast.Click
        ' Stops at the first page, index 0.
        PPC1.StartPage = Math.Max(PPC1.StartPage - 1, 0)
    End Sub

    ''' <summary>
    ''' Stores the printer object that the print and next-page buttons use.
    ''' </summary>
    Sub New(ByVal p As printer)

        ' 此调用是设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        PH = p

    End Sub

End Class
