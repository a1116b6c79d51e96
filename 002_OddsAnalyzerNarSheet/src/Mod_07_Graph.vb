''' <summary>
''' Draws a time-series chart of percentage values for one horse into PictureBox1, and builds the
''' runner grid, horse selector and colour legend that go with it. subWriteGraphGrid reads the time
''' chosen in ComboBox11 and lists every runner in DataGridView2 with frame colour, number, name and
''' the value under the 人気 header at that time. It also refills ComboBox8, whose entries begin with
''' a two-digit horse number, and paints the legend into PictureBox2. subDrawGraph parses that horse
''' number from ComboBox8 and copies 1001 time-indexed values per chosen series from arrays such as
''' rituTansyo. It then plots them in a window ending at LastTimeNo, centred vertically on the
''' latest value of the emphasised series. Both routines share module-level state such as scalTime,
''' scalY, booKanri and the form controls, and both show a message box on error only when booKanri
''' is False.
''' </summary>
Module Mod_07_Graph
    ''' <summary>
    ''' Everything is drawn on an off-screen bitmap that is assigned to PictureBox1 only at the end,
    ''' so the control never shows a half-drawn chart. The horse comes from ComboBox8 and the series
    ''' choice from ComboBox7 and ComboBox9.
    ''' </summary>
    Sub subDrawGraph(ByVal tarRno As Integer)
        ''*************************************************************************
        ''*[名称]          グラフ描画
        ''*************************************************************************

        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim endTimeNo As Integer

        Dim bottomY As Single
        Dim scaleY As Single
        Dim scaleX As Single
        Dim maxValueY As Single
        Dim minValueY As Single
        Dim drawX As Single
        Dim drawY As Single
        Dim preX As Single
        Dim preY As Single
        Dim circleR As Single
        Dim bigCircleR As Single
        Dim firstType As Integer
        Dim lastType As Integer
        Dim graphFont As System.Drawing.Font
        Dim maxTime As String
        Dim labelText As String

        Dim graphData(,) As Single
        Dim tankei As Integer
        Dim limit As Integer

        ' When booKanri is True no handler is installed, so a runtime error propagates to the
        ' caller instead of ending in the message box at Err_Handle.
        If booKanri = False Then On Error GoTo Err_Handle

        ''-------------------------------------------------------------------------
        ''変数初期設定
        ''-------------------------------------------------------------------------
        bottomY = 30
        ' bottomY and scaleX start as margins, 30 px below the plot for time labels and 50 px to
        ' its right for percentage labels, and are then turned into the plot height and width. For
        ' example, a 650x330 box gives a 600x300 plot.
        scaleX = 50
        scaleY = frm01Main.PictureBox1.Height - bottomY
        scaleX = frm01Main.PictureBox1.Width - scaleX

        ''-------------------------------------------------------------------------
        ''グラフレイヤー
        ''-------------------------------------------------------------------------
        Dim bitMap1 As New Bitmap(frm01Main.PictureBox1.Width, frm01Main.PictureBox1.Height)
        Dim gra1 As Graphics = Graphics.FromImage(bitMap1)
        Dim pen1 As New Pen(Color.Black, 2)

        ''-------------------------------------------------------------------------
        ''フレームの描画
        ''-------------------------------------------------------------------------
        gra1.DrawRectangle(pen1, 0, 0, scaleX, scaleY)
        ' The heavy middle line is where the latest value of series 0 always lands, because the Y
        ' range below is built symmetrically around that value.
        gra1.DrawLine(pen1, 0, scaleY / 2, scaleX, scaleY / 2)

        ' Nine light lines split the height into ten bands. Each band is scalY/5 in value, which
        ' is why the right-hand labels step by scalY/5.
        For i = 1 To 9
            pen1 = New Pen(Color.LightGray, 0.5)
            gra1.DrawLine(pen1, 0, scaleY / 10 * i, scaleX, scaleY / 10 * i)
        Next

        ' Five light vertical lines split the width into six equal time slices, matching the five
        ' time labels drawn under them at the end.
        For i = 1 To 5
            pen1 = New Pen(Color.LightGray, 0.5)
            gra1.DrawLine(pen1, scaleX / 6 * i, 0, scaleX / 6 * i, scaleY)
        Next

        ''-------------------------------------------------------------------------
        ''データの取得
        ''-------------------------------------------------------------------------
        tankei = CInt(Mid(frm01Main.ComboBox8.Text, 1, 2))
        ' Row 0 holds the series drawn emphasised, and rows 1 to 7 are filled only in the
        ' all-bet-types view, one per bet type in legend order. Columns are time indices 0 to
        ' 1000, so each source array needs at least 1001 entries per horse.
        ReDim graphData(18, 1000)
        ' A single bet type in ComboBox7 copies just that array into row 0. Any text not listed
        ' leaves graphData all zero, so nothing is plotted.
        Select Case frm01Main.ComboBox7.Text
            Case "単勝"
                For i = 0 To 1000
                    graphData(0, i) = rituTansyo(tankei, i)
                Next

            Case "複勝"
                For i = 0 To 1000
                    graphData(0, i) = rituHukusyo(tankei, i)
                Next

            Case "馬複"
                For i = 0 To 1000
                    graphData(0, i) = rituUmaHuku(tankei, i)
                Next

            Case "馬単"
                For i = 0 To 1000
                    graphData(0, i) = rituUmaTan(tankei, i)
                Next

            Case "ワイド"
                For i = 0 To 1000
                    graphData(0, i) = rituWide(tankei, i)
                Next

            Case "三連複"
                For i = 0 To 1000
                    graphData(0, i) = rituSanrenHuku(tankei, i)
                Next

            Case "三連単"
                For i = 0 To 1000
                    graphData(0, i) = rituSanrenTan(tankei, i)
                Next

            Case "全式別一覧(単一馬)"
                For i = 0 To 1000
                    graphData(1, i) = rituTansyo(tankei, i)
                    graphData(2, i) = rituHukusyo(tankei, i)
                    graphData(3, i) = rituUmaHuku(tankei, i)
                    graphData(4, i) = rituUmaTan(tankei, i)
                    graphData(5, i) = rituWide(tankei, i)
                    graphData(6, i) = rituSanrenHuku(tankei, i)
                    graphData(7, i) = rituSanrenTan(tankei, i)
                Next

                ' In the all-bet-types view, ComboBox9 picks which of the seven series is
                ' duplicated into row 0. That copy is drawn last, larger and thicker, on top of
                ' its thin counterpart.
                Select Case frm01Main.ComboBox9.Text
                    Case "単勝"
                        For i = 0 To 1000
                            graphData(0, i) = rituTansyo(tankei, i)
                        Next

                    Case "複勝"
                        For i = 0 To 1000
                            graphData(0, i) = rituHukusyo(tankei, i)
                        Next

                    Case "馬複"
                        For i = 0 To 1000
                            graphData(0, i) = rituUmaHuku(tankei, i)
                        Next

                    Case "馬単"
                        For i = 0 To 1000
                            graphData(0, i) = rituUmaTan(tankei, i)
                        Next

                    Case "ワイド"
                        For i = 0 To 1000
                            graphData(0, i) = rituWide(tankei, i)
                        Next

                    Case "三連複"
                        For i = 0 To 1000
                            graphData(0, i) = rituSanrenHuku(tankei, i)
                        Next

                    Case "三連単"
                        For i = 0 To 1000
                            graphData(0, i) = rituSanrenTan(tankei, i)
                        Next
                End Select
        End Select

        ''-------------------------------------------------------------------------
        ''データ整理
        ''-------------------------------------------------------------------------

        If (scalTime = 0) Then scalTime = 180

        ' scalTime is the visible window width in time indices and defaults to 180 when unset.
        ' endTimeNo, the right edge, is at least 10 even if LastTimeNo is smaller.
        endTimeNo = LastTimeNo
        If (endTimeNo < 10) Then endTimeNo = 10

        ' limit is the time index at the left edge; with endTimeNo 400 and scalTime 180 it is 220.
        ' It is floored at 0, so with a short history the span from index 0 to endTimeNo fills the
        ' whole width.
        limit = endTimeNo - scalTime
        If (limit < 0) Then limit = 0

        ' scalY is the half-height of the Y range in value units, so 0.3 means ±30.0% around the
        ' centre. Zero falls back to 0.3, and other values are clamped to 0.05..0.5.
        If (scalY = 0) Then
            scalY = 0.3
        Else
            If (scalY < 0.05) Then scalY = 0.05
            If (scalY > 0.5) Then scalY = 0.5
        End If

        ' The range is centred on series 0 at endTimeNo. If that value is 0, the centre is 0 and
        ' only the upper half can hold points, since zero values are not drawn.
        maxValueY = graphData(0, endTimeNo) + scalY
        minValueY = graphData(0, endTimeNo) - scalY
        preX = 0
        preY = 0
        ' circleR and bigCircleR are passed to FillEllipse as width and height, after shifting by
        ' half of them so each dot is centred on its point. Normal dots are 7 px across and
        ' emphasised ones 15 px.
        circleR = 7
        bigCircleR = 15
        If frm01Main.ComboBox7.Text = "全式別一覧(単一馬)" Then
            firstType = 0
            lastType = 7
        Else
            firstType = 0
            lastType = 0
        End If
        ' Series are walked from 7 down to 0, so row 0, the emphasised one, is painted last and
        ' stays on top. preX and preY are reset per series, so a line never joins two series.
        For k = lastType To firstType Step -1
            preX = 0
            preY = 0
            ' Time runs from the newest index backwards. Indices below limit are still computed
            ' and map to negative X, outside the bitmap.
            For j = endTimeNo To 0 Step -1
                ' Values of 0 or below count as no data and are skipped without resetting preX and
                ' preY, so the line bridges straight across any gap to the next positive value.
                If graphData(k, j) > 0 Then
                    ' Time index maps linearly to pixels: with limit 220, endTimeNo 400 and a 600
                    ' px plot, index 310 lands at 90/180 x 600 = 300 px.
                    drawX = ((j - limit) / (endTimeNo - limit)) * scaleX
                    ' Y is flipped so larger values sit higher. With centre 0.12 and scalY 0.3 the
                    ' range is -0.18..0.42, and a value of 0.27 gives (1 - 0.45/0.6) x scaleY, a
                    ' quarter of the height from the top.
                    drawY = (1 - (graphData(k, j) - minValueY) / (maxValueY - minValueY)) * scaleY
                    ' Series 1 to 7 use the legend colours from subWriteGraphGrid in order: Blue,
                    ' Gray, Red, SkyBlue, Yellow, Green and Orange. Series 0 takes the colour of
                    ' the bet type named in ComboBox9, and if that text matches no case, no dot is
                    ' drawn.
                    Select Case k
                        Case 1
                            gra1.FillEllipse(Brushes.Blue, drawX - circleR / 2, drawY - circleR / 2, circleR, circleR)
                        Case 2
                            gra1.FillEllipse(Brushes.Gray, drawX - circleR / 2, drawY - circleR / 2, circleR, circleR)
                        Case 3
                            gra1.FillEllipse(Brushes.Red, drawX - circleR / 2, drawY - circleR / 2, circleR, circleR)
                        Case 4
                            gra1.FillEllipse(Brushes.SkyBlue, drawX - circleR / 2, drawY - circleR / 2, circleR, circleR)
                        Case 5
                            gra1.FillEllipse(Brushes.Yellow, drawX - circleR / 2, drawY - circleR / 2, circleR, circleR)
                        Case 6
                            gra1.FillEllipse(Brushes.Green, drawX - circleR / 2, drawY - circleR / 2, circleR, circleR)
                        Case 7
                            gra1.FillEllipse(Brushes.Orange, drawX - circleR / 2, drawY - circleR / 2, circleR, circleR)
                        Case 0
                            Select Case frm01Main.ComboBox9.Text
                                Case "単勝"
                                    gra1.FillEllipse(Brushes.Blue, drawX - bigCircleR / 2, drawY - bigCircleR / 2, bigCircleR, bigCircleR)
                                Case "複勝"
                                    gra1.FillEllipse(Brushes.Gray, drawX - bigCircleR / 2, drawY - bigCircleR / 2, bigCircleR, bigCircleR)
                                Case "馬複"
                                    gra1.FillEllipse(Brushes.Red, drawX - bigCircleR / 2, drawY - bigCircleR / 2, bigCircleR, bigCircleR)
                                Case "馬単"
                                    gra1.FillEllipse(Brushes.SkyBlue, drawX - bigCircleR / 2, drawY - bigCircleR / 2, bigCircleR, bigCircleR)
                                Case "ワイド"
                                    gra1.FillEllipse(Brushes.Yellow, drawX - bigCircleR / 2, drawY - bigCircleR / 2, bigCircleR, bigCircleR)
                                Case "三連複"
                                    gra1.FillEllipse(Brushes.Green, drawX - bigCircleR / 2, drawY - bigCircleR / 2, bigCircleR, bigCircleR)
                                Case "三連単"
                                    gra1.FillEllipse(Brushes.Orange, drawX - bigCircleR / 2, drawY - bigCircleR / 2, bigCircleR, bigCircleR)
                            End Select
                    End Select


                    ' preY = 0 means there is no earlier point in this series yet, so only the dot
                    ' is drawn. A point plotted exactly on the top edge also has drawY 0 and
                    ' starts no segment.
                    If preY = 0 Then

                    Else
                        Dim concline As Double = 1.5
                        Dim bigline As Integer = 3
                        ' Line width follows the dot size: 3 px for series 0 and 1.5 px for the
                        ' others. When ComboBox9 matches no case, pen1 keeps the pen it last held.
                        Select Case k
                            Case 0
                                Select Case frm01Main.ComboBox9.Text
                                    Case "単勝"
                                        pen1 = New Pen(Color.Blue, bigline)

                                    Case "複勝"
                                        pen1 = New Pen(Color.Gray, bigline)

                                    Case "馬複"
                                        pen1 = New Pen(Color.Red, bigline)

                                    Case "馬単"
                                        pen1 = New Pen(Color.SkyBlue, bigline)

                                    Case "ワイド"
                                        pen1 = New Pen(Color.Yellow, bigline)

                                    Case "三連複"
                                        pen1 = New Pen(Color.Green, bigline)

                                    Case "三連単"
                                        pen1 = New Pen(Color.Orange, bigline)
                                End Select


                            Case 1
                                pen1 = New Pen(Color.Blue, concline)
                            Case 2
                                pen1 = New Pen(Color.Gray, concline)
                            Case 3
                                pen1 = New Pen(Color.Red, concline)
                            Case 4
                                pen1 = New Pen(Color.SkyBlue, concline)
                            Case 5
                                pen1 = New Pen(Color.Yellow, concline)
                            Case 6
                                pen1 = New Pen(Color.Green, concline)
                            Case 7
                                pen1 = New Pen(Color.Orange, concline)
                        End Select


                        ' Each segment joins this point to the previous one, which lies to its
                        ' right because j is decreasing.
                        gra1.DrawLine(pen1, drawX, drawY, preX, preY)
                    End If
                    preX = drawX
                    preY = drawY
                End If
            Next j
        Next k

        graphFont = New System.Drawing.Font("MS UI Gothic", 10, System.Drawing.FontStyle.Bold)

        drawX = scaleX + 4
        drawY = (scaleY / 2) - 5
        ' The centre label is the latest value of series 0, shifted up 5 px so the 10 pt text sits
        ' roughly on the middle line.
        labelText = Format(graphData(0, endTimeNo), "#0.0%")
        gra1.DrawString(labelText, graphFont, Brushes.Black, drawX, drawY)

        graphFont.Dispose()
        graphFont = New System.Drawing.Font("MS UI Gothic", 10, System.Drawing.FontStyle.Regular)
        ' Four labels above and four below the centre mark the inner grid lines. With scalY 0.3
        ' they read +6.0%, +12.0%, +18.0%, +24.0% and the matching negatives, and the frame edges
        ' at ±30% get no label.
        For j = 1 To 4
            drawY = (scaleY / 2) - 5 - ((scaleY / 10) * j)
            labelText = "+" & Format(scalY / 5 * j, "#0.0%")
            gra1.DrawString(labelText, graphFont, Brushes.Black, drawX, drawY)
        Next

        For j = 1 To 4
            drawY = (scaleY / 2) - 5 + ((scaleY / 10) * j)
            labelText = "-" & Format(scalY / 5 * j, "#0.0%")
            gra1.DrawString(labelText, graphFont, Brushes.Black, drawX, drawY)
        Next


        ' The right-edge time label shows endTimeNo as HH:mm, drawn in bold 20 px left of the
        ' plot's right edge.
        drawY = scaleY + 2
        drawX = scaleX - 20
        maxTime = Format(F_calTimeNoToTime(endTimeNo), "HH:mm")
        graphFont.Dispose()
        graphFont = New System.Drawing.Font("MS UI Gothic", 10, System.Drawing.FontStyle.Bold)
        gra1.DrawString(maxTime, graphFont, Brushes.Black, drawX, drawY)

        graphFont.Dispose()
        graphFont = New System.Drawing.Font("MS UI Gothic", 10, System.Drawing.FontStyle.Regular)
        For j = 1 To 5
            drawX = scaleX - ((scaleX / 6) * j) - 20
            ' Each vertical grid line is labelled with the time index it crosses. With endTimeNo
            ' 400 and limit 220 the step is 30, giving 370, 340, 310, 280 and 250. The Double
            ' result is converted to Integer with round-half-to-even.
            Dim opposeNo As Integer = endTimeNo - ((endTimeNo - limit) / 6 * j)
            maxTime = Format(F_calTimeNoToTime(opposeNo), "HH:mm")
            gra1.DrawString(maxTime, graphFont, Brushes.Black, drawX, drawY)
        Next

        graphFont.Dispose()
        pen1.Dispose()

        gra1.Dispose()

        ' bitMap1 is not disposed because PictureBox1 keeps drawing it; the graph it replaces is.
        If frm01Main.PictureBox1.Image IsNot Nothing Then frm01Main.PictureBox1.Image.Dispose()
        frm01Main.PictureBox1.Image = bitMap1

        ' The legend in PictureBox2 is shown only in the all-bet-types view, where several colours
        ' need a key; subWriteGraphGrid leaves it hidden.
        If frm01Main.ComboBox7.Text = "全式別一覧(単一馬)" Then
            frm01Main.PictureBox2.Visible = True
        End If

        Exit Sub

        ''--------------------------------------------------------------------------------
        ''▼▼▼エラー処理ルーチン▼▼▼
        ''--------------------------------------------------------------------------------
Err_Handle:
        ' Clearing the handler first means a failure while showing the message is not routed back
        ' to Err_Handle.
        On Error GoTo 0
        MsgBox("Error-subDrawGraph")
    End Sub

    ''' <summary>
    ''' Builds the runner grid, the horse selector and the legend for the time picked in ComboBox11.
    ''' subDrawGraph relies on the ComboBox8 text written here to find its horse number.
    ''' </summary>
    Public Sub subWriteGraphGrid(ByVal tarRno As Integer)
        ''*************************************************************************
        ''*[名称]          掲示板表示
        ''*************************************************************************
        Dim column As Integer
        Dim i As Integer
        Dim j As Integer
        Dim haba As Integer
        Dim timeNo As Integer
        Dim tankei As Integer

        Dim bitMap2 As Bitmap
        Dim gra2 As Graphics
        Dim pen1 As Pen
        Dim graSpace As Single
        Dim graX As Single
        Dim graY As Single
        Dim gra2Font As Font

        If booKanri = False Then On Error GoTo Err_Handle


        ' R_date and the ComboBox11 time text are combined into a full date-time with seconds 00.
        ' F_calTimeNo then turns it into the time index used to read zyuniTansyo below.
        timeNo = F_calTimeNo(CDate(Format(R_date, "yyyy/MM/dd " & frm01Main.ComboBox11.Text & ":00")))


        ' The grid is hidden while it is rebuilt and shown again after the runner loop.
        frm01Main.DataGridView2.Visible = False

        ' There is one row per runner, R_tousuu(0, tarRno) of them, plus a spare row the loop
        ' below leaves blank. The four columns are frame, number, name and the 人気 value.
        frm01Main.DataGridView2.RowCount = R_tousuu(0, tarRno) + 1
        frm01Main.DataGridView2.ColumnCount = 4
        frm01Main.DataGridView2.RowHeadersVisible = False
        frm01Main.DataGridView2.EnableHeadersVisualStyles = False
        frm01Main.DataGridView2.BorderStyle = System.Windows.Forms.BorderStyle.None


        ' Every cell is blanked first, so text from an earlier fill does not remain in rows that
        ' are reused.
        For i = 0 To frm01Main.DataGridView2.Columns.Count - 1
            For j = 0 To frm01Main.DataGridView2.Rows.Count - 1
                frm01Main.DataGridView2.Item(i, j).Value = ""

            Next
        Next

        ''バックカラー初期設定
        For j = 0 To frm01Main.DataGridView2.Rows.Count - 1
            ' Column 0 is reset to black on white for every row, including the spare one, before
            ' frame colours are applied.
            frm01Main.DataGridView2.Item(0, j).Style.BackColor = Color.White
            frm01Main.DataGridView2.Item(0, j).Style.ForeColor = Color.Black
        Next



        haba = 20
        ' Runner j, which is 1-based, goes to row j - 1. Column widths and alignments are
        ' reapplied on each pass with the same values.
        For j = 1 To R_tousuu(0, tarRno)
            column = 0
            frm01Main.DataGridView2.Columns.Item(column).Width = haba - 2
            frm01Main.DataGridView2.Columns.Item(column).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ' Column 0 is coloured by the U_waku value 1 to 8; any other value keeps the white
            ' background set above.
            Select Case U_waku(j)
                Case 1
                    frm01Main.DataGridView2.Item(0, j - 1).Style.BackColor = Color.White
                    frm01Main.DataGridView2.Item(column, j - 1).Style.ForeColor = Color.Black

                Case 2
                    frm01Main.DataGridView2.Item(column, j - 1).Style.BackColor = Color.Black
                    frm01Main.DataGridView2.Item(column, j - 1).Style.ForeColor = Color.White

                Case 3
                    frm01Main.DataGridView2.Item(column, j - 1).Style.BackColor = Color.Red
                    frm01Main.DataGridView2.Item(column, j - 1).Style.ForeColor = Color.Black

                Case 4
                    frm01Main.DataGridView2.Item(column, j - 1).Style.BackColor = Color.LightBlue
                    frm01Main.DataGridView2.Item(column, j - 1).Style.ForeColor = Color.Black

                Case 5
                    frm01Main.DataGridView2.Item(column, j - 1).Style.BackColor = Color.LightYellow
                    frm01Main.DataGridView2.Item(column, j - 1).Style.ForeColor = Color.Black

                Case 6
                    frm01Main.DataGridView2.Item(column, j - 1).Style.BackColor = Color.LightGreen
                    frm01Main.DataGridView2.Item(column, j - 1).Style.ForeColor = Color.Black

                Case 7
                    frm01Main.DataGridView2.Item(column, j - 1).Style.BackColor = Color.Orange
                    frm01Main.DataGridView2.Item(column, j - 1).Style.ForeColor = Color.Black

                Case 8
                    frm01Main.DataGridView2.Item(column, j - 1).Style.BackColor = Color.Pink
                    frm01Main.DataGridView2.Item(column, j - 1).Style.ForeColor = Color.Black

            End Select

            ' The "##" format prints nothing for 0, so a zero U_waku or zero 人気 value gives an
            ' empty cell.
            frm01Main.DataGridView2.Item(column, j - 1).Value = Format(U_waku(j), "##")
            column = column + 1
            frm01Main.DataGridView2.Columns.Item(column).Width = haba + 4
            frm01Main.DataGridView2.Columns.Item(column).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            frm01Main.DataGridView2.Item(column, j - 1).Value = Format(j, "##")
            column = column + 1
            frm01Main.DataGridView2.Columns.Item(column).Width = 90
            frm01Main.DataGridView2.Columns.Item(column).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            frm01Main.DataGridView2.Columns.Item(column).DefaultCellStyle.Font = New System.Drawing.Font("ＭＳ ゴシック", 8, System.Drawing.FontStyle.Regular)
            frm01Main.DataGridView2.Item(column, j - 1).Value = U_name(j)
            column = column + 1
            frm01Main.DataGridView2.Columns.Item(column).HeaderText = "人気"

            frm01Main.DataGridView2.Columns.Item(column).Width = haba + 5
            frm01Main.DataGridView2.Columns.Item(column).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ' The 人気 column reads zyuniTansyo at the timeNo derived from ComboBox11, so the grid
            ' reflects that moment rather than the newest index.
            frm01Main.DataGridView2.Item(column, j - 1).Value = Format(zyuniTansyo(j, timeNo), "##")
            column = column + 1

        Next

        frm01Main.DataGridView2.Visible = True


        ''強調表示用選択コンボボックス設定
        frm01Main.ComboBox8.Items.Clear()

        Dim labelText As String
        ''-------------------------------------------------------------------------
        ''コンボボックス馬番選択
        ''-------------------------------------------------------------------------
        For i = 1 To R_tousuu(0, tarRno)
            ' Each item starts with the two-digit horse number, which subDrawGraph and the
            ' highlight step below read back with Mid(..., 1, 2). For example, horse 5 with 人気
            ' value 2 becomes "05番2人気" followed by the name.
            labelText = Format(i, "00") & "番"
            labelText = labelText & Format(zyuniTansyo(i, timeNo), "0") & "人気"
            labelText = labelText & U_name(i)
            frm01Main.ComboBox8.Items.Add(labelText)

            ' The runner whose 人気 value is 1 at timeNo becomes the selected entry; if several have
            ' 1, the last one wins.
            If zyuniTansyo(i, timeNo) = 1 Then
                frm01Main.ComboBox8.Text = labelText
            End If

        Next

        ' With no 人気 value of 1, the first runner is selected instead. As long as there is at
        ' least one runner, ComboBox8 starts with a horse number.
        If frm01Main.ComboBox8.Text = "" Then
            frm01Main.ComboBox8.SelectedIndex = 0

        End If

        ''-------------------------------------------------------------------------
        ''選択馬をハイライト
        ''-------------------------------------------------------------------------
        For i = 1 To R_tousuu(0, R_no)
            ' Columns 1 to 3 are reset to white for as many rows as R_tousuu(0, R_no) gives,
            ' before the selected horse is marked.
            For j = 1 To 3
                frm01Main.DataGridView2.Item(j, i - 1).Style.BackColor = Color.White
            Next
        Next

        ' tankei is the horse number of the ComboBox8 selection. Its row, tankei - 1, is painted
        ' light blue in columns 1 to 3, leaving the frame colour in column 0, and becomes the
        ' current cell.
        tankei = CInt(Mid(frm01Main.ComboBox8.Text, 1, 2))
        For j = 1 To 3
            frm01Main.DataGridView2.Item(j, tankei - 1).Style.BackColor = Color.LightBlue
        Next

        ''-------------------------------------------------------------------------
        ''DataGridView2のカレント設定
        ''-------------------------------------------------------------------------
        frm01Main.DataGridView2.CurrentCell = frm01Main.DataGridView2.Item(1, tankei - 1)

        ' The selector, buttons and series combo are revealed only now that the grid and ComboBox8
        ' hold data.
        frm01Main.ComboBox8.Visible = True
        frm01Main.Label7.Visible = True
        frm01Main.Button1.Visible = True
        frm01Main.Button2.Visible = True
        frm01Main.Button3.Visible = True
        frm01Main.Button4.Visible = True
        frm01Main.ComboBox7.Visible = True
        frm01Main.Label6.Visible = True
        ' ComboBox9, which picks the emphasised series, and its label appear only in the
        ' all-bet-types view. PictureBox2 is hidden again at the end of this routine.
        If frm01Main.ComboBox7.Text = "全式別一覧(単一馬)" Then
            frm01Main.ComboBox9.Visible = True
            frm01Main.Label8.Visible = True
            frm01Main.PictureBox2.Visible = True
        End If


        ''-------------------------------------------------------------------------
        ''番号解説コメント
        ''-------------------------------------------------------------------------
        bitMap2 = New Bitmap(frm01Main.PictureBox2.Width, frm01Main.PictureBox2.Height)
        ' The legend is drawn into its own bitmap sized to PictureBox2. Each entry is a 40 px line
        ' with a dot at its midpoint and the bet type name to its right, laid out on rows y 10 and
        ' 30 and columns x 0, 80, 160 and 240.
        gra2 = Graphics.FromImage(bitMap2)
        pen1 = New Pen(Color.Blue, 2)
        ' graSpace is the legend dot diameter, 8 px, and subtracting half of it centres the dot at
        ' graX + 20.
        graSpace = 8
        gra2Font = New System.Drawing.Font("MS UI Gothic", 10, System.Drawing.FontStyle.Bold)
        graX = 0
        graY = 10

        ' These colours mirror the series colours in subDrawGraph, and this legend is the only key
        ' to them, so both must change together.
        gra2.DrawLine(pen1, graX, graY, graX + 40, graY)
        gra2.FillEllipse(Brushes.Blue, 20 - graSpace / 2 + graX, graY - graSpace / 2, graSpace, graSpace)
        gra2.DrawString("単勝", gra2Font, Brushes.Blue, graX + 40, graY - 5)

        graX = 0
        graY = 30
        pen1 = New Pen(Color.Gray, 2)
        gra2.DrawLine(pen1, graX, graY, graX + 40, graY)
        gra2.FillEllipse(Brushes.Gray, 20 - graSpace / 2 + graX, graY - graSpace / 2, graSpace, graSpace)
        gra2.DrawString("複勝", gra2Font, Brushes.Gray, graX + 40, graY - 5)

        graX = 80
        graY = 10
        pen1 = New Pen(Color.Red, 2)
        gra2.DrawLine(pen1, graX, graY, graX + 40, graY)
        gra2.FillEllipse(Brushes.Red, 20 - graSpace / 2 + graX, graY - graSpace / 2, graSpace, graSpace)
        gra2.DrawString("馬複", gra2Font, Brushes.Red, graX + 40, graY - 5)

        graX = 80
        graY = 30
        pen1 = New Pen(Color.SkyBlue, 2)
        gra2.DrawLine(pen1, graX, graY, graX + 40, graY)
        gra2.FillEllipse(Brushes.SkyBlue, 20 - graSpace / 2 + graX, graY - graSpace / 2, graSpace, graSpace)
        gra2.DrawString("馬単", gra2Font, Brushes.SkyBlue, graX + 40, graY - 5)

        graX = 160
        graY = 10
        pen1 = New Pen(Color.Yellow, 2)
        gra2.DrawLine(pen1, graX, graY, graX + 40, graY)
        gra2.FillEllipse(Brushes.Yellow, 20 - graSpace / 2 + graX, graY - graSpace / 2, graSpace, graSpace)
        ' The ワイド label is written in Olive while its line and dot stay Yellow.
        gra2.DrawString("ワイド", gra2Font, Brushes.Olive, graX + 40, graY - 5)

        graX = 240
        graY = 10
        pen1 = New Pen(Color.Green, 2)
        gra2.DrawLine(pen1, graX, graY, graX + 40, graY)
        gra2.FillEllipse(Brushes.Green, 20 - graSpace / 2 + graX, graY - graSpace / 2, graSpace, graSpace)
        gra2.DrawString("三連複", gra2Font, Brushes.Green, graX + 40, graY - 5)

        graX = 240
        graY = 30
        pen1 = New Pen(Color.Orange, 2)
        gra2.DrawLine(pen1, graX, graY, graX + 40, graY)
        gra2.FillEllipse(Brushes.Orange, 20 - graSpace / 2 + graX, graY - graSpace / 2, graSpace, graSpace)
        gra2.DrawString("三連単", gra2Font, Brushes.Orange, graX + 40, graY - 5)

        graX = 320
        graY = 10
        ' The last entry is a two-line hint in a smaller 9 pt regular font at x 325.
        gra2Font = New System.Drawing.Font("MS UI Gothic", 9, System.Drawing.FontStyle.Regular)
        gra2.DrawString("凡例クリックで" & vbNewLine & "強調式別選択", gra2Font, Brushes.Black, graX + 5, graY - 5)

        pen1.Dispose()
        gra2.Dispose()

        ''----------------------------------------------------------------------------------------
        ''　フレームへ表示
        ''----------------------------------------------------------------------------------------
        frm01Main.PictureBox2.Image = bitMap2
        ' PictureBox2 ends hidden in every view, and subDrawGraph shows it again in the
        ' all-bet-types view. PictureBox1 is made visible for the chart.
        frm01Main.PictureBox2.Visible = False
        frm01Main.PictureBox1.Visible = True


        Exit Sub

        ''--------------------------------------------------------------------------------
        ''▼▼▼エラー処理ルーチン▼▼▼
        ''--------------------------------------------------------------------------------
Err_Handle:
        ' Clearing the handler means a failure while showing this message is not caught again by
        ' this routine.
        On Error GoTo 0
        MsgBox("Error-subWriteGraphGrid")
    End Sub
End Module
