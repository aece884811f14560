' Draws a report and either prints it one page at a time or renders it as 1169×827 bitmap pages
' that are stacked into one PNG. The upper region (uRect) holds an info header, a logo and the
' chart image. The lower region (bRect) and any later pages hold the dgvFenxi analysis grid and
' the dgvTwoPoint table. The grid and the table are drawn in bands, and paging state is shared
' through fields: CurrY is the vertical cursor, analyRow_S/E and analyCol_S/E mark the grid
' window, and TwoCol marks the table column. The printed flags skip finished sections. init resets
' that state, so a second run started without it resumes where the last one stopped.
Imports System.Drawing.Printing

Public Class printer
    ''' <summary>
    ''' Every size CaleStrLocate measures is taken with this font, including strings that are then
    ''' drawn bold or in TitleFont.
    ''' </summary>
    Dim font As New Font("宋体", 9)
    Dim pen As New Pen(Color.Black)
    Dim TitleFont As New Font("宋体", 11, FontStyle.Bold)
    ''' <summary>
    ''' The current drawing surface. It is replaced for each printer page or bitmap page, and every
    ''' drawing method writes to whatever it holds at the time.
    ''' </summary>
    Dim gr As Graphics
    ''' <summary>
    ''' uRect is the top of pRect, and bRect is the strip directly beneath it, so the two heights
    ''' always add up to pRect.Height.
    ''' </summary>
    Public uRect As Rectangle
    Public bRect As Rectangle

    ''' <summary>
    ''' The drawable page area: the printer's margin bounds, or a 50-px inset on the bitmap.
    ''' </summary>
    Public Property pRect As Rectangle
    Dim form As frmCanvas
    ''' <summary>
    ''' The height of one data row, used in both tables and in the space reserved for bRect.
    ''' </summary>
    Public Property CellH As Integer = 25
    ''' <summary>
    ''' CellW is shared by PrintGrid and PrintTwoPoint, and each of them recomputes it. Being
    ''' Decimal, a width such as 1069/13 keeps its fraction until a Rectangle coordinate rounds it.
    ''' </summary>
    Dim CellW As Decimal
    ''' <summary>
    ''' The bitmap from the no-event constructor. PrintTobmp declares its own local of the same
    ''' name.
    ''' </summary>
    Dim bmp As Bitmap
    ''' <summary>
    ''' The first dgvTwoPoint data column for the next PrintTwoPoint call. Column 0 holds the row
    ''' labels, and each call moves this on by 9.
    ''' </summary>
    Public Property TwoCol As Integer
    ''' <summary>
    ''' analyCol_S to analyCol_E and analyRow_S to analyRow_E are the dgvFenxi column and row window
    ''' that PrintGrid draws next or has just drawn. Column 0 is always drawn as the label column.
    ''' </summary>
    Public Property analyCol_S As Integer
    Public Property analyCol_E As Integer
    Public Property analyRow_S As Integer
    Public Property analyRow_E As Integer
    ''' <summary>
    ''' Counts the pages PrintTobmp has started and is raised each time a section forces a new page.
    ''' </summary>
    Public Property PageCount As Integer = 1
    ''' <summary>
    ''' PrintTobmp checks these flags so that a finished section is not drawn again on later pages.
    ''' imgPrinted and generelPrinted are set when their section is done.
    ''' </summary>
    Public Property imgPrinted As Boolean
    Public Property generelPrinted As Boolean
    Public Property twopointPrinted As Boolean


    ''' <summary>
    ''' Current Y
    ''' </summary>
    Public Property CurrY As Integer


    ''' <summary>
    ''' Prepares one printer page and sets up the layout. The lower region is reserved for at most 9
    ''' grid lines (the rows plus one), each CellH high, plus a 70-px header when RptTech is on or
    ''' 50 px otherwise. CurrY is then placed at the top of uRect.
    ''' </summary>
    Sub SetGraphices(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        gr = e.Graphics
        gr.Clear(Color.White)
        gr.SmoothingMode = Drawing2D.SmoothingMode.None
        ' Mono's printer page puts lines in hundredths of an inch but text as if they were points,
        ' 100/72 too far out. Drawn in points and scaled to hundredths, both stand where they should.
        ' Mono's printer Graphics keeps the last page's transform, so the scale is set afresh.
        If OnMono AndAlso Not form.PDocument.PrintController.IsPreview Then
            gr.PageUnit = GraphicsUnit.Point : gr.ResetTransform() : gr.ScaleTransform(0.72F, 0.72F)
        End If
        pRect = e.MarginBounds
        ' Example: with a 1000-high margin, 20 grid rows and RptTech off, the reserve is 9×25+50 =
        ' 275, so uRect is 725 high and bRect covers the last 275.
        uRect = New Rectangle(pRect.X, pRect.Y, pRect.Width, pRect.Height - (Math.Min(9, form.dgvFenxi.Rows.Count + 1) * CellH + If(cfg.RptTech, 70, 50)))
        bRect = New Rectangle(pRect.X, uRect.Bottom, uRect.Width, pRect.Height - uRect.Height)
        CurrY = uRect.Y
    End Sub

    ''' <summary>
    ''' Constructor for printing. With a null e, gr and the rectangles stay unset until SetGraphices
    ''' runs. Here the reserve has no cap of 9 rows and a fixed 40-px header. SetGraphices
    ''' overwrites this layout on each page.
    ''' </summary>
    Sub New(ByRef frm As frmCanvas, ByRef e As System.Drawing.Printing.PrintPageEventArgs)
        form = frm
        If Not e Is Nothing Then
            gr = e.Graphics
            pRect = e.MarginBounds
            uRect = New Rectangle(pRect.X, pRect.Y, pRect.Width, pRect.Height - ((form.dgvFenxi.Rows.Count + 1) * CellH + 40))
            bRect = New Rectangle(pRect.X, uRect.Bottom, uRect.Width, pRect.Height - uRect.Height)
        End If
    End Sub

    ''' <summary>
    ''' Returns the top-left point at which str sits vertically centred in the box (x, y, w, h),
    ''' shifted 2 px down. When locate is 2 the text is centred horizontally, below 2 it is
    ''' left-aligned, and above 2 it is right-aligned. Example: for a box of w=100 and h=25 and a
    ''' text of 40×14, the result is (x+30, y+5+2). Text wider than the box gives an X left of x. gr
    ''' must already be set.
    ''' </summary>
    Function CaleStrLocate(ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal h As Integer, ByVal str As String, Optional locate As Integer = 2) As Point
        Dim size As SizeF = gr.MeasureString(str, font)
        Dim pt As Point
        If locate = 2 Then
            pt.X = CInt(w - size.Width) \ 2 + x
            pt.Y = CInt(h - size.Height) \ 2 + y + 2
            Return pt
        ElseIf locate < 2 Then
            pt.X = x
            pt.Y = CInt(h - size.Height) \ 2 + y + 2
            Return pt
        ElseIf locate > 2 Then
            pt.X = CInt(w - size.Width) + x
            pt.Y = CInt(h - size.Height) \ 2 + y + 2
            Return pt
        End If
    End Function


    ''' <summary>
    ''' Constructor for bitmap output: a landscape 1169×827 page with pRect at (50,50,1069,727).
    ''' Example: with 3 grid rows and RptTech off, the reserve is 4×25+50 = 150, so uRect is 577
    ''' high and bRect starts at y 627.
    ''' </summary>
    Sub New(ByRef frm As frmCanvas)
        form = frm
        bmp = New Bitmap(1169, 827)
        gr = Graphics.FromImage(bmp)
        gr.Clear(Color.White)
        pRect = New Rectangle(50, 50, 1069, bmp.Height - 100)
        uRect = New Rectangle(pRect.X, pRect.Y, pRect.Width, pRect.Height - (Math.Min(9, form.dgvFenxi.Rows.Count + 1) * CellH + If(cfg.RptTech, 70, 50)))
        bRect = New Rectangle(pRect.X, uRect.Bottom, uRect.Width, pRect.Height - uRect.Height)
    End Sub


    ''' <summary>
    ''' Each pass of the loop starts a new page bitmap, points gr at it, and then draws whatever
    ''' sections remain, in the order header and chart, analysis grid, two-point table. When a
    ''' section does not fit, CurrY goes back to 50 and the loop runs again. An exception ends the
    ''' loop silently, and the pages drawn so far are still saved.
    ''' </summary>
    Sub PrintTobmp(ByVal FL As String)
        Dim bmplst As New List(Of Bitmap)
        ' Keeps the page loop going. It is cleared only when the two-point table has finished or
        ' when RptTwoPoint is off.
        Dim b As Boolean = True
        Try
            While (b)
                Dim bmp1 = New Bitmap(1169, 827)
                gr = Graphics.FromImage(bmp1)
                bmplst.Add(bmp1)

                ' The header and chart go only on the first page. CurrY then moves to bRect.Y so
                ' that the tables begin under the upper region.
                If Not imgPrinted Then
                    PrintGridHead()
                    PrintLineImage(cfg.RptOven)
                    imgPrinted = True
                    CurrY = bRect.Y
                End If
                If Not generelPrinted Then
                    If cfg.RptGeneral Then
                        ' Each PrintGrid call draws one column band of the current row window. The
                        ' loop ends once the last row and the last column of dgvFenxi have both
                        ' been printed.
                        Do
                            PrintGrid()
                            If analyRow_E >= form.dgvFenxi.RowCount - 1 And analyCol_E >= form.dgvFenxi.ColumnCount - 1 Then
                                generelPrinted = True
                                Exit Do
                            End If
                            ' If the rows left after analyRow_E, plus 65 px of title and header,
                            ' do not fit below CurrY, a new page begins. GoTo skips the two-point
                            ' section for this page. Example: with 20 rows and analyRow_E at 8, it
                            ' needs 11×25+65 = 340 px.
                            If pRect.Bottom - CurrY < (form.dgvFenxi.RowCount - analyRow_E - 1) * CellH + 65 Then
                                b = True
                                PageCount += 1
                                CurrY = 50
                                GoTo below
                            End If
                        Loop
                    End If

                End If
                If Not twopointPrinted Then
                    If cfg.RptTwoPoint Then
                        ' If the whole two-point table won't fit, a new page is started without
                        ' drawing, and the next pass retries at its top, where it is drawn even
                        ' when it is taller than the page.
                        If pRect.Bottom - CurrY < form.dgvTwoPoint.RowCount * CellH + 65 AndAlso CurrY > 50 Then
                            b = True
                            PageCount += 1
                            CurrY = 50
                        Else
                            Do

                                PrintTwoPoint()
                                ' TwoCol is past the last column, so every band has been drawn.
                                ' Clearing b ends the page loop after this page.
                                If TwoCol >= form.dgvTwoPoint.ColumnCount Then
                                    b = False
                                    Exit Do
                                End If
                                ' The next 9-column band needs the table's full height. If that
                                ' does not fit below CurrY, the rest moves to a new page.
                                If pRect.Bottom - CurrY < form.dgvTwoPoint.RowCount * CellH + 65 Then
                                    b = True
                                    PageCount += 1
                                    CurrY = 50
                                    Exit Do
                                End If
                            Loop

                        End If
                    Else
                        b = False
                    End If
                End If
