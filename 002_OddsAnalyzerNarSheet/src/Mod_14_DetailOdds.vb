''' <summary>
''' Shows a small popup grid of detailed odds for one runner number, picked by the column the caller
''' reports. It covers win and place for every runner, or quinella, exacta or wide pairings of that
''' runner with each other runner. subDetailOddsStart picks a builder by column and then moves the
''' form beside the mouse pointer. Each builder hides the grid, sizes and styles it, clears it with
''' pGridInitial, fills rows from module-level arrays bounded by R_tousuu(0, R_no), and shows it
''' again. All builders write into the one default instance of frm04DetailOdds, so leftovers from an
''' earlier popup are reset before refilling.
''' </summary>
Module Mod_14_DetailOdds

    ''' <summary>
    ''' tarNo is the runner the popup centres on and tarCol selects the bet type. Columns 3–7, 8–9,
    ''' 10–11 and 12–13 each map to one builder. Above 13 the form is closed with a message. Below 3
    ''' nothing is built, but the form is still repositioned.
    ''' </summary>
    Public Sub subDetailOddsStart(ByVal tarNo As Integer, ByVal tarCol As Integer)
        Select Case tarCol
            Case 3, 4, 5, 6, 7 '単複
                frm04DetailOdds.Show()
                frm04DetailOdds.Activate()
                pDetailOddsTansyo(tarNo)
            Case 8, 9 '馬複
                frm04DetailOdds.Show()
                frm04DetailOdds.Activate()
                pDetailOddsUmaHuku(tarNo)
            Case 10, 11 '馬単
                frm04DetailOdds.Show()
                frm04DetailOdds.Activate()
                pDetailOddsUmaTan(tarNo)
            Case 12, 13 'ワイド
                frm04DetailOdds.Show()
                frm04DetailOdds.Activate()
                pDetailOddsWide(tarNo)
            ' Columns past 13 are the trio-type bets, which have no detail view, so the form is
            ' closed instead of filled.
            Case Is > 13
                frm04DetailOdds.Close()
                MsgBox("詳細オッズ表示は現在の所、三連系には対応していません")
        End Select
        ' This runs after the Select for every column value, so the popup sits 30 pixels right of
        ' the pointer in screen coordinates.
        frm04DetailOdds.Location = New System.Drawing.Point(System.Windows.Forms.Control.MousePosition.X + 30, System.Windows.Forms.Control.MousePosition.Y)
    End Sub

    ''' <summary>
    ''' Wide view: one row per other runner, showing the pair and its low–high odds range. It leaves
    ''' one spare row at the end.
    ''' </summary>
    Private Sub pDetailOddsWide(ByVal tarNo As Integer)
        frm04DetailOdds.DataGridView1.Visible = False
        ' There is one row per runner, but the target is skipped, so only R_tousuu(0, R_no) − 1
        ' rows get filled. The last row stays blank from pGridInitial.
        frm04DetailOdds.DataGridView1.RowCount = R_tousuu(0, R_no)
        frm04DetailOdds.DataGridView1.ColumnCount = 2
        frm04DetailOdds.DataGridView1.RowHeadersVisible = False
        frm04DetailOdds.DataGridView1.ColumnHeadersVisible = True 'ヘダー表示
        frm04DetailOdds.DataGridView1.EnableHeadersVisualStyles = False 'ヘッダーの外観は標準スタイルを使わない
        frm04DetailOdds.DataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        frm04DetailOdds.DataGridView1.ColumnHeadersDefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        frm04DetailOdds.DataGridView1.ColumnHeadersDefaultCellStyle.Font = New System.Drawing.Font("ＭＳ ゴシック", 9, System.Drawing.FontStyle.Regular)

        'Column位置関連
        frm04DetailOdds.DataGridView1.Columns(0).Width = 45
        frm04DetailOdds.DataGridView1.Columns(0).DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        frm04DetailOdds.DataGridView1.Columns(1).Width = 80
        frm04DetailOdds.DataGridView1.Columns(1).DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        frm04DetailOdds.DataGridView1.Columns(1).HeaderText = "Odds"

        ' Clearing happens after resizing, so every cell of the new two-column layout starts empty
        ' with white background and black text.
        Call pGridInitial()

        Dim minNo As Integer
        Dim maxNo As Integer
        Dim i As Integer = 0
        For tmpNo As Integer = 1 To R_tousuu(0, R_no)
            ' The target runner is not paired with itself, and i advances only here, so rows stay
            ' contiguous. Example with tarNo = 3 and five runners: rows 0–3 are 1-3, 2-3, 3-4,
            ' 3-5, and row 4 is blank.
            If tmpNo <> tarNo Then
                ' oddsWide is indexed with the smaller number first, so the pair is ordered before
                ' lookup. The label follows the same order.
                If tmpNo < tarNo Then
                    minNo = tmpNo
                    maxNo = tarNo
                Else
                    maxNo = tmpNo
                    minNo = tarNo
                End If
                frm04DetailOdds.DataGridView1.Item(0, i).Value = minNo & "-" & maxNo
                ' Index 1 and index 2 of the third dimension are shown as "low-high", each with
                ' one decimal, e.g. 2.3 and 4.1 give "2.3-4.1".
                Dim tmp01 As String = Format(oddsWide(minNo, maxNo, 1), "#0.0") & "-" & Format(oddsWide(minNo, maxNo, 2), "#0.0")
                frm04DetailOdds.DataGridView1.Item(1, i).Value = tmp01
                i = i + 1
            End If
        Next
        frm04DetailOdds.DataGridView1.Visible = True
    End Sub

    ''' <summary>
    ''' Win/place view: every runner gets a row, including tarNo, which this method does not use.
    ''' Each row has its number on a frame-colour background, the win odds, and the place odds
    ''' range.
    ''' </summary>
    Private Sub pDetailOddsTansyo(ByVal tarNo As Integer)
        ' Clearing runs before the grid is resized here, so it acts on whatever row and column
        ' counts the previous popup left.
        Call pGridInitial()

        frm04DetailOdds.DataGridView1.Visible = False
        ' One row more than the runner count is allocated. Rows 0 to N−1 are filled, so the extra
        ' row keeps whatever pGridInitial or the row template gives it.
        frm04DetailOdds.DataGridView1.RowCount = R_tousuu(0, R_no) + 1
        frm04DetailOdds.DataGridView1.ColumnCount = 3
        frm04DetailOdds.DataGridView1.RowHeadersVisible = False
        frm04DetailOdds.DataGridView1.ColumnHeadersVisible = True 'ヘダー表示
        frm04DetailOdds.DataGridView1.EnableHeadersVisualStyles = False 'ヘッダーの外観は標準スタイルを使わない
        frm04DetailOdds.DataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        frm04DetailOdds.DataGridView1.ColumnHeadersDefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        frm04DetailOdds.DataGridView1.ColumnHeadersDefaultCellStyle.Font = New System.Drawing.Font("ＭＳ ゴシック", 9, System.Drawing.FontStyle.Regular)

        'Column位置関連
        frm04DetailOdds.DataGridView1.Columns(0).Width = 45
        frm04DetailOdds.DataGridView1.Columns(0).DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        frm04DetailOdds.DataGridView1.Columns(1).Width = 50
        frm04DetailOdds.DataGridView1.Columns(1).DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        frm04DetailOdds.DataGridView1.Columns(1).HeaderText = "単"
        frm04DetailOdds.DataGridView1.Columns(2).Width = 80
        frm04DetailOdds.DataGridView1.Columns(2).DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        frm04DetailOdds.DataGridView1.Columns(2).HeaderText = "複"

        Dim i As Integer = 0
        For tmpNo As Integer = 1 To R_tousuu(0, R_no)
            frm04DetailOdds.DataGridView1.Item(0, i).Value = tmpNo
            ' U_waku maps a runner number to its frame, 1 to 8. Any other value leaves the cell
            ' colours untouched.
            Select Case U_waku(tmpNo)
                Case 1 '白
                    frm04DetailOdds.DataGridView1.Item(0, i).Style.BackColor = System.Drawing.Color.White
                    frm04DetailOdds.DataGridView1.Item(0, i).Style.ForeColor = System.Drawing.Color.Black
                Case 2 '黒
                    frm04DetailOdds.DataGridView1.Item(0, i).Style.BackColor = System.Drawing.Color.Black
                    frm04DetailOdds.DataGridView1.Item(0, i).Style.ForeColor = System.Drawing.Color.White
                Case 3 '赤
                    frm04DetailOdds.DataGridView1.Item(0, i).Style.BackColor = System.Drawing.Color.Red
                    frm04DetailOdds.DataGridView1.Item(0, i).Style.ForeColor = System.Drawing.Color.Black
                Case 4 '青
                    frm04DetailOdds.DataGridView1.Item(0, i).Style.BackColor = System.Drawing.Color.LightBlue
                    frm04DetailOdds.DataGridView1.Item(0, i).Style.ForeColor = System.Drawing.Color.Black
                Case 5 '黄
                    frm04DetailOdds.DataGridView1.Item(0, i).Style.BackColor = System.Drawing.Color.LightYellow
                    frm04DetailOdds.DataGridView1.Item(0, i).Style.ForeColor = System.Drawing.Color.Black
                Case 6 '緑
                    frm04DetailOdds.DataGridView1.Item(0, i).Style.BackColor = System.Drawing.Color.LightGreen
                    frm04DetailOdds.DataGridView1.Item(0, i).Style.ForeColor = System.Drawing.Color.Black
                Case 7 '橙
                    frm04DetailOdds.DataGridView1.Item(0, i).Style.BackColor = System.Drawing.Color.Orange
                    frm04DetailOdds.DataGridView1.Item(0, i).Style.ForeColor = System.Drawing.Color.Black
                Case 8 'パステル
                    frm04DetailOdds.DataGridView1.Item(0, i).Style.BackColor = System.Drawing.Color.Pink
                    frm04DetailOdds.DataGridView1.Item(0, i).Style.ForeColor = System.Drawing.Color.Black
            End Select
            ' Win odds are read at time index LastTimeNo, i.e. the latest snapshot column of
            ' oddsTansyo.
            frm04DetailOdds.DataGridView1.Item(1, i).Value = Format(oddsTansyo(tmpNo, LastTimeNo), "#0.0")
            ' Place odds are a range stored as index 1 and index 2, shown as "low-high" with one
            ' decimal each.
            frm04DetailOdds.DataGridView1.Item(2, i).Value = Format(oddsHukusyo(tmpNo, 1), "#0.0") & "-" & Format(oddsHukusyo(tmpNo, 2), "#0.0")
            i = i + 1
        Next
        frm04DetailOdds.DataGridView1.Visible = True
    End Sub

    ''' <summary>
    ''' Exacta view: tarNo is always the first runner and each other runner the second. minNo and
    ''' maxNo hold first and second, not smaller and larger. Besides the odds, it shows a rate
    ''' implied by the odds and its difference from a rate built from win ratios.
    ''' </summary>
    Private Sub pDetailOddsUmaTan(ByVal tarNo As Integer)
        frm04DetailOdds.DataGridView1.Visible = False
        ' One row per runner, with tarNo skipped, so the last row stays blank after pGridInitial.
        frm04DetailOdds.DataGridView1.RowCount = R_tousuu(0, R_no)
        frm04DetailOdds.DataGridView1.ColumnCount = 4
        frm04DetailOdds.DataGridView1.RowHeadersVisible = False
        frm04DetailOdds.DataGridView1.ColumnHeadersVisible = True 'ヘダー表示
        frm04DetailOdds.DataGridView1.EnableHeadersVisualStyles = False 'ヘッダーの外観は標準スタイルを使わない
        frm04DetailOdds.DataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        frm04DetailOdds.DataGridView1.ColumnHeadersDefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        frm04DetailOdds.DataGridView1.ColumnHeadersDefaultCellStyle.Font = New System.Drawing.Font("ＭＳ ゴシック", 9, System.Drawing.FontStyle.Regular)

        'Column位置関連
        frm04DetailOdds.DataGridView1.Columns(0).Width = 45
        frm04DetailOdds.DataGridView1.Columns(0).DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        frm04DetailOdds.DataGridView1.Columns(1).Width = 50
        frm04DetailOdds.DataGridView1.Columns(1).DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        frm04DetailOdds.DataGridView1.Columns(1).HeaderText = "Odds"
        frm04DetailOdds.DataGridView1.Columns(2).Width = 50
        frm04DetailOdds.DataGridView1.Columns(2).DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        frm04DetailOdds.DataGridView1.Columns(2).HeaderText = " 率"
        frm04DetailOdds.DataGridView1.Columns(3).Width = 50
        frm04DetailOdds.DataGridView1.Columns(3).DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        frm04DetailOdds.DataGridView1.Columns(3).HeaderText = " 差"

        Call pGridInitial()

        Dim minNo As Integer
        Dim maxNo As Integer
        Dim i As Integer = 0
        For tmpNo As Integer = 1 To R_tousuu(0, R_no)
            If tmpNo <> tarNo Then
                ' The pair is not sorted because exacta order matters. With tarNo = 5, the rows
                ' read 5-1, 5-2, 5-3, …
                maxNo = tmpNo
                minNo = tarNo
                frm04DetailOdds.DataGridView1.Item(0, i).Value = minNo & "-" & maxNo
                frm04DetailOdds.DataGridView1.Item(1, i).Value = Format(oddsUmaTan(minNo, maxNo), "#0.0")

                ' When the odds are not positive, the rate and difference cells stay blank and
                ' keep the white/black style from pGridInitial.
                If oddsUmaTan(minNo, maxNo) > 0 Then
                    ' This is the odds-implied rate, 0.738 divided by the odds less 0.1. Example:
                    ' odds 10.1 give 0.738 / 10 = 0.0738, shown as 7.38.
                    Dim tmpRitu As Single = 0.738 / (oddsUmaTan(minNo, maxNo) - 0.1)
                    frm04DetailOdds.DataGridView1.Item(2, i).Value = Format(tmpRitu * 100, "#0.00")
                    ' This estimates the chance of the exact order from win ratios: the first
                    ' runner's ratio times the second runner's ratio renormalised over the rest.
                    ' Example: ratios 0.2 and 0.1 give 0.2 × 0.1 / 0.8 = 0.025. The difference is
                    ' then 0.0738 − 0.025 = 0.0488, shown as 4.88.
                    Dim tmpSa As Single = rituTansyo(minNo, LastTimeNo) * (rituTansyo(maxNo, LastTimeNo) / (1 - rituTansyo(minNo, LastTimeNo)))
                    frm04DetailOdds.DataGridView1.Item(3, i).Value = Format((tmpRitu - tmpSa) * 100, "#0.00")
                    ' The difference is read back from the formatted cell text, so the colour
                    ' thresholds compare the two-decimal percentage value actually displayed.
                    Dim tmpData As Single = frm04DetailOdds.DataGridView1.Item(3, i).Value
                    ' Bands for exacta are ±1 strong and ±0.3 mild, in percentage points. Negative
                    ' bands are reddish and positive bands are bluish. Example: 4.88 falls in the
                    ' strong-positive DarkBlue band.
                    If tmpData <= -1 Then '特大負方向
                        frm04DetailOdds.DataGridView1.Item(3, i).Style.BackColor = System.Drawing.Color.Red
                        frm04DetailOdds.DataGridView1.Item(3, i).Style.ForeColor = System.Drawing.Color.White
                    ElseIf tmpData <= -0.3 Then 'やや負方向
                        frm04DetailOdds.DataGridView1.Item(3, i).Style.BackColor = System.Drawing.Color.MistyRose
                        frm04DetailOdds.DataGridView1.Item(3, i).Style.ForeColor = System.Drawing.Color.Black
                    ElseIf tmpData >= 1 Then '特大正方向
                        frm04DetailOdds.DataGridView1.Item(3, i).Style.BackColor = System.Drawing.Color.DarkBlue
                        frm04DetailOdds.DataGridView1.Item(3, i).Style.ForeColor = System.Drawing.Color.White
                    ElseIf tmpData >= 0.3 Then 'やや正方向
                        frm04DetailOdds.DataGridView1.Item(3, i).Style.BackColor = System.Drawing.Color.LightSkyBlue
                        frm04DetailOdds.DataGridView1.Item(3, i).Style.ForeColor = System.Drawing.Color.Black
                    Else
                        frm04DetailOdds.DataGridView1.Item(3, i).Style.BackColor = System.Drawing.Color.White
                        frm04DetailOdds.DataGridView1.Item(3, i).Style.ForeColor = System.Drawing.Color.Black
                    End If
                End If
                i = i + 1
            End If
        Next
        frm04DetailOdds.DataGridView1.Visible = True
    End Sub

    ''' <summary>
    ''' Quinella view: same layout as exacta, but the pair is unordered. Its win-ratio rate adds
    ''' both finishing orders.
    ''' </summary>
    Private Sub pDetailOddsUmaHuku(ByVal tarNo As Integer)
        frm04DetailOdds.DataGridView1.Visible = False
        frm04DetailOdds.DataGridView1.RowCount = R_tousuu(0, R_no)
        frm04DetailOdds.DataGridView1.ColumnCount = 4
        frm04DetailOdds.DataGridView1.RowHeadersVisible = False
        frm04DetailOdds.DataGridView1.ColumnHeadersVisible = True 'ヘダー表示
        frm04DetailOdds.DataGridView1.EnableHeadersVisualStyles = False 'ヘッダーの外観は標準スタイルを使わない
        frm04DetailOdds.DataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        frm04DetailOdds.DataGridView1.ColumnHeadersDefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        frm04DetailOdds.DataGridView1.ColumnHeadersDefaultCellStyle.Font = New System.Drawing.Font("ＭＳ ゴシック", 9, System.Drawing.FontStyle.Regular)

        'Column位置関連
        frm04DetailOdds.DataGridView1.Columns(0).Width = 45
        frm04DetailOdds.DataGridView1.Columns(0).DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        frm04DetailOdds.DataGridView1.Columns(1).Width = 50
        frm04DetailOdds.DataGridView1.Columns(1).DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        frm04DetailOdds.DataGridView1.Columns(1).HeaderText = "Odds"
        frm04DetailOdds.DataGridView1.Columns(2).Width = 50
        frm04DetailOdds.DataGridView1.Columns(2).DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        frm04DetailOdds.DataGridView1.Columns(2).HeaderText = " 率"
        frm04DetailOdds.DataGridView1.Columns(3).Width = 50
        frm04DetailOdds.DataGridView1.Columns(3).DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        frm04DetailOdds.DataGridView1.Columns(3).HeaderText = " 差"

        Call pGridInitial()

        Dim minNo As Integer
        Dim maxNo As Integer
        Dim i As Integer = 0
        For tmpNo As Integer = 1 To R_tousuu(0, R_no)
            If tmpNo <> tarNo Then
                ' The pair is ordered smaller-first, because oddsUmaHuku is indexed that way and
                ' the label follows the same order.
                If tmpNo < tarNo Then
                    minNo = tmpNo
                    maxNo = tarNo
                Else
                    maxNo = tmpNo
                    minNo = tarNo
                End If
                frm04DetailOdds.DataGridView1.Item(0, i).Value = minNo & "-" & maxNo
                frm04DetailOdds.DataGridView1.Item(1, i).Value = Format(oddsUmaHuku(minNo, maxNo), "#0.0")
                If oddsUmaHuku(minNo, maxNo) > 0 Then
                    ' This uses the same odds-implied rate as exacta. Example: odds 20.1 give
                    ' 0.738 / 20 = 0.0369, shown as 3.69.
                    Dim tmpRitu As Single = 0.738 / (oddsUmaHuku(minNo, maxNo) - 0.1)
                    frm04DetailOdds.DataGridView1.Item(2, i).Value = Format(tmpRitu * 100, "#0.00")
                    ' This sums the two ordered estimates. Example: ratios 0.2 for minNo and 0.1
                    ' for maxNo give 0.2 × 0.1 / 0.8 + 0.1 × 0.2 / 0.9 ≈ 0.025 + 0.0222 = 0.0472.
                    ' With 0.0369 from the odds, the difference is −1.03.
                    Dim tmpSa As Single = rituTansyo(minNo, LastTimeNo) * (rituTansyo(maxNo, LastTimeNo) / (1 - rituTansyo(minNo, LastTimeNo))) + rituTansyo(maxNo, LastTimeNo) * (rituTansyo(minNo, LastTimeNo) / (1 - rituTansyo(maxNo, LastTimeNo)))
                    frm04DetailOdds.DataGridView1.Item(3, i).Value = Format((tmpRitu - tmpSa) * 100, "#0.00")
                    Dim tmpData As Single = frm04DetailOdds.DataGridView1.Item(3, i).Value
                    ' Quinella bands are wider than exacta: ±3 strong and ±1 mild. Example: −1.03
                    ' is at or below −1 but above −3, so it gets MistyRose.
                    If tmpData <= -3 Then '特大負方向
                        frm04DetailOdds.DataGridView1.Item(3, i).Style.BackColor = System.Drawing.Color.Red
                        frm04DetailOdds.DataGridView1.Item(3, i).Style.ForeColor = System.Drawing.Color.White
                    ElseIf tmpData <= -1 Then 'やや負方向
                        frm04DetailOdds.DataGridView1.Item(3, i).Style.BackColor = System.Drawing.Color.MistyRose
                        frm04DetailOdds.DataGridView1.Item(3, i).Style.ForeColor = System.Drawing.Color.Black
                    ElseIf tmpData >= 3 Then '特大正方向
                        frm04DetailOdds.DataGridView1.Item(3, i).Style.BackColor = System.Drawing.Color.DarkBlue
                        frm04DetailOdds.DataGridView1.Item(3, i).Style.ForeColor = System.Drawing.Color.White
                    ElseIf tmpData >= 1 Then 'やや正方向
                        frm04DetailOdds.DataGridView1.Item(3, i).Style.BackColor = System.Drawing.Color.LightSkyBlue
                        frm04DetailOdds.DataGridView1.Item(3, i).Style.ForeColor = System.Drawing.Color.Black
                    Else
                        frm04DetailOdds.DataGridView1.Item(3, i).Style.BackColor = System.Drawing.Color.White
                        frm04DetailOdds.DataGridView1.Item(3, i).Style.ForeColor = System.Drawing.Color.Black
                    End If
                End If
                i = i + 1
            End If
        Next
        frm04DetailOdds.DataGridView1.Visible = True
    End Sub

    ''' <summary>
    ''' Resets every cell of the grid at its current size to an empty value with white background
    ''' and black text. This stops values and colours from an earlier popup showing through in rows
    ''' or columns the next builder leaves unfilled.
    ''' </summary>
    Private Sub pGridInitial()
        Dim i As Integer
        Dim ii As Integer
        ' Both loops use the live Rows and Columns counts, so the result depends on whether the
        ' caller has already resized the grid.
        For i = 0 To frm04DetailOdds.DataGridView1.Rows.Count - 1 Step 1
            For ii = 0 To frm04DetailOdds.DataGridView1.Columns.Count - 1 Step 1
                frm04DetailOdds.DataGridView1.Item(ii, i).Value = ""
                frm04DetailOdds.DataGridView1.Item(ii, i).Style.BackColor = System.Drawing.Color.White
                frm04DetailOdds.DataGridView1.Item(ii, i).Style.ForeColor = System.Drawing.Color.Black
            Next
        Next
    End Sub

End Module
