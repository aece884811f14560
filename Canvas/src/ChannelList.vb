' A custom-drawn, double-buffered list control that shows a collection of Channel rows, each
' either a checkable row with a color swatch and text or a plain title row, with a vertical
' scrollbar drawn by scl. OnPaint turns scl.Value, a 0–100 percentage, into a pixel offset, draws
' the visible rows into a bitmap, and stores each row's Rect, CheckRect and ColorRect along with
' the visible index range in startIndex and endIndex. The mouse handlers hit-test against those
' stored rectangles, so they reflect the last paint. MS carries the press state from mouse down to
' move, click and up. ChannelCollection holds the rows, and CheckBoxRendererEx draws each check
' box and returns its clickable area.
Imports System
Imports System.ComponentModel

Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.Windows.Forms

Public Class ChannelList
    Inherits UserControl
    ''' <summary>
    ''' Scroll state shared by painting and every mouse handler; each writer clamps Value back into
    ''' 0–100 after changing it.
    ''' </summary>
    Private scl As New VScorllRenderer(Me)
    ''' <summary>
    ''' One renderer is reused for every row, and OnPaint resets its colors before each Channel row
    ''' is drawn.
    ''' </summary>
    Private _cbxRd As New CheckBoxRendererEx
    Sub New()
        ' With UserPaint, AllPaintingInWmPaint and OptimizedDoubleBuffer, all drawing happens in
        ' OnPaint with no separate background erase.
        SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)
        _cbxRd.Size = New Size(12, 12)
    End Sub
    ''' <summary>
    ''' Each Channel argument is the row object held in Items, so handlers can change it directly;
    ''' SelectedIndexChanged passes the index in Items, not the on-screen position.
    ''' </summary>
    Public Event ItemCheckedChanged(sender As Object, e As Channel)
    Public Event ItemClick(sender As Object, e As Channel)
    Public Event SelectedIndexChanged(sender As Object, j As Integer)
    Public Event ItemDoubleClick(sender As Object, e As Channel)
    Public Event ColorClick(sender As Object, e As Channel)
    ''' <summary>
    ''' Scorll bar
    ''' </summary>
    <TypeConverterAttribute(GetType(ExpandableObjectConverter))> _
  Public ReadOnly Property ScrollRenderer() As VScorllRenderer
        Get
            Return scl
        End Get
    End Property
    ''' <summary>
    ''' ORs an extra class style bit into the base parameters, at design time as well as at run
    ''' time.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim result As CreateParams = MyBase.CreateParams

            If Not Me.DesignMode Then
            End If

            result.ClassStyle = result.ClassStyle Or &H20000
            Return result
        End Get
    End Property
    ''' <summary>
    ''' Fills the rounded area behind the rows; the setter invalidates, so a change shows at once.
    ''' </summary>
    Private _innercolor As Color
    Public Property InnerColor() As Color
        Get
            Return _innercolor
        End Get
        Set(value As Color)
            _innercolor = value
            Me.Invalidate()
        End Set
    End Property

    Public Enum ChannelType
        Channel = 0
        Title = 1
    End Enum
    Private _item As New ChannelCollection
    ''' <summary>
    ''' Passed to GetRoundedRectPath as the corner arc size; 0 gives square corners.
    ''' </summary>
    Property round As Integer = 0
    ''' <summary>
    ''' Channel list
    ''' </summary>
    Public ReadOnly Property Items() As ChannelCollection
        Get
            Return _item
        End Get
    End Property
    ''' <summary>
    ''' Set on left press and cleared on release; rawV keeps the scroll Value at press time, so a
    ''' drag is measured from its start rather than added up step by step.
    ''' </summary>
    Private MS As MouseInfo
    Public Structure MouseInfo
        Public isDown As Boolean
        Public DownP As Point
        Public MoveP As Point
        Public rawV As Single
    End Structure
    ''' <summary>
    ''' Row Height
    ''' </summary>
    Public Property RowHeight() As Integer = 25
    Public Property CellBorderColor() As Color = Color.Silver
    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        Me.Cursor = Cursors.Default
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If MS.isDown Then
                ' When scl.Scroll does not take the point, the drag pans the content instead. d is
                ' the number of pixels per percent: 40 rows of 25 give 1000 pixels, and with a
                ' height of 200, d is 8. Dragging 40 pixels upward from rawV 10 gives 10 + 40/8 =
                ' 15, so an upward drag scrolls down.
                If scl.Scroll(e.Location) = False Then
                    If scl.TotalHeight > Me.Height Then
                        Dim dy As Integer = MS.DownP.Y - e.Location.Y
                        Dim d As Single = (scl.TotalHeight - Me.Height) / 100
                        scl.Value = MS.rawV + dy / d
                    Else
                        scl.Value = 0
                    End If
                    scl.Value = Math.Min(100, Math.Max(0, scl.Value))
                    ' Maps Value onto the track: with DisRect at Y 0, track height 200 and a
                    ' 40-pixel thumb, Value 15 puts the thumb at 15 × 1.6 = 24.
                    scl.BtnRect.Y = scl.DisRect.Y + scl.Value * ((scl.DisRect.Height - scl.BtnRect.Height) / 100.0F)
                End If
                Me.Invalidate()
            End If
        ElseIf e.Button = Windows.Forms.MouseButtons.None Then
            MS.MoveP = e.Location
        End If
    End Sub

    ''' <summary>
    ''' Each wheel notch moves 5 percent whatever the delta size, and a positive delta scrolls up.
    ''' When the content fits, the value resets to 0.
    ''' </summary>
    Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
        MyBase.OnMouseWheel(e)
        If scl.TotalHeight > Me.Height Then
            Dim p As Integer
            If e.Delta > 0 Then p = -5 Else p = 5
            scl.Value += p
        Else
            scl.Value = 0
        End If
        scl.Value = Math.Min(100, Math.Max(0, scl.Value))
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Written by OnPaint and read by the click handlers to limit hit-testing to the rows drawn
    ''' last.
    ''' </summary>
    Private startIndex, endIndex As Integer
    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        ' Recomputed on each paint, so the mouse handlers' scroll math uses the row count as of
        ' the last paint.
        scl.TotalHeight = Items.Count * RowHeight

        ' Rows are drawn into a bitmap 3 pixels smaller than the control, which is copied to the
        ' origin last. The Bitmap constructor throws unless the control is at least 4 pixels in
        ' each direction.
        Using img As New Bitmap(Me.Width - 3, Me.Height - 3)
            Using g As Graphics = Graphics.FromImage(img)
                Dim ncolor As Color = Canvas.GetFanColor(Me.BackColor)
                Dim innerrect As Rectangle = New Rectangle(0, 0, Me.Width - 4, Me.Height - 4)
                Dim tpath As Drawing2D.GraphicsPath = GetRoundedRectPath(innerrect, round)
                Using fillBrush As New SolidBrush(Me.InnerColor)
                    g.FillPath(fillBrush, tpath)
                End Using
                Using sf As New StringFormat, txtBrush As New SolidBrush(ncolor)
                    sf.LineAlignment = StringAlignment.Center
                    sf.Trimming = StringTrimming.EllipsisCharacter
                    sf.FormatFlags = StringFormatFlags.LineLimit
                    ' Example: 1000 total, height 200 and Value 55 give dy 440 and startIndex 17,
                    ' so the first row starts at 425 − 440 = −15 and is partly hidden.
                    Dim dy As Single = Math.Max(0, (scl.TotalHeight - Me.Height) * scl.Value / 100)
                    startIndex = Math.Max(0, dy \ RowHeight)
                    ' The row width leaves room for the scrollbar track plus 3 pixels.
                    Dim def As New Rectangle(0, startIndex * RowHeight - dy, img.Width - scl.DisRect.Width - 3, RowHeight)

                    For i As Integer = startIndex To Items.Count - 1
                        Dim drow As Channel = Items(i)
                        ' Stored on the Channel so that OnMouseClick and OnMouseDoubleClick can
                        ' hit-test it later.
                        drow.Rect = def
                        If drow.tp = Canvas.ChannelType.Channel Then
                            _cbxRd.InnerColor = ncolor
                            _cbxRd.BorderColor = ncolor
                            ' The returned box, already grown by 4 on each side, becomes the click
                            ' target for toggling.
                            drow.CheckRect = _cbxRd.DrawCheckBox(g, drow.Rect, drow.Checked)
                            Dim rows As New Rectangle(drow.CheckRect.Right + 1, def.Y, def.Width - drow.CheckRect.Width, RowHeight)
                            ' The swatch starts as 17×8, vertically centered on the check box,
                            ' then shrinks to 15×6 and shifts 1 pixel right and down; that final
                            ' rect is also the ColorClick target.
                            Dim rect1 As New Rectangle(rows.Left - 1, drow.CheckRect.Height \ 2 + drow.CheckRect.Top - 4, 17, 8)
                            rect1.Width -= 2
                            rect1.Height -= 2
                            rect1.Offset(1, 1)
                            Using swatchBrush As New SolidBrush(drow.BackColor)
                                g.FillRectangle(swatchBrush, rect1)
                            End Using
                            drow.ColorRect = rect1

                            rows.X += 20
                            rows.Width -= 20
                            rows.Y += 1
                            ' Selected rows use a bold font 3 points larger, created for each draw
                            ' and disposed right after.
                            If drow.Selected = True Then
                                Using boldFont As New Font(Me.Font.Name, Me.Font.Size + 3, FontStyle.Bold)
                                    g.DrawString(drow.Text, boldFont, txtBrush, rows, sf)
                                End Using
                            Else
                                g.DrawString(drow.Text, Me.Font, txtBrush, rows, sf)
                            End If
                        Else
                            ' Title rows draw only text across the whole row, so their CheckRect
                            ' and ColorRect are not updated here.
                            g.DrawString(drow.Text, Me.Font, txtBrush, drow.Rect, sf)
                        End If
                        def.Y += RowHeight
                        ' Stops after the first row whose bottom reaches past Height − RowHeight:
                        ' at height 200, rows at 0 through 175 are drawn, 8 in all. If no row is
                        ' drawn, endIndex keeps its previous value.
                        endIndex = i
                        If def.Y > Me.Height - RowHeight Then
                            Exit For
                        End If
                    Next
                End Using
                Using borderPen As New Pen(CellBorderColor)
                    g.DrawPath(borderPen, tpath)
                End Using
                ' The scrollbar goes onto the bitmap after the border, so it sits above the rows.
                scl.Draw(g)
                innerrect.Offset(4, 4)
                tpath.Dispose()
                ' The second path is offset by 4 and filled directly on the screen before the
                ' bitmap is copied, so it shows only where the bitmap is transparent or absent:
                ' outside the rounded fill and along the last 3 pixels at the right and bottom.
                tpath = GetRoundedRectPath(innerrect, round)
                Using path = New PathGradientBrush(tpath)
                    path.CenterColor = Color.Black
                    path.CenterPoint = New Point((innerrect.X + innerrect.Width \ 2), (innerrect.Y + innerrect.Height \ 2))
                    path.SurroundColors = {Color.LightGray}
                    e.Graphics.FillPath(path, tpath)
                End Using
                tpath.Dispose()
            End Using
            e.Graphics.DrawImage(img, Point.Empty)
        End Using
    End Sub
    ''' <summary>
    ''' radius is used as the arc's bounding width and height. correction pulls the right and bottom
    ''' arcs in by 1 pixel because Right and Bottom lie just past the rectangle: for (0,0,100,50)
    ''' with radius 10, the arcs start at (0,0), (89,0), (89,39) and (0,39).
    ''' </summary>
    Private Function GetRoundedRectPath(ByVal rect As Rectangle, ByVal radius As Integer, Optional ByVal correction As Boolean = True) As GraphicsPath
        Dim tcorrection As Integer
        Dim path As New GraphicsPath()
        If (radius > 0) Then
            If correction Then tcorrection = 1 Else tcorrection = 0
            path.AddArc(rect.X, rect.Y, radius, radius, 180, 90)
            path.AddArc(rect.Right - radius - tcorrection, rect.Y, radius, radius, 270, 90)
            path.AddArc(rect.Right - radius - tcorrection, rect.Bottom - radius - tcorrection, radius, radius, 0, 90)
            path.AddArc(rect.X, rect.Bottom - radius - tcorrection, radius, radius, 90, 90)
            path.CloseFigure()
        Else
            path.AddRectangle(rect)
        End If
        Return path
    End Function
    Protected Overrides Sub OnSizeChanged(e As EventArgs)
        MyBase.OnSizeChanged(e)
        If Me.Width > 0 And Me.Height > 0 Then
            ' A 10-pixel track along the right edge; it is skipped while either size is zero, such
            ' as when minimized.
            scl.SetRect(New Rectangle(Me.Width - 10, 0, 10, Me.Height))
        End If
        Me.Invalidate()
    End Sub
    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        ' Takes focus so that wheel events reach the control.
        Me.Focus()
        If e.Button = Windows.Forms.MouseButtons.Left Then
            MS.isDown = True
            MS.DownP = e.Location
            ' rawV is captured before the paging step below, so a later drag starts from the value
            ' at press time.
            MS.rawV = scl.Value
            If scl.DisRect.Contains(e.Location) Then
                ' Pressing the track below or above the thumb pages by 10 percent; pressing on the
                ' thumb itself changes nothing here.
                If e.Location.Y > scl.BtnRect.Bottom Then
                    scl.Value += 10
                    scl.Value = Math.Min(100, Math.Max(0, scl.Value))
                ElseIf e.Location.Y < scl.BtnRect.Top Then
                    scl.Value -= 10
                    scl.Value = Math.Min(100, Math.Max(0, scl.Value))
                End If
                Me.Invalidate()
            Else

            End If
        End If
    End Sub
    Protected Overrides Sub OnMouseClick(e As MouseEventArgs)
        MyBase.OnMouseClick(e)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' Counts as a click only if the pointer moved less than 3 pixels on each axis since
            ' the press, so drag scrolling does not toggle rows. This works because WinForms
            ' raises MouseClick before MouseUp clears DownP.
            If Math.Abs(MS.DownP.X - e.X) < 3 And Math.Abs(MS.DownP.Y - e.Y) < 3 Then
                For i As Integer = startIndex To Math.Min(Items.Count - 1, endIndex)
                    If Items.Count > i Then
                        If Items(i).tp = Canvas.ChannelType.Channel Then
                            If Items(i).Rect.Contains(e.X, e.Y) Then
                                ' Checks in priority order: the check box toggles Checked, the
                                ' swatch raises ColorClick, and anywhere else toggles Selected.
                                ' Other rows keep their own Selected state, so several rows can be
                                ' selected.
                                If Items(i).CheckRect.Contains(e.X, e.Y) Then
                                    Items(i).Checked = Not Items(i).Checked
                                    RaiseEvent ItemCheckedChanged(Me, Items(i))
                                    'current item checked changed
                                    Me.Invalidate()
                                Else
                                    If Items(i).ColorRect.Contains(e.Location) Then
                                        RaiseEvent ColorClick(Me, Items(i))
                                    Else
                                        If Items(i).Selected = True Then
                                            Items(i).Selected = False
                                        Else
                                            Items(i).Selected = True
                                        End If
                                        Me.Invalidate()
                                        RaiseEvent ItemClick(Me, Items(i))
                                        RaiseEvent SelectedIndexChanged(Me, i)
                                    End If
                                End If
                            End If
                        End If
                    End If

                Next
            End If
        End If

    End Sub
    ''' <summary>
    ''' Unlike single clicks, title rows also raise ItemDoubleClick, while presses on a check box
    ''' are ignored. The preceding single clicks have already toggled state by the time this runs.
    ''' </summary>
    Protected Overrides Sub OnMouseDoubleClick(e As MouseEventArgs)
        MyBase.OnMouseDoubleClick(e)
        If e.Button = MouseButtons.Left Then
            If Math.Abs(MS.DownP.X - e.X) < 3 And Math.Abs(MS.DownP.Y - e.Y) < 3 Then
                For i As Integer = startIndex To Math.Min(Items.Count - 1, endIndex)
                    If Items.Count > i Then
                        If Items(i).Rect.Contains(e.X, e.Y) Then
                            If Items(i).CheckRect.Contains(e.X, e.Y) Then

                            Else
                                RaiseEvent ItemDoubleClick(Me, Items(i))
                            End If
                        End If
                    End If

                Next
            End If
        End If
    End Sub
    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        ' Ends any drag; a move without a button only records MoveP.
        MS.isDown = False
        MS.DownP = Point.Empty
    End Sub

    ''' <summary>
    ''' A Channel-only list over CollectionBase. CollectChanged fires after Add, Insert, Remove and
    ''' indexed set, but not for the base class's Clear or RemoveAt.
    ''' </summary>
    Public Class ChannelCollection
        Inherits CollectionBase
        Public Event CollectChanged()
        Default Public Property Item(ByVal index As Integer) As Channel
            Get
                ' An index past the end returns Nothing, but a negative index reaches List and
                ' throws ArgumentOutOfRangeException.
                If List.Count > index Then
                    Return DirectCast(List(index), Channel)
                Else
                    Return Nothing
                End If

            End Get
            Set(ByVal Value As Channel)
                List(index) = Value
                RaiseEvent CollectChanged()
            End Set

        End Property

        Public Function Add(ByVal value As Channel) As Integer
            Dim tcount As Integer = List.Add(value)
            RaiseEvent CollectChanged()
            Return tcount
        End Function 'Add

        Public Function IndexOf(ByVal value As Channel) As Integer
            Return (List.IndexOf(value))
        End Function 'IndexOf

        Public Sub Insert(ByVal index As Integer, ByVal value As Channel)
            List.Insert(index, value)
            RaiseEvent CollectChanged()
        End Sub 'Insert

        Public Sub Remove(ByVal value As Channel)
            ' CollectionBase throws ArgumentException when the value is not in the list, so
            ' CollectChanged is raised only after an actual removal.
            List.Remove(value)
            RaiseEvent CollectChanged()
        End Sub 'Remove

        Public Function Contains(ByVal value As Channel) As Boolean
            Return (List.Contains(value))
        End Function

        Protected Overrides Sub OnInsert(ByVal index As Integer, ByVal value As Object)
        End Sub

        Protected Overrides Sub OnRemove(ByVal index As Integer, ByVal value As Object)
        End Sub

        Protected Overrides Sub OnSet(ByVal index As Integer, ByVal oldValue As Object, ByVal newValue As Object)
        End Sub

        Protected Overrides Sub OnValidate(ByVal value As Object)
            ' Runs for every add, insert and set through List and rejects anything that is not a
            ' Channel; a Nothing value fails at value.GetType() with a NullReferenceException.
            If Not (GetType(Channel).IsAssignableFrom(value.GetType())) Then
                Throw New ArgumentException("value must be of type tabpanel.", "value")
            End If
        End Sub
    End Class

End Class
''' <summary>
''' CheckBox
''' </summary>
Public Class CheckBoxRendererEx

    ''' <summary>
    ''' Defaults used until a caller overrides them; ChannelList resets both colors before each
    ''' Channel row.
    ''' </summary>
    Sub New()
        BorderColor = Color.Gray
        BorderWidth = 2
        InnerColor = Color.Black
        InnerWidth = 2
        Size = New Size(12, 12)
    End Sub
    Property BorderColor As Color
    Property BorderWidth As Integer
    Property InnerColor As Color
    Property InnerWidth As Integer
    Property BackColor As Color
    Property CheckImg As Bitmap
    Property UnCheckImg As Bitmap
    Property Size As Size
    Function DrawCheckBox(ByVal g As Graphics, Rect As Rectangle, v As Boolean) As Rectangle
        Dim innerrect As New Rectangle
        ' The box side is the shorter row side minus 4, at least 10, and capped by Size.Width
        ' only. For a 200×25 row, min(196, 21) = 21, which is not below 12, so Size (12×12) is
        ' used.
        Dim thcheckSize As Integer = Math.Max(10, Math.Min(Rect.Width - 4, Rect.Height - 4))
        If thcheckSize < Size.Width Then
            innerrect.Size = New Size(thcheckSize, thcheckSize)
        Else
            innerrect.Size = Size
        End If
        ' Because >> binds looser than −, the vertical offset is (Rect.Height − box height) >> 1,
        ' which is 6 for a 25-pixel row. Horizontally, the box is inset by half its own width.
        innerrect.Location = New Point(Rect.X + (innerrect.Width >> 1), Rect.Y + (Rect.Height - innerrect.Height >> 1))
        If v Then
            If CheckImg IsNot Nothing Then
                g.DrawImage(CheckImg, innerrect, New Rectangle(Point.Empty, CheckImg.Size), GraphicsUnit.Pixel)
            Else
                Using bp As New Pen(BorderColor, BorderWidth)
                    g.DrawRectangle(bp, innerrect)
                End Using
                Using p As New Pen(InnerColor, InnerWidth)
                    p.Alignment = Drawing2D.PenAlignment.Center
                    p.StartCap = Drawing2D.LineCap.Triangle
                    p.EndCap = Drawing2D.LineCap.Triangle
                    ' The tick is a three-point polyline placed inside the box at fixed pixel
                    ' offsets.
                    g.DrawLines(p, New Point() {New Point(innerrect.X + 2, innerrect.Y + 5), New Point(innerrect.X + innerrect.Width \ 3, innerrect.Bottom - 3), New Point(innerrect.Right - 3, innerrect.Y + 2)})
                End Using
            End If
        Else
            If UnCheckImg IsNot Nothing Then
                g.DrawImage(UnCheckImg, innerrect, New Rectangle(Point.Empty, UnCheckImg.Size), GraphicsUnit.Pixel)
            Else
                Using bp As New Pen(BorderColor, BorderWidth)
                    g.DrawRectangle(bp, innerrect)
                End Using
            End If
        End If
        ' Grows the box by 4 on every side, so a 12×12 box returns a 20×20 hit area starting 4
        ' pixels up and to the left.
        innerrect.Inflate(New Size(4, 4))
        Return innerrect
    End Function
End Class
