''' <summary>
''' Fetches one race's result page from the local-racing results site, scrapes the finishing order
''' and every payout into module-level variables, and shows them in three grids on frm01Main.
''' subKextukaStart drives the flow: it calls pReadWebKextuka, and only when that returns True does
''' it call pWriteKextukaGridHarai. The writer takes no arguments and reads cyakuUmaNo, strTansyo,
''' haraiTansyo, strhukusyo, haraihukusyo and the other payout variables, so it depends on the
''' reader having filled them first. The raw page arrives through GetHttpSSL in the shared strHtml.
''' Each routine installs its message-box error handler only when booKanri is False.
''' </summary>
Module Mod_11_Kextuka
    Public Sub subKextukaStart()

        ' When booKanri is True no handler is installed, so a runtime error here propagates to the
        ' caller instead of ending in the message box below.
        If booKanri = False Then On Error GoTo Err_Handler

        ' The read must run and succeed first, because the grid writer only copies the module
        ' variables that the read fills.
        If pReadWebKextuka(R_code(0, R_no)) = True Then
            pWriteKextukaGridHarai()
        Else
            ' This branch is also reached after pReadWebKextuka's own handler fires, because a
            ' Function that exits through its handler returns the default False; a parse error
            ' therefore shows two messages in a row.
            MsgBox("競走成績を読み込めません")
            Exit Sub
        End If

'通常馬券の入力パネル無効化
        frm01Main.Button5.Visible = False
        frm01Main.Button6.Visible = False
        frm01Main.Button7.Visible = False

        Exit Sub
        '
Err_Handler:
        ' The handler turns error trapping off before showing the message, so a second error
        ' inside it is not caught here.
        On Error GoTo 0
        MsgBox("Error-subKextukaStart")

    End Sub

    Private Sub pWriteKextukaGridHarai()

        If booKanri = False Then On Error GoTo Err_Handler

        Dim i As Integer
        Dim W_col As Integer
        Dim W_width As Single

        ' The grid stays hidden while its columns and cells are being set and is shown again only
        ' once every value is written.
        frm01Main.DataGridView5.Visible = False
        frm01Main.DataGridView5.BorderStyle = BorderStyle.None
        ' The layout is 3 rows by 15 columns, with five groups of label, combination and payout
        ' (win, place, quinella/exacta, wide, trio/trifecta). Columns 0 to 14 are addressed
        ' through the running W_col counter.
        frm01Main.DataGridView5.RowCount = 3
        frm01Main.DataGridView5.ColumnCount = 15
        frm01Main.DataGridView5.RowHeadersVisible = False
        frm01Main.DataGridView5.ColumnHeadersVisible = False
        frm01Main.DataGridView5.EnableHeadersVisualStyles = False
        ' W_width is the base width for payout columns. Here the win and place payout columns use
        ' W_width - 10 = 66, and the last column uses W_width + 23 = 99.
        W_width = 76

        W_col = 0
        ' Column 0 is the win label, so only row 0 is written; rows 1 and 2 of this column are
        ' never set.
        frm01Main.DataGridView5.Columns(W_col).Width = 38
        frm01Main.DataGridView5.Columns(W_col).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        frm01Main.DataGridView5.Item(W_col, 0).Value = "単勝"

        W_col = W_col + 1
        frm01Main.DataGridView5.Columns(W_col).Width = 25
        frm01Main.DataGridView5.Columns(W_col).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ' strTansyo holds the winning horse number exactly as scraped, as text.
        frm01Main.DataGridView5.Item(W_col, 0).Value = strTansyo

        W_col = W_col + 1
        frm01Main.DataGridView5.Columns(W_col).Width = W_width - 10
        frm01Main.DataGridView5.Columns(W_col).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ' Format adds a thousands separator and the yen suffix, so 1230 becomes "1,230円" and 0
        ' becomes "0円".
        frm01Main.DataGridView5.Item(W_col, 0).Value = Format(haraiTansyo, "#,##0円")

        W_col = W_col + 1
        frm01Main.DataGridView5.Columns(W_col).Width = 38
        frm01Main.DataGridView5.Columns(W_col).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        frm01Main.DataGridView5.Item(W_col, 0).Value = "複勝"

        W_col = W_col + 1
        frm01Main.DataGridView5.Columns(W_col).Width = 25
        frm01Main.DataGridView5.Columns(W_col).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ' All three place horse numbers are written unconditionally. strhukusyo(3) is already an
        ' empty string when the page lists only two place horses.
        frm01Main.DataGridView5.Item(W_col, 0).Value = strhukusyo(1)
        frm01Main.DataGridView5.Item(W_col, 1).Value = strhukusyo(2)
        frm01Main.DataGridView5.Item(W_col, 2).Value = strhukusyo(3)

        W_col = W_col + 1
        frm01Main.DataGridView5.Columns(W_col).Width = W_width - 10
        frm01Main.DataGridView5.Columns(W_col).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        frm01Main.DataGridView5.Item(W_col, 0).Value = Format(haraihukusyo(1), "#,##0円")
        frm01Main.DataGridView5.Item(W_col, 1).Value = Format(haraihukusyo(2), "#,##0円")
        ' The third row shows a payout only for a positive third place payout. Zero blanks that
        ' cell, which may still hold an earlier race's payout.
        If haraihukusyo(3) > 0 Then
            frm01Main.DataGridView5.Item(W_col, 2).Value = Format(haraihukusyo(3), "#,##0円")
        Else
            frm01Main.DataGridView5.Item(W_col, 2).Value = ""
        End If

        W_col = W_col + 1
        frm01Main.DataGridView5.Columns(W_col).Width = 38
        frm01Main.DataGridView5.Columns(W_col).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        ' Quinella sits in row 0 and exacta in row 1, so the next two columns pair up row for row
        ' with these labels.
        frm01Main.DataGridView5.Item(W_col, 0).Value = "馬複"
        frm01Main.DataGridView5.Item(W_col, 1).Value = "馬単"

        W_col = W_col + 1
        frm01Main.DataGridView5.Columns(W_col).Width = 50
        frm01Main.DataGridView5.Columns(W_col).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        frm01Main.DataGridView5.Item(W_col, 0).Value = strUmaHuku
        frm01Main.DataGridView5.Item(W_col, 1).Value = strUmaTan

        W_col = W_col + 1
        frm01Main.DataGridView5.Columns(W_col).Width = W_width
        frm01Main.DataGridView5.Columns(W_col).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ' haraiUmaHuku and haraiUmaTan line up with the rows of the "馬複" and "馬単" labels.
        frm01Main.DataGridView5.Item(W_col, 0).Value = Format(haraiUmaHuku, "#,##0円")
        frm01Main.DataGridView5.Item(W_col, 1).Value = Format(haraiUmaTan, "#,##0円")

        W_col = W_col + 1
        frm01Main.DataGridView5.Columns(W_col).Width = 38
        frm01Main.DataGridView5.Columns(W_col).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        ' Wide has a label only in row 0, while its combination and payout columns fill all three
        ' rows, one per wide pair.
        frm01Main.DataGridView5.Item(W_col, 0).Value = "Wide"

        W_col = W_col + 1
        frm01Main.DataGridView5.Columns(W_col).Width = 50
        frm01Main.DataGridView5.Columns(W_col).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        frm01Main.DataGridView5.Item(W_col, 0).Value = strWIde(1)
        frm01Main.DataGridView5.Item(W_col, 1).Value = strWIde(2)
        frm01Main.DataGridView5.Item(W_col, 2).Value = strWIde(3)

        W_col = W_col + 1
        frm01Main.DataGridView5.Columns(W_col).Width = W_width
        frm01Main.DataGridView5.Columns(W_col).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ' No positive-value test is applied here, unlike the third place payout, so every wide
        ' payout is shown as formatted.
        frm01Main.DataGridView5.Item(W_col, 0).Value = Format(haraiWIde(1), "#,##0円")
        frm01Main.DataGridView5.Item(W_col, 1).Value = Format(haraiWIde(2), "#,##0円")
        frm01Main.DataGridView5.Item(W_col, 2).Value = Format(haraiWIde(3), "#,##0円")

        W_col = W_col + 1
        frm01Main.DataGridView5.Columns(W_col).Width = 55
        frm01Main.DataGridView5.Columns(W_col).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        ' Trio goes in row 0 and trifecta in row 1; row 2 of this group is never written.
        frm01Main.DataGridView5.Item(W_col, 0).Value = "三連複"
        frm01Main.DataGridView5.Item(W_col, 1).Value = "三連単"

        W_col = W_col + 1
        frm01Main.DataGridView5.Columns(W_col).Width = 70
        frm01Main.DataGridView5.Columns(W_col).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        frm01Main.DataGridView5.Item(W_col, 0).Value = strSanrenHuku
        frm01Main.DataGridView5.Item(W_col, 1).Value = strSanrenTan

        W_col = W_col + 1
        ' With these widths DataGridView5's columns add up to 810 pixels, against 807 for
        ' DataGridView4, whose payout columns all use W_width.
        frm01Main.DataGridView5.Columns(W_col).Width = W_width + 23
        frm01Main.DataGridView5.Columns(W_col).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        frm01Main.DataGridView5.Item(W_col, 0).Value = Format(haraiSanrenHuku, "#,##0円")
        frm01Main.DataGridView5.Item(W_col, 1).Value = Format(haraiSanrenTan, "#,##0円")

        frm01Main.DataGridView5.Visible = True

        ' DataGridView4 gets the same 15-column content as DataGridView5. The differences are the
        ' widths of its win, place and last payout columns (all 76) and the extra test that blanks
        ' the third place horse number.
        frm01Main.DataGridView4.Visible = False
        frm01Main.DataGridView4.BorderStyle = BorderStyle.None
        frm01Main.DataGridView4.RowCount = 3
        frm01Main.DataGridView4.ColumnCount = 15
        frm01Main.DataGridView4.RowHeadersVisible = False
        frm01Main.DataGridView4.ColumnHeadersVisible = False
        frm01Main.DataGridView4.EnableHeadersVisualStyles = False

        W_col = 0
        frm01Main.DataGridView4.Columns(W_col).Width = 38
        frm01Main.DataGridView4.Columns(W_col).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        frm01Main.DataGridView4.Item(W_col, 0).Value = "単勝"

        W_col = W_col + 1
        frm01Main.DataGridView4.Columns(W_col).Width = 25
        frm01Main.DataGridView4.Columns(W_col).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        frm01Main.DataGridView4.Item(W_col, 0).Value = strTansyo

        W_col = W_col + 1
        ' At 76, this column is 10 wider than the matching column in DataGridView5.
        frm01Main.DataGridView4.Columns(W_col).Width = W_width
        frm01Main.DataGridView4.Columns(W_col).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        frm01Main.DataGridView4.Item(W_col, 0).Value = Format(haraiTansyo, "#,##0円")

        W_col = W_col + 1
        frm01Main.DataGridView4.Columns(W_col).Width = 38
        frm01Main.DataGridView4.Columns(W_col).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        frm01Main.DataGridView4.Item(W_col, 0).Value = "複勝"

        W_col = W_col + 1
        frm01Main.DataGridView4.Columns(W_col).Width = 25
        frm01Main.DataGridView4.Columns(W_col).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        frm01Main.DataGridView4.Item(W_col, 0).Value = strhukusyo(1)
        frm01Main.DataGridView4.Item(W_col, 1).Value = strhukusyo(2)
        ' This test keys off the payout rather than strhukusyo(3), so a zero third payout also
        ' clears a horse number left in that cell.
        If haraihukusyo(3) > 0 Then
            frm01Main.DataGridView4.Item(W_col, 2).Value = strhukusyo(3)
        Else
            frm01Main.DataGridView4.Item(W_col, 2).Value = ""
        End If

        W_col = W_col + 1
        frm01Main.DataGridView4.Columns(W_col).Width = W_width
        frm01Main.DataGridView4.Columns(W_col).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        frm01Main.DataGridView4.Item(W_col, 0).Value = Format(haraihukusyo(1), "#,##0円")
        frm01Main.DataGridView4.Item(W_col, 1).Value = Format(haraihukusyo(2), "#,##0円")
        ' Without this test a two-entry place result would show "0円" in the third row, because the
        ' reader stores 0 there.
        If haraihukusyo(3) > 0 Then
            frm01Main.DataGridView4.Item(W_col, 2).Value = Format(haraihukusyo(3), "#,##0円")
        Else
            frm01Main.DataGridView4.Item(W_col, 2).Value = ""
        End If

        W_col = W_col + 1
        frm01Main.DataGridView4.Columns(W_col).Width = 38
        frm01Main.DataGridView4.Columns(W_col).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        frm01Main.DataGridView4.Item(W_col, 0).Value = "馬複"
        frm01Main.DataGridView4.Item(W_col, 1).Value = "馬単"

        W_col = W_col + 1
        frm01Main.DataGridView4.Columns(W_col).Width = 50
        frm01Main.DataGridView4.Columns(W_col).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        frm01Main.DataGridView4.Item(W_col, 0).Value = strUmaHuku
        frm01Main.DataGridView4.Item(W_col, 1).Value = strUmaTan

        W_col = W_col + 1
        frm01Main.DataGridView4.Columns(W_col).Width = W_width
        frm01Main.DataGridView4.Columns(W_col).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        frm01Main.DataGridView4.Item(W_col, 0).Value = Format(haraiUmaHuku, "#,##0円")
        frm01Main.DataGridView4.Item(W_col, 1).Value = Format(haraiUmaTan, "#,##0円")

        W_col = W_col + 1
        frm01Main.DataGridView4.Columns(W_col).Width = 38
        frm01Main.DataGridView4.Columns(W_col).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        frm01Main.DataGridView4.Item(W_col, 0).Value = "Wide"

        W_col = W_col + 1
        frm01Main.DataGridView4.Columns(W_col).Width = 50
        frm01Main.DataGridView4.Columns(W_col).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        frm01Main.DataGridView4.Item(W_col, 0).Value = strWIde(1)
        frm01Main.DataGridView4.Item(W_col, 1).Value = strWIde(2)
        frm01Main.DataGridView4.Item(W_col, 2).Value = strWIde(3)

        W_col = W_col + 1
        frm01Main.DataGridView4.Columns(W_col).Width = W_width
        frm01Main.DataGridView4.Columns(W_col).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        frm01Main.DataGridView4.Item(W_col, 0).Value = Format(haraiWIde(1), "#,##0円")
        frm01Main.DataGridView4.Item(W_col, 1).Value = Format(haraiWIde(2), "#,##0円")
        frm01Main.DataGridView4.Item(W_col, 2).Value = Format(haraiWIde(3), "#,##0円")

        W_col = W_col + 1
        frm01Main.DataGridView4.Columns(W_col).Width = 55
        frm01Main.DataGridView4.Columns(W_col).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        frm01Main.DataGridView4.Item(W_col, 0).Value = "三連複"
        frm01Main.DataGridView4.Item(W_col, 1).Value = "三連単"

        W_col = W_col + 1
        frm01Main.DataGridView4.Columns(W_col).Width = 70
        frm01Main.DataGridView4.Columns(W_col).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        frm01Main.DataGridView4.Item(W_col, 0).Value = strSanrenHuku
        frm01Main.DataGridView4.Item(W_col, 1).Value = strSanrenTan

        W_col = W_col + 1
        ' This uses W_width (76) where DataGridView5 uses W_width + 23, so the two grids differ in
        ' total width by 23 - 10 - 10 = 3 pixels.
        frm01Main.DataGridView4.Columns(W_col).Width = W_width
        frm01Main.DataGridView4.Columns(W_col).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        frm01Main.DataGridView4.Item(W_col, 0).Value = Format(haraiSanrenHuku, "#,##0円")
        frm01Main.DataGridView4.Item(W_col, 1).Value = Format(haraiSanrenTan, "#,##0円")

        frm01Main.DataGridView4.Visible = True

        '成績パレル
        frm01Main.DataGridView6.Visible = False
        ' DataGridView6 is a 3 by 3 panel with one row per finishing place: place label, horse
        ' number on its frame colour, and horse name.
        frm01Main.DataGridView6.BorderStyle = BorderStyle.None
        frm01Main.DataGridView6.RowCount = 3
        frm01Main.DataGridView6.ColumnCount = 3
        frm01Main.DataGridView6.RowHeadersVisible = False
        frm01Main.DataGridView6.ColumnHeadersVisible = False
        frm01Main.DataGridView6.EnableHeadersVisualStyles = False
        ' The selection colours are set to white on black, so clicking a cell does not show the
        ' usual highlight; cells with their own BackColor still turn white while selected.
        frm01Main.DataGridView6.DefaultCellStyle().SelectionBackColor = Color.White
        frm01Main.DataGridView6.DefaultCellStyle().SelectionForeColor = Color.Black

        W_col = 0
        frm01Main.DataGridView6.Columns(W_col).Width = 30
        frm01Main.DataGridView6.Columns(W_col).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        ' Row i - 1 gets the label for place i, giving "1着", "2着" and "3着" in rows 0 to 2.
        For i = 1 To 3
            frm01Main.DataGridView6.Item(W_col, i - 1).Value = i & "着"
        Next

        W_col = W_col + 1
        frm01Main.DataGridView6.Columns(W_col).Width = 38
        frm01Main.DataGridView6.Columns(W_col).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        For i = 1 To 3
            ' cyakuUmaNo(i) is the horse number the reader found for place i, so a winner numbered
            ' 7 shows as "7番".
            frm01Main.DataGridView6.Item(W_col, i - 1).Value = cyakuUmaNo(i) & "番"

            '枠色設定
            Select Case U_waku(cyakuUmaNo(i))
                Case 1
                    frm01Main.DataGridView6.Item(W_col, i - 1).Style.BackColor = Color.White
                    frm01Main.DataGridView6.Item(W_col, i - 1).Style.ForeColor = Color.Black

                Case 2
                    frm01Main.DataGridView6.Item(W_col, i - 1).Style.BackColor = Color.Black
                    frm01Main.DataGridView6.Item(W_col, i - 1).Style.ForeColor = Color.White

                Case 3
                    frm01Main.DataGridView6.Item(W_col, i - 1).Style.BackColor = Color.Red
                    frm01Main.DataGridView6.Item(W_col, i - 1).Style.ForeColor = Color.Black

                Case 4
                    frm01Main.DataGridView6.Item(W_col, i - 1).Style.BackColor = Color.LightBlue
                    frm01Main.DataGridView6.Item(W_col, i - 1).Style.ForeColor = Color.Black

                Case 5
                    frm01Main.DataGridView6.Item(W_col, i - 1).Style.BackColor = Color.LightYellow
                    frm01Main.DataGridView6.Item(W_col, i - 1).Style.ForeColor = Color.Black

                Case 6
                    frm01Main.DataGridView6.Item(W_col, i - 1).Style.BackColor = Color.LightGreen
                    frm01Main.DataGridView6.Item(W_col, i - 1).Style.ForeColor = Color.Black

                Case 7
                    frm01Main.DataGridView6.Item(W_col, i - 1).Style.BackColor = Color.Orange
                    frm01Main.DataGridView6.Item(W_col, i - 1).Style.ForeColor = Color.Black

                Case 8
                    frm01Main.DataGridView6.Item(W_col, i - 1).Style.BackColor = Color.Pink
                    frm01Main.DataGridView6.Item(W_col, i - 1).Style.ForeColor = Color.Black

            End Select

        Next

        W_col = W_col + 1
        frm01Main.DataGridView6.Columns(W_col).Width = 87
        frm01Main.DataGridView6.Columns(W_col).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        ' Only the name column gets this explicit font; the other two columns use the grid's
        ' default font.
        frm01Main.DataGridView6.Columns(W_col).DefaultCellStyle.Font = New Font("ＭＳ ゴシック", 9, FontStyle.Regular)

        For i = 1 To 3
            ' U_name is indexed by horse number, just like U_waku, so each name lines up with the
            ' number in the cell beside it.
            frm01Main.DataGridView6.Item(W_col, i - 1).Value = U_name(cyakuUmaNo(i))
        Next

        frm01Main.DataGridView6.Visible = True

        Exit Sub
        '
Err_Handler:
        On Error GoTo 0
        MsgBox("Error- pWriteKextukaGridHarai")

    End Sub

    ''' <summary>
    ''' Returns True only when every step down to the trifecta payout succeeded. The parse walks
    ''' strHtml forward from one position, iFrom, so the order of the reads must match the page's
    ''' cell order exactly: adding or dropping one read shifts every later value by one cell.
    ''' </summary>
    Public Function pReadWebKextuka(tarCode As String) As Boolean

        If booKanri = False Then On Error GoTo Err_Handler

        Dim FINISHED As Boolean
        Dim strURL As String
        Dim i As Integer
        Dim iFrom As Integer
        Dim iEnd As Integer
        Dim iTableEnd As Integer
        Dim W_cnt As Integer
        Dim W_cnt2 As Integer
        Dim W_strMsg As String
        Dim W_strSub As String
        '
        strURL = "https://www2.keiba.go.jp/KeibaWeb/TodayRaceInfo/RaceMarkTable?k_raceDate="
        strURL = strURL & Format(R_date, "yyyy") & "%2f"
        strURL = strURL & Format(R_date, "MM") & "%2f"
        ' The "##" format adds no leading zero, so race 9 becomes "9" and race 11 becomes "11".
        strURL = strURL & Format(R_date, "dd") & "&k_raceNo=" & Format(R_no, "##")
        ' The first two characters of the race code are converted by F_Convert_zyocode into the
        ' venue parameter.
        strURL = strURL & "&k_babaCode=" & F_Convert_zyocode(Mid(tarCode, 1, 2))
        '
        FINISHED = GetHttpSSL(strURL)
        If FINISHED = False Then
            Return False
        End If
        ' Tabs, line feeds and carriage returns are stripped so that the tag searches below work
        ' on a single line.
        strHtml = Replace(strHtml, Chr(9), "")
        strHtml = Replace(strHtml, Chr(10), "")
        strHtml = Replace(strHtml, Chr(13), "")
        strHtml = Replace(strHtml, Chr(13) & Chr(10), "")
        ' Removing half-width and full-width spaces also joins tag names to their attributes, for
        ' example "<tdclass=". The searches therefore match only tag prefixes such as "<td" and
        ' "<tr".
        strHtml = Replace(strHtml, " ", "")
        strHtml = Replace(strHtml, "　", "")
        '
        iFrom = 0
        iEnd = 0
        W_cnt = 0
        '
        'デ－タなしの場合
        If InStr(iFrom + 1, strHtml, "ご指定のレース成績の情報がありません") > 0 Then
            Return False
        End If
        ' The "馬体重" header anchors the result table; the first row searched after it is the first
        ' finisher.
        iFrom = InStr(iFrom + 1, strHtml, "馬体重")
        'tableタグの終わりまで
        iTableEnd = InStr(iFrom + 1, strHtml, "</table")
        '
        For i = 1 To 18
            iFrom = InStr(iFrom + 1, strHtml, "<tr")
            ' A "<tr" found after the table's closing tag means the table has run out of rows
            ' before 18.
            If iFrom > iTableEnd Then
                Exit For
            End If
            '
            iFrom = InStr(iFrom + 1, strHtml, "<td")
            ' The first ">" closes the td and the second closes the span inside it, so the text up
            ' to "</span" is the finishing place.
            iFrom = InStr(iFrom + 1, strHtml, ">")
            iFrom = InStr(iFrom + 1, strHtml, ">")
            iEnd = InStr(iFrom + 1, strHtml, "</span")
            W_strMsg = Mid(strHtml, iFrom + 1, iEnd - iFrom - 1)
            ' Rows whose place text is not numeric are passed over without setting cyakuUmaNo, but
            ' i still advances.
            If IsNumeric(W_strMsg) = True Then
                ' Places are expected to run 1, 2, 3 in row order. Rows reading "1", "2", "2" warn
                ' on the third row, yet cyakuUmaNo(3) is still set from it.
                If (i = CInt(W_strMsg)) = False Then
                    MsgBox("着順のエラー")
                End If

                ' The cell right after the place is read and discarded; the one after that holds
                ' the horse number.
                iFrom = InStr(iFrom + 1, strHtml, "<td")
                iFrom = InStr(iFrom + 1, strHtml, ">")
                iEnd = InStr(iFrom + 1, strHtml, "</td")
                W_strMsg = Mid(strHtml, iFrom + 1, iEnd - iFrom - 1)
                iFrom = InStr(iFrom + 1, strHtml, "<td")
                iFrom = InStr(iFrom + 1, strHtml, ">")
                iEnd = InStr(iFrom + 1, strHtml, "</td")
                W_strMsg = Mid(strHtml, iFrom + 1, iEnd - iFrom - 1)
                cyakuUmaNo(i) = CInt(W_strMsg)
            End If
            ' Moving to the row's end makes the next "<tr" search begin at the following row.
            iFrom = InStr(iFrom + 1, strHtml, "</tr")
        Next i
        '
        'タイトル部分は振り替えられない
        iFrom = InStr(iFrom + 1, strHtml, "払戻金")
        iFrom = InStr(iFrom + 1, strHtml, "<tr")
        iEnd = InStr(iFrom + 1, strHtml, "</tr")
        Dim strBagu As String
        strBagu = Mid(strHtml, iFrom + 1, iEnd - iFrom - 1)
        '
        '単勝
        iFrom = InStr(iFrom + 1, strHtml, "<tr")
        iFrom = InStr(iFrom + 1, strHtml, "<tr")
        iFrom = InStr(iFrom + 1, strHtml, "<td")
        iFrom = InStr(iFrom + 1, strHtml, "<td")
        iFrom = InStr(iFrom + 1, strHtml, ">")
        iEnd = InStr(iFrom + 1, strHtml, "</td")
        W_strMsg = Mid(strHtml, iFrom + 1, iEnd - iFrom - 1)
        strTansyo = W_strMsg
        '
        iFrom = InStr(iFrom + 1, strHtml, "<td")
        iFrom = InStr(iFrom + 1, strHtml, ">")
        iEnd = InStr(iFrom + 1, strHtml, "</td")
        W_strMsg = Mid(strHtml, iFrom + 1, iEnd - iFrom - 1)
        W_strMsg = Replace(W_strMsg, "円", "")
        ' The yen sign is removed before CInt, so "350円" becomes 350; text that still fails to
        ' convert jumps to the error handler.
        haraiTansyo = CInt(W_strMsg)
        '
        '複勝
        iFrom = InStr(iFrom + 1, strHtml, "<td")
        iFrom = InStr(iFrom + 1, strHtml, ">")
        iEnd = InStr(iFrom + 1, strHtml, "</td")
        W_strMsg = Mid(strHtml, iFrom + 1, iEnd - iFrom - 1)
        iFrom = InStr(iFrom + 1, strHtml, "<td")
        iFrom = InStr(iFrom + 1, strHtml, ">")
        iEnd = InStr(iFrom + 1, strHtml, "</td")
        W_strMsg = Mid(strHtml, iFrom + 1, iEnd - iFrom - 1)
        '
        W_cnt = 0
        ' The first place number is the text before the first "<BR". Each later entry starts just
        ' after the ">" that closes the preceding tag.
        W_cnt2 = InStr(W_cnt + 1, W_strMsg, "<BR")
        W_strSub = Mid(W_strMsg, W_cnt + 1, W_cnt2 - W_cnt - 1)
        strhukusyo(1) = W_strSub

        W_cnt = InStr(W_cnt2 + 1, W_strMsg, ">")
        W_cnt2 = InStr(W_cnt + 1, W_strMsg, "<BR")
        ' When no second "<BR" follows there are only two place entries, and strhukusyo(3) is
        ' emptied.
        If W_cnt2 > 0 Then
            W_strSub = Mid(W_strMsg, W_cnt + 1, W_cnt2 - W_cnt - 1)
            strhukusyo(2) = W_strSub
            W_cnt = InStr(W_cnt2 + 1, W_strMsg, ">")
            ' The last entry takes at most two characters, which allows horse numbers up to two
            ' digits; "3<BR>12<BR>7" gives "3", "12" and "7".
            W_strSub = Mid(W_strMsg, W_cnt + 1, 2)
            strhukusyo(3) = W_strSub
        Else
            W_strSub = Mid(W_strMsg, W_cnt + 1, 2)
            strhukusyo(2) = W_strSub
            strhukusyo(3) = ""
        End If

        iFrom = InStr(iFrom + 1, strHtml, "<td")
        iFrom = InStr(iFrom + 1, strHtml, ">")
        iEnd = InStr(iFrom + 1, strHtml, "</td")
        W_strMsg = Mid(strHtml, iFrom + 1, iEnd - iFrom - 1)
        W_cnt = 0
        ' Place payouts are split the same way, with the yen sign removed from each before
        ' conversion.
        W_cnt2 = InStr(W_cnt + 1, W_strMsg, "<BR")
        W_strSub = Mid(W_strMsg, W_cnt + 1, W_cnt2 - W_cnt - 1)
        W_strSub = Replace(W_strSub, "円", "")
        haraihukusyo(1) = CInt(W_strSub)

        W_cnt = InStr(W_cnt2 + 1, W_strMsg, ">")
        W_cnt2 = InStr(W_cnt + 1, W_strMsg, "<BR")
        ' Same two-or-three split as the horse numbers. With two entries haraihukusyo(3) is 0, and
        ' the grids test it for a positive value before showing a third row.
        If W_cnt2 > 0 Then
            W_strSub = Mid(W_strMsg, W_cnt + 1, W_cnt2 - W_cnt - 1)
            W_strSub = Replace(W_strSub, "円", "")
            haraihukusyo(2) = CInt(W_strSub)
            W_cnt = InStr(W_cnt2 + 1, W_strMsg, ">")
            ' The last payout takes up to 10 characters, enough for a multi-digit amount with its
            ' yen sign, which is removed next.
            W_strSub = Mid(W_strMsg, W_cnt + 1, 10)
            W_strSub = Replace(W_strSub, "円", "")
            haraihukusyo(3) = CInt(W_strSub)
        Else
            W_strSub = Mid(W_strMsg, W_cnt + 1, 10)
            W_strSub = Replace(W_strSub, "円", "")
            haraihukusyo(2) = CInt(W_strSub)
            haraihukusyo(3) = 0
        End If
        '
        '馬複
        iFrom = InStr(iFrom + 1, strHtml, "<td")
        iFrom = InStr(iFrom + 1, strHtml, ">")
        iEnd = InStr(iFrom + 1, strHtml, "</td")
        W_strMsg = Mid(strHtml, iFrom + 1, iEnd - iFrom - 1)
        ' When the header row lists "枠連複", its three cells are read and discarded so the quinella
        ' reads below land on the right cells.
        If InStr(1, strBagu, "枠連複") > 0 Then
            iFrom = InStr(iFrom + 1, strHtml, "<td")
            iFrom = InStr(iFrom + 1, strHtml, ">")
            iEnd = InStr(iFrom + 1, strHtml, "</td")
            W_strMsg = Mid(strHtml, iFrom + 1, iEnd - iFrom - 1)
            iFrom = InStr(iFrom + 1, strHtml, "<td")
            iFrom = InStr(iFrom + 1, strHtml, ">")
            iEnd = InStr(iFrom + 1, strHtml, "</td")
            W_strMsg = Mid(strHtml, iFrom + 1, iEnd - iFrom - 1)
            W_strMsg = Replace(W_strMsg, "円", "")
            iFrom = InStr(iFrom + 1, strHtml, "<td")
            iFrom = InStr(iFrom + 1, strHtml, ">")
            iEnd = InStr(iFrom + 1, strHtml, "</td")
            W_strMsg = Mid(strHtml, iFrom + 1, iEnd - iFrom - 1)

        End If
        ' The quinella combination is stored as text, exactly as shown on the page.
        iFrom = InStr(iFrom + 1, strHtml, "<td")
        iFrom = InStr(iFrom + 1, strHtml, ">")
        iEnd = InStr(iFrom + 1, strHtml, "</td")
        W_strMsg = Mid(strHtml, iFrom + 1, iEnd - iFrom - 1)
        strUmaHuku = W_strMsg

        iFrom = InStr(iFrom + 1, strHtml, "<td")
        iFrom = InStr(iFrom + 1, strHtml, ">")
        iEnd = InStr(iFrom + 1, strHtml, "</td")
        W_strMsg = Mid(strHtml, iFrom + 1, iEnd - iFrom - 1)
        W_strMsg = Replace(W_strMsg, "円", "")
        haraiUmaHuku = CInt(W_strMsg)

        ' The cell after the quinella payout is stepped over.
        iFrom = InStr(iFrom + 1, strHtml, "<td")
        iFrom = InStr(iFrom + 1, strHtml, ">")
        iEnd = InStr(iFrom + 1, strHtml, "</td")
        W_strMsg = Mid(strHtml, iFrom + 1, iEnd - iFrom - 1)

        ' The "枠連単" cells are likewise skipped only when the header names them; otherwise the
        ' exacta cells follow directly.
        If InStr(1, strBagu, "枠連単") > 0 Then
            iFrom = InStr(iFrom + 1, strHtml, "<td")
            iFrom = InStr(iFrom + 1, strHtml, ">")
            iEnd = InStr(iFrom + 1, strHtml, "</td")
            W_strMsg = Mid(strHtml, iFrom + 1, iEnd - iFrom - 1)
            iFrom = InStr(iFrom + 1, strHtml, "<td")
            iFrom = InStr(iFrom + 1, strHtml, ">")
            iEnd = InStr(iFrom + 1, strHtml, "</td")
            W_strMsg = Mid(strHtml, iFrom + 1, iEnd - iFrom - 1)
            W_strMsg = Replace(W_strMsg, "円", "")
            iFrom = InStr(iFrom + 1, strHtml, "<td")
            iFrom = InStr(iFrom + 1, strHtml, ">")
            iEnd = InStr(iFrom + 1, strHtml, "</td")
            W_strMsg = Mid(strHtml, iFrom + 1, iEnd - iFrom - 1)

        End If
        '馬単
        iFrom = InStr(iFrom + 1, strHtml, "<td")
        iFrom = InStr(iFrom + 1, strHtml, ">")
        iEnd = InStr(iFrom + 1, strHtml, "</td")
        W_strMsg = Mid(strHtml, iFrom + 1, iEnd - iFrom - 1)
        strUmaTan = W_strMsg

        iFrom = InStr(iFrom + 1, strHtml, "<td")
        iFrom = InStr(iFrom + 1, strHtml, ">")
        iEnd = InStr(iFrom + 1, strHtml, "</td")
        W_strMsg = Mid(strHtml, iFrom + 1, iEnd - iFrom - 1)
        W_strMsg = Replace(W_strMsg, "円", "")
        haraiUmaTan = CInt(W_strMsg)

        ' The cell after the exacta payout is stepped over before the wide cells.
        iFrom = InStr(iFrom + 1, strHtml, "<td")
        iFrom = InStr(iFrom + 1, strHtml, ">")
        iEnd = InStr(iFrom + 1, strHtml, "</td")
        W_strMsg = Mid(strHtml, iFrom + 1, iEnd - iFrom - 1)

        'ワイド
        iFrom = InStr(iFrom + 1, strHtml, "<td")
        iFrom = InStr(iFrom + 1, strHtml, ">")
        iEnd = InStr(iFrom + 1, strHtml, "</td")
        W_strMsg = Mid(strHtml, iFrom + 1, iEnd - iFrom - 1)

        W_cnt = 0
        W_cnt2 = InStr(W_cnt + 1, W_strMsg, "<BR")
        W_strSub = Mid(W_strMsg, W_cnt + 1, W_cnt2 - W_cnt - 1)
        strWIde(1) = W_strSub
        W_cnt = InStr(W_cnt2 + 1, W_strMsg, ">")
        W_cnt2 = InStr(W_cnt + 1, W_strMsg, "<BR")
        W_strSub = Mid(W_strMsg, W_cnt + 1, W_cnt2 - W_cnt - 1)
        strWIde(2) = W_strSub
        W_cnt = InStr(W_cnt2 + 1, W_strMsg, ">")
        ' The third combination takes up to 10 characters after the last tag, so it is stored as
        ' found.
        W_strSub = Mid(W_strMsg, W_cnt + 1, 10)
        strWIde(3) = W_strSub

        iFrom = InStr(iFrom + 1, strHtml, "<td")
        iFrom = InStr(iFrom + 1, strHtml, ">")
        iEnd = InStr(iFrom + 1, strHtml, "</td")
        W_strMsg = Mid(strHtml, iFrom + 1, iEnd - iFrom - 1)
        '
        W_cnt = 0
        ' The three wide payouts are split in the same order as the combinations, so haraiWIde(n)
        ' belongs to strWIde(n).
        W_cnt2 = InStr(W_cnt + 1, W_strMsg, "<BR")
        W_strSub = Mid(W_strMsg, W_cnt + 1, W_cnt2 - W_cnt - 1)
        W_strSub = Replace(W_strSub, "円", "")
        haraiWIde(1) = CInt(W_strSub)
        W_cnt = InStr(W_cnt2 + 1, W_strMsg, ">")
        W_cnt2 = InStr(W_cnt + 1, W_strMsg, "<BR")
        W_strSub = Mid(W_strMsg, W_cnt + 1, W_cnt2 - W_cnt - 1)
        W_strSub = Replace(W_strSub, "円", "")
        haraiWIde(2) = CInt(W_strSub)
        W_cnt = InStr(W_cnt2 + 1, W_strMsg, ">")
        W_strSub = Mid(W_strMsg, W_cnt + 1, 10)
        W_strSub = Replace(W_strSub, "円", "")
        haraiWIde(3) = CInt(W_strSub)

        '三連複
        iFrom = InStr(iFrom + 1, strHtml, "<td")
        iFrom = InStr(iFrom + 1, strHtml, ">")
        iEnd = InStr(iFrom + 1, strHtml, "</td")
        W_strMsg = Mid(strHtml, iFrom + 1, iEnd - iFrom - 1)

        iFrom = InStr(iFrom + 1, strHtml, "<td")
        iFrom = InStr(iFrom + 1, strHtml, ">")
        iEnd = InStr(iFrom + 1, strHtml, "</td")
        W_strMsg = Mid(strHtml, iFrom + 1, iEnd - iFrom - 1)
        strSanrenHuku = W_strMsg

        iFrom = InStr(iFrom + 1, strHtml, "<td")
        iFrom = InStr(iFrom + 1, strHtml, ">")
        iEnd = InStr(iFrom + 1, strHtml, "</td")
        W_strMsg = Mid(strHtml, iFrom + 1, iEnd - iFrom - 1)
        W_strMsg = Replace(W_strMsg, "円", "")
        haraiSanrenHuku = CInt(W_strMsg)

        '三連単
        iFrom = InStr(iFrom + 1, strHtml, "<td")
        iFrom = InStr(iFrom + 1, strHtml, ">")
        iEnd = InStr(iFrom + 1, strHtml, "</td")
        W_strMsg = Mid(strHtml, iFrom + 1, iEnd - iFrom - 1)

        iFrom = InStr(iFrom + 1, strHtml, "<td")
        iFrom = InStr(iFrom + 1, strHtml, ">")
        iEnd = InStr(iFrom + 1, strHtml, "</td")
        W_strMsg = Mid(strHtml, iFrom + 1, iEnd - iFrom - 1)
        strSanrenTan = W_strMsg

        iFrom = InStr(iFrom + 1, strHtml, "<td")
        iFrom = InStr(iFrom + 1, strHtml, ">")
        iEnd = InStr(iFrom + 1, strHtml, "</td")
        W_strMsg = Mid(strHtml, iFrom + 1, iEnd - iFrom - 1)
        W_strMsg = Replace(W_strMsg, "円", "")
        haraiSanrenTan = CInt(W_strMsg)

        ' A final cell is read after the trifecta payout and not stored.
        iFrom = InStr(iFrom + 1, strHtml, "<td")
        iFrom = InStr(iFrom + 1, strHtml, ">")
        iEnd = InStr(iFrom + 1, strHtml, "</td")
        W_strMsg = Mid(strHtml, iFrom + 1, iEnd - iFrom - 1)

        ' Returning here keeps the normal path from falling into the handler.
        Return True
        '
Err_Handler:
        ' Leaving through the handler returns the Function's default False, and variables parsed
        ' before the error keep their new values.
        On Error GoTo 0
        MsgBox("Error-pReadWebKextuka")

    End Function

End Module