' Jump target for ending a page early, once the grid has used all of its room.
below:
            End While

        Catch ex As Exception

        End Try
        ' The pages are stacked top to bottom in one tall image. Example: 3 pages give a 1169×2481
        ' bitmap, with page i drawn at y = i×827.
        Dim bmp As Bitmap = New Bitmap(1169, 827 * bmplst.Count)
        Dim gb As Graphics = Graphics.FromImage(bmp)
        gb.Clear(Color.White)
        For i As Integer = 0 To bmplst.Count - 1
            gb.DrawImage(bmplst(i), 0, i * 827)
        Next
        ' Through a stream, so Mono maps the backslash paths too; PNG, as Save(FL) writes a new bitmap.
        Using fs As IO.FileStream = IO.File.Create(FL)
            bmp.Save(fs, Imaging.ImageFormat.Png)
        End Using
    End Sub


    ''' <summary>
    ''' Draws the oven table at SP. A title line comes first, then a 54-px-high box. The first two
    ''' cell widths hold the oven name, the next two hold the speed, and then there is one column
    ''' for each zone. Any exception ends the drawing with whatever has been drawn so far.
    ''' </summary>
    Sub PrintLuZhi(ByVal SP As Point)
        Try

            Dim oven = frmCanvas.Ins.HB.CurrOven
            ' Cell width is capped at 50, or is whatever fits (zones + 4) cells into three
            ' quarters of bRect less 20. Example: with width 1069 and 8 zones, 781.75/12 ≈ 65.1,
            ' so 50 is used.
            Dim cellw As Single = Math.Min(50, (bRect.Width / 4 * 3 - 20) / (oven.Zone.Count + 4))
            Dim str As String
            str = String.Format("{0} ({1}:℃)", LanManage.Ins.GetString("炉子参数"), LanManage.Ins.GetString("温度单位"))
            gr.DrawString(str, New Font(font, FontStyle.Bold), Brushes.Black, CaleStrLocate(SP.X, SP.Y, 100, 25, str, 1))
            SP.Y += 22
            Dim rect_L As Rectangle = New Rectangle(SP.X, SP.Y, cellw * oven.Zone.Count + cellw * 4, 54)
            gr.DrawRectangle(Pens.Black, rect_L)
            Dim lstep As Integer
            ' With a bottom zone there are three 18-px lines (name, top temperature, bottom
            ' temperature). Without one there are two 27-px lines. Either way they fill the 54-px
            ' box.
            If oven.HaveBottomZone Then
                lstep = 18
            Else
                lstep = 27
            End If

            ' Divides the name column from the speed column. The zone loop below draws its first
            ' line at 4 cells, which divides the speed column from the zones.
            gr.DrawLine(Pens.Black, SP.X + cellw * 2, SP.Y, SP.X + cellw * 2, SP.Y + 54)

            For i As Integer = 0 To oven.Zone.Count - 1
                gr.DrawLine(Pens.Black, SP.X + (4 + i) * cellw, SP.Y, SP.X + (4 + i) * cellw, SP.Y + 54)
            Next
            Dim stf As New StringFormat
            stf.LineAlignment = StringAlignment.Center
            stf.Trimming = StringTrimming.EllipsisCharacter
            stf.Alignment = StringAlignment.Center
            stf.FormatFlags = StringFormatFlags.LineLimit
            str = String.Format("{0}", LanManage.Ins.GetString("炉子名称"))
            gr.DrawString(str, font, Brushes.Black, New Rectangle(SP.X, SP.Y, cellw * 2, lstep), stf)

            str = oven.Name
            If oven.HaveBottomZone Then
                ' With a bottom zone, the name value spans both lower lines, so its rectangle is
                ' twice lstep high.
                gr.DrawString(str, font, Brushes.Black, New Rectangle(SP.X, SP.Y + lstep, cellw * 2, lstep * 2), stf)
            Else
                gr.DrawString(str, font, Brushes.Black, New Rectangle(SP.X, SP.Y + lstep, cellw * 2, lstep), stf)
            End If
            str = LanManage.Ins.GetString("传送速度")
            gr.DrawString(str, font, Brushes.Black, CaleStrLocate(SP.X + cellw * 2, SP.Y, cellw * 2, lstep, str))
            str = String.Format("{0} cm/min", oven.Speed.ToString)
            If oven.HaveBottomZone Then
                gr.DrawString(str, font, Brushes.Black, CaleStrLocate(SP.X + cellw * 2, SP.Y + lstep, cellw * 2, lstep * 2, str))
            Else
                gr.DrawString(str, font, Brushes.Black, CaleStrLocate(SP.X + cellw * 2, SP.Y + lstep, cellw * 2, lstep, str))
            End If
            For i As Integer = 0 To oven.Zone.Count - 1
                If Not String.IsNullOrEmpty(oven.Zone(i).Name) Then
                    str = oven.Zone(i).Name
                Else
                    ' An unnamed zone gets a one-based label. The + binds tighter than &, so index
                    ' 0 gives "Z1".
                    str = "Z" & i + 1
                End If
                gr.DrawString(str, font, Brushes.Black, CaleStrLocate(SP.X + cellw * (4 + i), SP.Y, cellw, lstep, str))
                str = oven.Zone(i).Temp
                gr.DrawString(str, font, Brushes.Black, CaleStrLocate(SP.X + cellw * (4 + i), SP.Y + lstep, cellw, lstep, str))
                If oven.HaveBottomZone Then
                    str = oven.Zone(i).Temp2
                    gr.DrawString(str, font, Brushes.Black, CaleStrLocate(SP.X + cellw * (4 + i), SP.Y + lstep * 2, cellw, lstep, str))
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Draws the upper region's frame with a 25-px top strip cut into four quarter-width cells: the
    ''' date, dgvInfo row 1, the company title, and a heading. Below the heading, the right quarter
    ''' is split into three equal boxes. The left three quarters are left for PrintLineImage.
    ''' dgvInfo must have rows up to index 8, because a Value that is Nothing in a ToString call
    ''' throws.
    ''' </summary>
    Sub PrintGridHead()
        gr.DrawRectangle(Pens.Black, New Rectangle(pRect.X, pRect.Y, pRect.Width - 1, uRect.Height))
        gr.DrawLine(Pens.Black, pRect.X, pRect.Y + 25, pRect.Right, pRect.Y + 25)
        Dim cellw = pRect.Width \ 4
        Dim str = Now.ToString("yyyy-MM-dd")
        gr.DrawLine(Pens.Black, pRect.X + cellw, pRect.Y, pRect.X + cellw, pRect.Y + 25)
        gr.DrawString(str, font, Brushes.Black, CaleStrLocate(pRect.X, pRect.Y, cellw, 25, str))
        str = form.dgvInfo.Rows(1).Cells(0).Value.ToString & ":"
        If Not form.dgvInfo.Rows(1).Cells(1).Value Is Nothing Then
            str &= form.dgvInfo.Rows(1).Cells(1).Value
        End If
        gr.DrawLine(Pens.Black, pRect.X + cellw * 2, pRect.Y, pRect.X + cellw * 2, pRect.Y + 25)
        gr.DrawString(str, font, Brushes.Black, CaleStrLocate(pRect.X + cellw, pRect.Y, cellw, 25, str))
        str = LanManage.Ins.GetString("公司") & ":" & cfg.Title
        ' This divider runs the full height of uRect and separates the chart area from the info
        ' column.
        gr.DrawLine(Pens.Black, pRect.X + cellw * 3, pRect.Y, pRect.X + cellw * 3, pRect.Y + uRect.Height)
        gr.DrawString(str, font, Brushes.Black, CaleStrLocate(pRect.X + cellw * 2, pRect.Y, cellw, 25, str))

        str = LanManage.Ins.GetString("详细信息")
        gr.DrawString(str, font, Brushes.Black, CaleStrLocate(pRect.X + cellw * 3, pRect.Y, cellw, 25, str))
        ' Each box is a third of the height below the strip. Example: uRect 577 gives 552\3 = 184
        ' px.
        Dim rect_Mex = New Rectangle(pRect.X + cellw * 3, pRect.Y + 25, cellw, (uRect.Height - 25) \ 3)
        gr.DrawRectangle(Pens.Black, rect_Mex)
        gr.DrawRectangle(Pens.Black, New Rectangle(rect_Mex.X, rect_Mex.Y + rect_Mex.Height, rect_Mex.Width, rect_Mex.Height))

        ' cellw is reused here as a row height: fifteenths of the area, so five rows fill one box.
        ' Labels take the first third of the width and values the other two thirds.
        cellw = (uRect.Height - 25) \ 15
        Dim colw = rect_Mex.Width \ 3
        str = form.dgvInfo.Rows(2).Cells(0).Value.ToString
        gr.DrawString(str, font, Brushes.Black, CaleStrLocate(rect_Mex.X, rect_Mex.Y, colw, cellw, str, 1))
        str = form.dgvInfo.Rows(2).Cells(1).Value
        gr.DrawString(str, font, Brushes.Black, CaleStrLocate(rect_Mex.X + colw, rect_Mex.Y, colw * 2, cellw, str, 1))
        str = LanManage.Ins.GetString("通道数")
        gr.DrawString(str, font, Brushes.Black, CaleStrLocate(rect_Mex.X, rect_Mex.Y + cellw, colw, cellw, str, 1))
        str = frmCanvas.Ins.HB.Lines.Count.ToString
        gr.DrawString(str, font, Brushes.Black, CaleStrLocate(rect_Mex.X + colw, rect_Mex.Y + cellw, colw * 2, cellw, str, 1))
        str = form.dgvInfo.Rows(3).Cells(0).Value.ToString
        gr.DrawString(str, font, Brushes.Black, CaleStrLocate(rect_Mex.X, rect_Mex.Y + cellw * 2, colw, cellw, str, 1))
        str = form.dgvInfo.Rows(3).Cells(1).Value.ToString
        gr.DrawString(str, font, Brushes.Black, CaleStrLocate(rect_Mex.X + colw, rect_Mex.Y + cellw * 2, colw * 2, cellw, str, 1))
        str = form.dgvInfo.Rows(4).Cells(0).Value.ToString
        gr.DrawString(str, font, Brushes.Black, CaleStrLocate(rect_Mex.X, rect_Mex.Y + cellw * 3, colw, cellw, str, 1))
        str = form.dgvInfo.Rows(4).Cells(1).Value.ToString
        gr.DrawString(str, font, Brushes.Black, CaleStrLocate(rect_Mex.X + colw, rect_Mex.Y + cellw * 3, colw * 2, cellw, str, 1))
        str = form.dgvInfo.Rows(5).Cells(0).Value.ToString
        gr.DrawString(str, font, Brushes.Black, CaleStrLocate(rect_Mex.X, rect_Mex.Y + cellw * 4, colw, cellw, str, 1))
        str = form.dgvInfo.Rows(5).Cells(1).Value.ToString
        gr.DrawString(str, font, Brushes.Black, CaleStrLocate(rect_Mex.X + colw, rect_Mex.Y + cellw * 4, colw * 2, cellw, str, 1))

        Try
            rect_Mex = New Rectangle(rect_Mex.X, rect_Mex.Y + rect_Mex.Height, rect_Mex.Width, rect_Mex.Height)
            Dim bmpl As Bitmap = form.picLogo.Image
            If Not bmpl Is Nothing Then
                ' The larger of the two ratios fits the logo inside the box with a 2-px inset and
                ' keeps its aspect ratio. A logo smaller than the box is enlarged. Example: a
                ' 400×200 logo in a 263×180 inner area gives a scale of about 1.52, so it is drawn
                ' about 263×131 and centred vertically.
                Dim scale = Math.Max(bmpl.Width / (rect_Mex.Width - 4), bmpl.Height / (rect_Mex.Height - 4))
                Dim drawrect As Rectangle = New Rectangle((rect_Mex.Width - bmpl.Width / scale) \ 2 + rect_Mex.X, (rect_Mex.Height - bmpl.Height / scale) \ 2 + rect_Mex.Y, bmpl.Width / scale, bmpl.Height / scale)
                ' picLogo shows the logo at its own size from its top left, so labels placed on it
                ' are drawn at the logo's ratio and keep their position on the resized logo.
                Dim reScale As Single = bmpl.Height / drawrect.Height
                gr.DrawImage(bmpl, drawrect, New Rectangle(0, 0, bmpl.Width, bmpl.Height), GraphicsUnit.Pixel)
                For Each l As Label In form.picLogo.Controls
                    ' A box is shown while its channel is (cbx_CheckedChanged). Its Enabled is not read:
                    ' under Mono the modal preview disables the main window, and with it every box.
                    If form.HB.Lines(l.Tag).Display Then
                        Dim lableb As New Bitmap(l.Width, l.Height)
                        ' Each label is rendered into a rectangle shrunk by the same ratio. Its
                        ' offset on the logo is divided by that ratio too, so it lands on the same
                        ' spot of the drawn logo.
                        l.DrawToBitmap(lableb, New Rectangle(0, 0, l.Width / reScale, l.Height / reScale))
                        gr.DrawImage(lableb, drawrect.X + l.Left / reScale, drawrect.Y + l.Top / reScale)
                    End If
                Next
            End If

        Catch ex As Exception

        End Try


        ' The third box holds dgvInfo rows 6 to 8, with rows a sixth of the box high.
        Using stf As New StringFormat
            stf.Trimming = StringTrimming.EllipsisWord

            rect_Mex = New Rectangle(rect_Mex.X, rect_Mex.Y + rect_Mex.Height, rect_Mex.Width, rect_Mex.Height)
            cellw = Math.Min(20, (uRect.Height - 25) \ 9)
            cellw = rect_Mex.Height \ 6
            colw = rect_Mex.Width \ 3
            str = form.dgvInfo.Rows(6).Cells(0).Value.ToString
            gr.DrawString(str, font, Brushes.Black, CaleStrLocate(rect_Mex.X, rect_Mex.Y, colw, cellw, str, 1))
            str = form.dgvInfo.Rows(6).Cells(1).Value
            gr.DrawString(str, font, Brushes.Black, CaleStrLocate(rect_Mex.X + colw, rect_Mex.Y, colw, cellw, str, 1))
            str = form.dgvInfo.Rows(7).Cells(0).Value.ToString
            gr.DrawString(str, font, Brushes.Black, CaleStrLocate(rect_Mex.X, rect_Mex.Y + cellw, colw * 2, cellw, str, 1))
            str = form.dgvInfo.Rows(7).Cells(1).Value
            gr.DrawString(str, font, Brushes.Black, CaleStrLocate(rect_Mex.X + colw, rect_Mex.Y + cellw, colw * 2, cellw, str, 1))
            str = form.dgvInfo.Rows(8).Cells(0).Value

            gr.DrawString(str, font, Brushes.Black, CaleStrLocate(rect_Mex.X, rect_Mex.Y + cellw * 2, colw * 2, cellw, str, 1))
            str = form.dgvInfo.Rows(8).Cells(1).Value
            ' The row 8 value gets a rectangle four rows tall, wraps within it, and is cut at a
            ' word with an ellipsis.
            gr.DrawString(str, font, Brushes.Black, New Rectangle(rect_Mex.X + colw, rect_Mex.Y + cellw * 2 + 1, colw * 2, cellw * 4), stf)

        End Using


    End Sub
    ''' <summary>
    ''' Draws one band of dgvFenxi at CurrY. The band has a 25-px title, a header (70 px when
    ''' RptTech adds a third header level, 50 otherwise), and the rows in the window. The band's
    ''' columns are whole header groups that add up to at least 12 leaf columns. After drawing, it
    ''' advances CurrY and the column window, and once the last column is reached it moves the row
    ''' window down.
    ''' </summary>
    Sub PrintGrid()

        Dim rect_d As Rectangle = New Rectangle(bRect.X, CurrY, bRect.Width, CellH * form.dgvFenxi.RowCount + If(cfg.RptTech, 70, 50) + 25)
        Dim toname As TreeNode
        Dim str As String
        Dim stf As New StringFormat
        Dim rowIndex, rowIndex2, colIndex2 As Integer
        Dim rectf As RectangleF
        stf.LineAlignment = StringAlignment.Center
        stf.Trimming = StringTrimming.EllipsisCharacter
        stf.Alignment = StringAlignment.Center
        ' Only the first band of a row window (analyCol_S of 1) picks how many rows fit. Later
        ' bands keep the same rows, so they line up across pages.
        If analyCol_S > 1 Then
            rect_d = New Rectangle(bRect.X, CurrY, bRect.Width, CellH * (analyRow_E - analyRow_S + 1) + If(cfg.RptTech, 70, 50) + 25)
        Else
            ' Rows that fit are the room below CurrY, less the header and the title, in steps of
            ' 25, capped by the rows left. Example: with Bottom 777, CurrY 627 and a 50-px header,
            ' (777−627−75)\25 = 3 rows, so analyRow_E = analyRow_S+2.
            Dim rowcount1 = Math.Min(form.dgvFenxi.RowCount - analyRow_S, (pRect.Bottom - CurrY - If(cfg.RptTech, 70, 50) - 25) \ 25)
            rect_d.Height = CellH * rowcount1 + 65
            analyRow_E = rowcount1 + analyRow_S - 1
            rect_d = New Rectangle(bRect.X, CurrY, bRect.Width, CellH * rowcount1 + If(cfg.RptTech, 70, 50) + 25)
        End If
        gr.DrawRectangle(Pens.Black, rect_d)
        str = LanManage.Ins.GetString("分析结果")
        gr.DrawString(str, TitleFont, Brushes.Black, CaleStrLocate(rect_d.X, rect_d.Y, rect_d.Width, 25, str))
        gr.DrawLine(Pens.Black, rect_d.X, rect_d.Y + 25, rect_d.X + rect_d.Width, rect_d.Y + 25)
        rect_d.Y += 25
        rect_d.Height -= 25

        rowIndex = 0
        Dim colIndexlist As New List(Of Integer)

        analyCol_E = analyCol_S
        Dim OverCol = 0
        ' Node 0 is the row-label header. From node 1 on, OverCol adds up leaf counts until the
        ' running total reaches analyCol_S, and that group starts the band. OverCol then restarts
        ' from that group's count, and groups are added until 12 is reached. Example: with groups
        ' of 4 and analyCol_S at 13, nodes 4 to 6 are taken and analyCol_E becomes 24.
        For i As Integer = 1 To form.dgvFenxi.myColHeaderTreeView.Nodes.Count - 1
            If cfg.RptTech Then
                OverCol += form.dgvFenxi.myColHeaderTreeView.Nodes(i).Nodes(0).Nodes.Count
            Else
                OverCol += form.dgvFenxi.myColHeaderTreeView.Nodes(i).Nodes.Count
            End If

            If colIndexlist.Count = 0 Then
                If OverCol >= analyCol_S Then
                    colIndexlist.Add(i)
                    If cfg.RptTech Then
                        OverCol = form.dgvFenxi.myColHeaderTreeView.Nodes(i).Nodes(0).Nodes.Count
                    Else
                        OverCol = form.dgvFenxi.myColHeaderTreeView.Nodes(i).Nodes.Count
                    End If
                End If
            Else
                colIndexlist.Add(i)
                If OverCol >= 12 Then
                    Exit For
                End If
            End If
        Next
        analyCol_E = analyCol_E + (OverCol - 1)
        ' No group reaches analyCol_S, so the method returns before CurrY or analyCol_S move.
        If colIndexlist.Count = 0 Then
            Return
        End If
        colIndexlist.Insert(0, 0)
        ' There is one cell per band column plus the label column. Example: 12 columns across 1069
        ' px gives 1069/13 ≈ 82.2.
        CellW = rect_d.Width / (analyCol_E - analyCol_S + 1 + 1)

        Dim rect As Rectangle
        ' rowIndex here is a header node index. rowIndex2 counts the leaf cells already laid out
        ' and gives each group's x offset.
        For Each rowIndex In colIndexlist
            toname = form.dgvFenxi.myColHeaderTreeView.Nodes(rowIndex)
            ' A node with no children fills the whole header height. A group gets a 30-px title
            ' with its children under it. With RptTech, a group's width comes from the leaf count
            ' of its first child.
            If toname.Nodes.Count = 0 Then
                rect = New Rectangle(rect_d.X + rowIndex2 * CellW, rect_d.Y + 2, CellW, If(cfg.RptTech, 70, 50))
            Else
                If cfg.RptTech Then
                    rect = New Rectangle(rect_d.X + rowIndex2 * CellW, rect_d.Y + 2, toname.Nodes(0).Nodes.Count * CellW, 30)
                Else
                    rect = New Rectangle(rect_d.X + rowIndex2 * CellW, rect_d.Y + 2, toname.Nodes.Count * CellW, 30)
                End If


            End If
            gr.DrawString(toname.Text, font, Brushes.Black, rect, stf)
            If toname.Nodes.Count > 0 Then
                For i As Integer = 0 To toname.Nodes.Count - 1
                    If Not cfg.RptTech Then
                        rectf = New Rectangle(rect.X + i * CellW, rect.Bottom, CellW, 20)
                        gr.DrawString(toname.Nodes(i).Text, font, Brushes.Black, rectf, stf)
                        If i < toname.Nodes.Count - 1 Then
                            gr.DrawLine(Pens.Black, rect_d.X + (rowIndex2 + i + 1) * CellW, rect.Bottom - 2, rect_d.X + (rowIndex2 + i + 1) * CellW, rect_d.Y + 50)
                        End If
                    Else


                        rectf = New Rectangle(rect.X + i * CellW, rect.Bottom, CellW * toname.Nodes(0).Nodes.Count, 20)
                        gr.DrawString(toname.Nodes(i).Text, font, Brushes.Black, rectf, stf)


                        For colIndex2 = 0 To toname.Nodes(i).Nodes.Count - 1
                            rectf = New Rectangle(rect.X + colIndex2 * CellW, rect.Bottom + 20, CellW, 20)
                            gr.DrawString(toname.Nodes(i).Nodes(colIndex2).Text, font, Brushes.Black, rectf, stf)
                            If colIndex2 < toname.Nodes(i).Nodes.Count - 1 Then
                                gr.DrawLine(Pens.Black, rect_d.X + (rowIndex2 + colIndex2 + 1) * CellW, rect.Bottom + 20 - 2, rect_d.X + (rowIndex2 + colIndex2 + 1) * CellW, rect_d.Y + If(cfg.RptTech, 70, 50))
                            End If
                        Next
                    End If

                Next
            End If

            If toname.Nodes.Count > 0 Then
                If cfg.RptTech Then
                    gr.DrawLine(Pens.Black, rect_d.X + rowIndex2 * CellW, rect.Bottom - 2, rect_d.X + (rowIndex2 + toname.Nodes(0).Nodes.Count) * CellW, rect.Bottom - 2)
                    gr.DrawLine(Pens.Black, rect_d.X + rowIndex2 * CellW, rect.Bottom + 20 - 2, rect_d.X + (rowIndex2 + toname.Nodes(0).Nodes.Count) * CellW, rect.Bottom + 20 - 2)
                Else
                    gr.DrawLine(Pens.Black, rect_d.X + rowIndex2 * CellW, rect.Bottom - 2, rect_d.X + (rowIndex2 + toname.Nodes.Count) * CellW, rect.Bottom - 2)
                End If
            End If
            If toname.Nodes.Count = 0 Then
                rowIndex2 += 1
            Else
                If cfg.RptTech Then
                    rowIndex2 += toname.Nodes(0).Nodes.Count
                Else
                    rowIndex2 += toname.Nodes.Count
                End If

            End If
            ' A divider follows every group except the last node in the header tree.
            If rowIndex < form.dgvFenxi.myColHeaderTreeView.Nodes.Count - 1 Then
                gr.DrawLine(Pens.Black, rect_d.X + rowIndex2 * CellW, rect_d.Y, rect_d.X + rowIndex2 * CellW, rect_d.Y + If(cfg.RptTech, 70, 50))
            End If
        Next
        gr.DrawLine(Pens.Black, rect_d.X, rect_d.Y + If(cfg.RptTech, 70, 50), rect_d.Width + rect_d.X, rect_d.Y + If(cfg.RptTech, 70, 50))
        rect_d.Y += If(cfg.RptTech, 70, 50)
        rect_d.Height -= If(cfg.RptTech, 70, 50)


        Dim rect_C = New Rectangle(rect_d.X, rect_d.Y, rect_d.Width, CellH)


        ' Each data cell is offset by one column, because column 0 is the label. Yellow cell
        ' backgrounds are reproduced. A ForeColor that is unset compares equal to Nothing and is
        ' drawn black.
        For rowIndex = analyRow_S To analyRow_E
            For colIndex2 = analyCol_S To analyCol_E
                str = form.dgvFenxi.Rows(rowIndex).Cells(colIndex2).Value
                rectf = New RectangleF(rect_d.X + (colIndex2 - analyCol_S + 1) * CellW, rect_d.Y + (rowIndex - analyRow_S) * CellH, CellW, CellH)
                If form.dgvFenxi.Rows(rowIndex).Cells(colIndex2).Style.BackColor = Color.Yellow Then
                    gr.FillRectangle(Brushes.Yellow, rectf)
                End If
                Dim tempcolor As Color = form.dgvFenxi.Rows(rowIndex).Cells(colIndex2).Style.ForeColor
                If tempcolor = Nothing Then
                    tempcolor = Color.Black
                End If
                gr.DrawString(str, font, New SolidBrush(tempcolor), rectf, stf)

                gr.DrawLine(Pens.Black, rectf.Left, rectf.Top, rectf.Left, rectf.Bottom)
            Next
            ' Each row's top border. The line under the last row is the frame's bottom edge.
            gr.DrawLine(Pens.Black, rect_d.X, rect_d.Y + (rowIndex - analyRow_S) * CellH, rect_d.Width + rect_d.X, rect_d.Y + (rowIndex - analyRow_S) * CellH)
            rect_C.Y += CellH
            str = form.dgvFenxi.Rows(rowIndex).Cells(0).Value
            rectf = New Rectangle(rect_d.X, rect_d.Y + (rowIndex - analyRow_S) * CellH, CellW, CellH)
            Dim brush As New SolidBrush(form.dgvFenxi.Rows(rowIndex).Cells(0).Style.ForeColor)
            gr.DrawString(str, font, brush, rectf, stf)
        Next
        ' rect_d was shrunk as its top moved down, so its Bottom is still the frame's bottom, and
        ' the next section starts there.
        CurrY = rect_d.Bottom
        analyCol_S = analyCol_E + 1

        ' The band reached the last column, so the next call starts at column 1 on the rows below.
        ' After the final row, analyRow_S wraps back to 0.
        If analyCol_E >= form.dgvFenxi.ColumnCount - 1 Then
            analyRow_S = analyRow_E + 1
            analyCol_S = 1
            If analyRow_S >= form.dgvFenxi.RowCount Then
                analyRow_S = 0
            End If
        End If

    End Sub

    ''' <summary>
    ''' The chart fills the left three quarters of uRect, under the 25-px strip and inset 2 px. When
    ''' drawLZ is set, 85 px are kept free at the bottom for the oven table: 22 for its title and 54
    ''' for its box.
    ''' </summary>
    Sub PrintLineImage(Optional ByVal drawLZ As Boolean = False)
        Dim rect_c As Rectangle
        If Not drawLZ Then
            rect_c = New Rectangle(uRect.X + 2, uRect.Y + 25 + 2, (pRect.Width \ 4) * 3 - 4, uRect.Height - 25 - 4)
        Else
            rect_c = New Rectangle(uRect.X + 2, uRect.Y + 25 + 2, (pRect.Width \ 4) * 3 - 4, uRect.Height - 25 - 4 - 85)

        End If
        ' The origin is moved to the corner of rect_c before gr and that size are handed to
        ' HB.ReSizeCanvas. The saved transform keeps any scale set by SetGraphices.
        Dim pageTransform = gr.Transform
        gr.TranslateTransform(rect_c.X, rect_c.Y)
        frmCanvas.Ins.HB.ReSizeCanvas(rect_c.Size, gr, Color.White)

        ' Back to the page's transform so later drawing in page coordinates is neither offset nor clipped.
        gr.Transform = pageTransform
        gr.ResetClip()
        If drawLZ Then
            PrintLuZhi(New Point(rect_c.X + 10, rect_c.Bottom))
        End If
    End Sub
    ''' <summary>
    ''' Draws up to 9 dgvTwoPoint data columns from TwoCol for every row, at CurrY. The header is
    ''' node 0 for the labels plus a single header node. CellW is a tenth of the width: one label
    ''' column and nine data columns.
    ''' </summary>
    Sub PrintTwoPoint()

        Dim rect_d = New Rectangle(uRect.X, CurrY, uRect.Width, CellH * form.dgvTwoPoint.RowCount + 65)
        Dim toname As TreeNode
        Dim str As String
        Dim rowIndex1, rowIndex, colIndex2, colIndex, j As Integer
        Dim rectf, rectf1 As Rectangle
        Dim stf As New StringFormat
        stf.LineAlignment = StringAlignment.Center
        stf.Trimming = StringTrimming.EllipsisCharacter
        stf.Alignment = StringAlignment.Center
        stf.FormatFlags = StringFormatFlags.NoWrap
        gr.DrawRectangle(Pens.Black, rect_d)

        str = LanManage.Ins.GetString("截取分析")
        gr.DrawString(str, TitleFont, Brushes.Black, CaleStrLocate(rect_d.X, rect_d.Y, rect_d.Width, 25, str))
        gr.DrawLine(Pens.Black, rect_d.X, rect_d.Y + 25, rect_d.X + rect_d.Width, rect_d.Y + 25)
        rect_d.Y += 25
        rect_d.Height -= 25
        rowIndex1 = 0

        colIndex2 = 0
        CellW = rect_d.Width / 10
        toname = form.dgvTwoPoint.myColHeaderTreeView.Nodes(0)
        rectf1 = New Rectangle(rect_d.X + rowIndex1 * CellW, rect_d.Y + 2, CellW, 40)
        gr.DrawString(toname.Text, font, Brushes.Black, rectf1, stf)
        rowIndex1 += 1
        gr.DrawLine(Pens.Black, rect_d.X + rowIndex1 * CellW, rect_d.Y, rect_d.X + rowIndex1 * CellW, rect_d.Y + 40)
        ' Each band of 9 columns is headed by one node. Example: TwoCol 1 uses node 1, 10 uses
        ' node 2, and 19 uses node 3. Math.Min stops at the last node.
        Dim colIndexStart = (TwoCol - 1) \ 9 + 1
        For rowIndex = colIndexStart To Math.Min(colIndexStart + 1, form.dgvTwoPoint.myColHeaderTreeView.Nodes.Count) - 1
            toname = form.dgvTwoPoint.myColHeaderTreeView.Nodes(rowIndex)

            If toname.Nodes.Count = 0 Then
                rectf1 = New Rectangle(rect_d.X + rowIndex1 * CellW, rect_d.Y + 2, CellW, 40)
            Else
                rectf1 = New Rectangle(rect_d.X + rowIndex1 * CellW, rect_d.Y + 2, toname.Nodes.Count * CellW, 20)
            End If
            gr.DrawString(toname.Text, font, Brushes.Black, rectf1, stf)

            If toname.Nodes.Count > 0 Then

                For colIndex = 0 To toname.Nodes.Count - 1
                    rectf = New Rectangle(rectf1.X + colIndex * CellW, rect_d.Y + 20 + 2, CellW, 20)
                    gr.DrawString(toname.Nodes(colIndex).Text, font, Brushes.Black, rectf, stf)
                    If colIndex < toname.Nodes.Count - 1 Then
                        gr.DrawLine(Pens.Black, rect_d.X + (rowIndex1 + colIndex + 1) * CellW, rect_d.Y + 20, rect_d.X + (rowIndex1 + colIndex + 1) * CellW, rect_d.Y + 40)
                    End If

                Next

            End If
            If toname.Nodes.Count > 0 Then
                gr.DrawLine(Pens.Black, rect_d.X + rowIndex1 * CellW, rect_d.Y + 20, rect_d.X + (rowIndex1 + toname.Nodes.Count) * CellW, rect_d.Y + 20)
            End If

            If toname.Nodes.Count = 0 Then
                rowIndex1 += 1
            Else
                rowIndex1 += toname.Nodes.Count
            End If
            gr.DrawLine(Pens.Black, rect_d.X + rowIndex1 * CellW, rect_d.Y, rect_d.X + rowIndex1 * CellW, rect_d.Y + 40)
        Next
        gr.DrawLine(Pens.Black, rect_d.X, rect_d.Y + 40, rect_d.Width + rect_d.X, rect_d.Y + 40)
        rect_d.Y += 40
        For i As Integer = 0 To form.dgvTwoPoint.Rows.Count - 1
            str = form.dgvTwoPoint.Rows(i).Cells(0).Value
            rectf = New Rectangle(rect_d.X, rect_d.Y + i * CellH, CellW, CellH)
            ' A row's Tag is the index of its line in HB.Lines (FillTwoPoint).
            Using brush As New SolidBrush(frmCanvas.Ins.HB.Lines(form.dgvTwoPoint.Rows(i).Tag).Color)
                gr.DrawString(str, font, brush, rectf, stf)
            End Using
            ' Example: with 22 columns and TwoCol 19, columns 19 to 21 are drawn. After the loop,
            ' j is one past the last column drawn, so the next line closes the last cell's right
            ' edge.
            For j = TwoCol To Math.Min(form.dgvTwoPoint.Columns.Count, (TwoCol + 9)) - 1
                str = form.dgvTwoPoint.Rows(i).Cells(j).Value
                rectf = New Rectangle(rect_d.X + (j - TwoCol + 1) * CellW, rect_d.Y + i * CellH, CellW, CellH)
                gr.DrawString(str, font, Brushes.Black, rectf, stf)
                gr.DrawLine(Pens.Black, rect_d.X + (j - TwoCol + 1) * CellW, rect_d.Y + i * CellH, rect_d.X + (j - TwoCol + 1) * CellW, rect_d.Y + i * CellH + CellH)
            Next
            gr.DrawLine(Pens.Black, rect_d.X + (j - TwoCol + 1) * CellW, rect_d.Y + i * CellH, rect_d.X + (j - TwoCol + 1) * CellW, rect_d.Y + i * CellH + CellH)
            gr.DrawLine(Pens.Black, rect_d.X, rect_d.Y + (i + 1) * CellH, rect_d.Width + rect_d.X, rect_d.Y + (i + 1) * CellH)
        Next
        ' The height left is rows×CellH+40. Adding CellH lands CurrY on the frame's bottom edge,
        ' since 40+25 is the 65 the frame was sized with.
        CurrY += rect_d.Height + CellH
        TwoCol += 9

    End Sub

    ''' <summary>
    ''' Resets the paging state for a new run. Both tables restart at column 1, the grid at row 0,
    ''' every flag is cleared, and the page count returns to 1.
    ''' </summary>
    Sub init()
        TwoCol = 1
        imgPrinted = False
        generelPrinted = False
        twopointPrinted = False
        PageCount = 1
        analyCol_S = 1
        analyRow_S = 0
    End Sub
End Class
