''' <summary>
''' Fills frm01Main.DataGridView1 with one row per horse for race tarRno, showing seven bet-type
''' figures at the time picked in ComboBox3, each followed by a difference column. ComboBox4 chooses
''' which family of global arrays is read (the ritu*, hensa* or zyuni* arrays) and how figures are
''' scaled and rounded, and ComboBox5 chooses what each difference is taken against: another bet
''' type of the same horse at the same time, or the same bet type at a second time from ComboBox6.
''' The figures are first staged in local arrays, then the grid is hidden, cleared, written column
''' by column for each row, and its difference cells are coloured against four thresholds copied
''' from the sikii* globals. The grid and the selection controls are made visible only at the end,
''' and any error when booKanri is False ends in a single message box.
''' </summary>
Module Mod_06_WriteGrid

    '===========================================================
    '   スプレッドシート書式指定
    '===========================================================
    Public Sub subWriteGrid(ByVal tarRno As Integer)
        ' Time-slot index into the second dimension of every ritu/hensa/zyuni/odds array, worked
        ' out from the race date and the start time in ComboBox3.
        Dim timeNo As Integer
        Dim hikakuTimeNo As Integer     '時系列比較用
        ' Reference value for the difference columns, taken per row from the bet type picked in
        ' ComboBox5; it starts at 0 and stays 0 if ComboBox5 matches none of its cases, which
        ' makes every non-時系列 difference show "-".
        Dim afterOdds As Single

        '------------------------------------------------------    共通エラートラップ
        If Not booKanri Then
            ' The trap is set only when booKanri is False; otherwise any run-time error leaves
            ' this Sub and goes to the caller.
            On Error GoTo lbl65_Error
        End If

        ' The ComboBox3 text is spliced into the Format pattern itself rather than appended to the
        ' formatted date; its digits are not date specifiers, so they come out unchanged after
        ' R_date's year, month and day, and CDate then parses the result.
        timeNo = F_calTimeNo(CDate(Format(R_date, "yyyy/MM/dd" & " " & frm01Main.ComboBox3.Text & ":00")))

        '-----------------------------------------------------------
        '   表示用数値刷新
        '-----------------------------------------------------------
        Dim tyouhyouHi(7, 18) As Single '--7種類*18頭のオッズまたは指数値格納用
        ' Display strings matching tyouhyouHi; both arrays use indices 1..7 (bet type) and 1..18
        ' (horse number), leave index 0 unused, and so hold at most 18 horses.
        Dim tyouhyouHiS(7, 18) As String

        Dim gyou, retu As Integer
        '-----------------------------------------------------------
        '   スプレッドシート初期設定
        '-----------------------------------------------------------'グリッドビュー使用
        Dim grpStepTanHi As Integer = 25        '枠番・馬番
        Dim grpStepHiQ1 As Integer = 45         'オッズ・指数値
        '
        '-----------------------------------------------------------
        'グリッドビューの設定
        '-----------------------------------------------------------
        Dim i, j As Integer

        ' Only the first two characters of ComboBox4 are compared, so any item starting with 得票,
        ' オッ or 順位 selects that mode; for any other text both staging arrays keep their defaults
        ' (0 and Nothing).
        Select Case Mid(frm01Main.ComboBox4.Text, 1, 2)
            Case "得票"
                ' R_tousuu(0, tarRno) is the horse count for the race, and it must not exceed 18,
                ' the arrays' upper bound; horse numbers are used directly as row indices 1..n.
                For gyou = 1 To R_tousuu(0, tarRno)
                    '指数値配列
                    tyouhyouHi(1, gyou) = rituTansyo(gyou, timeNo)
                    tyouhyouHi(2, gyou) = rituHukusyo(gyou, timeNo)
                    tyouhyouHi(3, gyou) = rituUmaHuku(gyou, timeNo)
                    tyouhyouHi(4, gyou) = rituUmaTan(gyou, timeNo)
                    tyouhyouHi(5, gyou) = rituSanrenHuku(gyou, timeNo)
                    tyouhyouHi(6, gyou) = rituSanrenTan(gyou, timeNo)
                    tyouhyouHi(7, gyou) = rituWide(gyou, timeNo)
                    '表示用数値へ
                    For retu = 1 To 7
                        ' Vote-share values are multiplied by 100 and kept to one decimal; for
                        ' example 0.1234 becomes 12.34 and is shown as "12.3", and "#0.0" keeps a
                        ' leading zero so 0.005 shows as "0.5".
                        tyouhyouHiS(retu, gyou) = Format(tyouhyouHi(retu, gyou) * 100, "#0.0")
                    Next retu
                Next gyou
            ' In this mode the hensa* arrays are copied as they are, with one decimal place and no
            ' scaling.
            Case "オッ"
                For gyou = 1 To R_tousuu(0, tarRno)
                    '指数値配列
                    tyouhyouHi(1, gyou) = hensaTansyo(gyou, timeNo)
                    tyouhyouHi(2, gyou) = hensaHukusyo(gyou, timeNo)
                    tyouhyouHi(3, gyou) = hensaUmaHuku(gyou, timeNo)
                    tyouhyouHi(4, gyou) = hensaUmaTan(gyou, timeNo)
                    tyouhyouHi(5, gyou) = hensaSanrenHuku(gyou, timeNo)
                    tyouhyouHi(6, gyou) = hensaSanrenTan(gyou, timeNo)
                    tyouhyouHi(7, gyou) = hensaWide(gyou, timeNo)
                    '表示用数値へ
                    For retu = 1 To 7
                        tyouhyouHiS(retu, gyou) = Format(tyouhyouHi(retu, gyou), "#0.0")
                    Next retu
                Next gyou
            Case "順位"
                For gyou = 1 To R_tousuu(0, tarRno)
                    '指数値配列
                    tyouhyouHi(1, gyou) = zyuniTansyo(gyou, timeNo)
                    tyouhyouHi(2, gyou) = zyuniHukusyo(gyou, timeNo)
                    tyouhyouHi(3, gyou) = zyuniUmaHuku(gyou, timeNo)
                    tyouhyouHi(4, gyou) = zyuniUmaTan(gyou, timeNo)
                    tyouhyouHi(5, gyou) = zyuniSanrenHuku(gyou, timeNo)
                    tyouhyouHi(6, gyou) = zyuniSanrenTan(gyou, timeNo)
                    tyouhyouHi(7, gyou) = zyuniWide(gyou, timeNo)
                    '表示用数値へ
                    For retu = 1 To 7
                        ' Rank values are rounded to whole numbers with "#0".
                        tyouhyouHiS(retu, gyou) = Format(tyouhyouHi(retu, gyou), "#0")
                    Next retu
                Next gyou

        End Select
        ' Everything below runs on the one grid, which is hidden until all cells and colours are
        ' written.
        With frm01Main.DataGridView1
            '書き込み一旦停止
            '-----------------------------------------------------------
            'グリッドビューの設定
            '-----------------------------------------------------------

            .Visible = False        '高速化
            ' One row per horse plus one more; row r-1 of the grid holds horse r, so the last row
            ' stays blank after the clear.
            .RowCount = R_tousuu(0, tarRno) + 1 '行数
            ' Eighteen columns are exactly what each row uses: frame, horse number, name, odds,
            ' then seven pairs of figure and difference at indices 4..17.
            .ColumnCount = 18   '列は最大に設定
            .RowHeadersVisible = False
            .EnableHeadersVisualStyles = False


            '一旦すべて削除
            For j = 0 To .Columns.Count - 1
                ' Every cell is emptied first, so values left over from a race with more horses or
                ' from another mode do not remain.
                For i = 0 To .Rows.Count - 1
                    .Item(j, i).Value = ""
                Next
            Next
            'カラーも戻す
            For i = 0 To .Rows.Count - 1
                ' Only column 0 needs its colours reset here because it is the only column whose
                ' colour depends on the horse; the difference columns are recoloured in full by
                ' the colouring pass below.
                .Item(0, i).Style.BackColor = Drawing.Color.White
                .Item(0, i).Style.ForeColor = Drawing.Color.Black
            Next

            '-----------------------------------------------------------
            '   馬番/差、オッズ、単勝、複勝、馬複、馬単、ワイド、三複、三単前日差
            '-----------------------------------------------------------
            For gyou = 1 To R_tousuu(0, tarRno)

                '表示指標選択
                Select Case frm01Main.ComboBox5.Text
                    ' ComboBox5 names the bet type whose figure for this horse becomes the
                    ' baseline; each difference column then shows its own figure minus this
                    ' baseline, so the selected type's own difference is always 0.
                    Case "単勝"
                        afterOdds = tyouhyouHi(1, gyou)
                    Case "複勝"
                        afterOdds = tyouhyouHi(2, gyou)
                    Case "馬複"
                        afterOdds = tyouhyouHi(3, gyou)
                    Case "馬単"
                        afterOdds = tyouhyouHi(4, gyou)
                    Case "三連複"
                        afterOdds = tyouhyouHi(5, gyou)
                    Case "三連単"
                        afterOdds = tyouhyouHi(6, gyou)
                    Case "ワイド"
                        afterOdds = tyouhyouHi(7, gyou)
                    Case "時系列"
                        ' In 時系列 mode afterOdds is left untouched, and a second time index is
                        ' computed from ComboBox6 in the same way as timeNo; it is the same for
                        ' every row but is recalculated each time.
                        hikakuTimeNo = F_calTimeNo(CDate(Format(R_date, "yyyy/MM/dd" & " " & frm01Main.ComboBox6.Text & ":00")))
                End Select

                '枠番
                i = 0
                ' Column widths and alignments are set inside the row loop, so they are applied
                ' again on every row with the same values.
                .Columns(i).Width = grpStepTanHi
                .Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                ' Frame numbers 1 to 8 get fixed background colours; frame 1 and any other value
                ' keep the white/black reset above, and only frame 2 also changes the text colour
                ' to white.
                Select Case U_waku(gyou)
                    Case 1

                    Case 2
                        .Item(i, gyou - 1).Style.BackColor = Drawing.Color.Black
                        .Item(i, gyou - 1).Style.ForeColor = Drawing.Color.White

                    Case 3
                        .Item(i, gyou - 1).Style.BackColor = Drawing.Color.Red

                    Case 4
                        .Item(i, gyou - 1).Style.BackColor = Drawing.Color.LightBlue

                    Case 5
                        .Item(i, gyou - 1).Style.BackColor = Drawing.Color.LightYellow

                    Case 6
                        .Item(i, gyou - 1).Style.BackColor = Drawing.Color.LightGreen

                    Case 7
                        .Item(i, gyou - 1).Style.BackColor = Drawing.Color.Orange

                    Case 8
                        .Item(i, gyou - 1).Style.BackColor = Drawing.Color.Pink

                End Select
                ' With "##" there is no forced digit, so a frame number of 0 would be shown as an
                ' empty cell.
                .Item(i, gyou - 1).Value = Format(U_waku(gyou), "##")

                '馬番
                i = i + 1
                .Columns(i).Width = grpStepTanHi
                .Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Item(i, gyou - 1).Value = Format(gyou, "##")

                '馬名
                i = i + 1
                .Columns(i).Width = 100
                .Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                ' A new font object is assigned to the name column on every row.
                .Columns(i).DefaultCellStyle.Font = New Font("ＭＳ ゴシック", 9, FontStyle.Regular)
                .Item(i, gyou - 1).Value = U_name(gyou)

                'Odds
                i = i + 1
                .Columns(i).HeaderText = "odds"
                .Columns(i).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns(i).Width = grpStepHiQ1
                .Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                ' This column always shows the 単勝 odds at timeNo with one decimal, whatever mode
                ' ComboBox4 is in.
                .Item(i, gyou - 1).Value = Format(oddsTansyo(gyou, timeNo), "#0.0")

                '単勝
                i = i + 1
                .Columns(i).HeaderText = "単勝"
                .Columns(i).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns(i).HeaderCell.Style.BackColor = Drawing.Color.LightCyan
                .Columns(i).Width = grpStepHiQ1
                .Columns(i).DefaultCellStyle.BackColor = Drawing.Color.LightCyan
                .Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                ' From here on each bet type takes two columns: the staged display string, then
                ' its "差" column.
                .Item(i, gyou - 1).Value = tyouhyouHiS(1, gyou)

                '単勝差
                i = i + 1
                .Columns(i).HeaderText = "差"
                .Columns(i).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns(i).HeaderCell.Style.BackColor = Drawing.Color.LightCyan
                .Columns(i).Width = grpStepHiQ1
                .Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                ' Two ways to compute the difference: against the ComboBox5 baseline at the same
                ' time, or, for 時系列, against the same bet type at hikakuTimeNo.
                If frm01Main.ComboBox5.Text <> "時系列" Then
                    ' A baseline of 0 or below shows "-" instead of a number, which also covers
                    ' the case where ComboBox5 matched no bet type.
                    If afterOdds > 0 Then
                        'オッズを%にしない
                        Select Case Mid(frm01Main.ComboBox4.Text, 1, 2)
                            Case "得票"
                                ' The 得票 difference is scaled like the figures; with 単勝 0.123 and
                                ' a 複勝 baseline 0.100 the cell shows (0.123-0.100)*100 = 2.3 as
                                ' "2.3".
                                .Item(i, gyou - 1).Value = Format((tyouhyouHi(1, gyou) - afterOdds) * 100, "#0.0")
                            Case "オッ"
                                .Item(i, gyou - 1).Value = Format(tyouhyouHi(1, gyou) - afterOdds, "#0.0")
                            Case "順位"
                                .Item(i, gyou - 1).Value = Format(tyouhyouHi(1, gyou) - afterOdds, "#0")
                        End Select
                    Else
                        .Item(i, gyou - 1).Value = "-"
                    End If
                Else
                    ' 時系列 differences subtract the value at the comparison time from the value at
                    ' timeNo, so a positive number means the figure is higher at the ComboBox3
                    ' time.
                    Select Case Mid(frm01Main.ComboBox4.Text, 1, 2)
                        Case "得票"
                            ' In this and every later 時系列 difference column, whether a number or
                            ' "-" is shown is decided by the 単勝 array at the comparison time; 得票
                            ' and 順位 require it to be above 0.
                            If rituTansyo(gyou, hikakuTimeNo) > 0 Then
                                .Item(i, gyou - 1).Value = Format((tyouhyouHi(1, gyou) - rituTansyo(gyou, hikakuTimeNo)) * 100, "#0.0")
                            Else
                                .Item(i, gyou - 1).Value = "-"
                            End If
                        Case "オッ"
                            ' For the オッ mode the test is "not zero" rather than "above zero", so
                            ' negative comparison values still produce a number.
                            If hensaTansyo(gyou, hikakuTimeNo) <> 0 Then
                                .Item(i, gyou - 1).Value = Format(tyouhyouHi(1, gyou) - hensaTansyo(gyou, hikakuTimeNo), "#0.0")
                            Else
                                .Item(i, gyou - 1).Value = "-"
                            End If
                        Case "順位"
                            If zyuniTansyo(gyou, hikakuTimeNo) > 0 Then
                                .Item(i, gyou - 1).Value = Format(tyouhyouHi(1, gyou) - zyuniTansyo(gyou, hikakuTimeNo), "#0")
                            Else
                                .Item(i, gyou - 1).Value = "-"
                            End If
                    End Select
                End If


                '複勝
                i = i + 1
                .Columns(i).HeaderText = "複勝"
                .Columns(i).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns(i).HeaderCell.Style.BackColor = Drawing.Color.LightCyan
                .Columns(i).Width = grpStepHiQ1
                .Columns(i).DefaultCellStyle.BackColor = Drawing.Color.LightCyan
                .Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                ' Same pattern as the 単勝 pair, reading index 2 of the staged arrays.
                .Item(i, gyou - 1).Value = tyouhyouHiS(2, gyou)

                '複勝差
                i = i + 1
                .Columns(i).HeaderText = "差"
                .Columns(i).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns(i).HeaderCell.Style.BackColor = Drawing.Color.LightCyan
                .Columns(i).Width = grpStepHiQ1
                .Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                If frm01Main.ComboBox5.Text <> "時系列" Then
                    If afterOdds > 0 Then
                        Select Case Mid(frm01Main.ComboBox4.Text, 1, 2)
                            Case "得票"
                                .Item(i, gyou - 1).Value = Format((tyouhyouHi(2, gyou) - afterOdds) * 100, "#0.0")
                            Case "オッ"
                                .Item(i, gyou - 1).Value = Format(tyouhyouHi(2, gyou) - afterOdds, "#0.0")
                            Case "順位"
                                .Item(i, gyou - 1).Value = Format(tyouhyouHi(2, gyou) - afterOdds, "#0")
                        End Select
                    Else
                        .Item(i, gyou - 1).Value = "-"
                    End If
                Else
                    Select Case Mid(frm01Main.ComboBox4.Text, 1, 2)
                        Case "得票"
                            If rituTansyo(gyou, hikakuTimeNo) > 0 Then
                                .Item(i, gyou - 1).Value = Format((tyouhyouHi(2, gyou) - rituHukusyo(gyou, hikakuTimeNo)) * 100, "#0.0")
                            Else
                                .Item(i, gyou - 1).Value = "-"
                            End If
                        Case "オッ"
                            If hensaTansyo(gyou, hikakuTimeNo) <> 0 Then
                                .Item(i, gyou - 1).Value = Format(tyouhyouHi(2, gyou) - hensaHukusyo(gyou, hikakuTimeNo), "#0.0")
                            Else
                                .Item(i, gyou - 1).Value = "-"
                            End If
                        Case "順位"
                            If zyuniTansyo(gyou, hikakuTimeNo) > 0 Then
                                .Item(i, gyou - 1).Value = Format(tyouhyouHi(2, gyou) - zyuniHukusyo(gyou, hikakuTimeNo), "#0")
                            Else
                                .Item(i, gyou - 1).Value = "-"
                            End If
                    End Select

                End If


                '馬複
                i = i + 1
                .Columns(i).HeaderText = "馬複"
                .Columns(i).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns(i).HeaderCell.Style.BackColor = Drawing.Color.LavenderBlush
                .Columns(i).Width = grpStepHiQ1
                .Columns(i).DefaultCellStyle.BackColor = Drawing.Color.LavenderBlush
                .Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                ' Index 3 of the staged arrays holds the 馬複 figures.
                .Item(i, gyou - 1).Value = tyouhyouHiS(3, gyou)


                '馬複差
                i = i + 1
                .Columns(i).HeaderText = "差"
                .Columns(i).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns(i).HeaderCell.Style.BackColor = Drawing.Color.LavenderBlush
                .Columns(i).Width = grpStepHiQ1
                .Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                If frm01Main.ComboBox5.Text <> "時系列" Then
                    If afterOdds > 0 Then
                        Select Case Mid(frm01Main.ComboBox4.Text, 1, 2)
                            Case "得票"
                                .Item(i, gyou - 1).Value = Format((tyouhyouHi(3, gyou) - afterOdds) * 100, "#0.0")
                            Case "オッ"
                                .Item(i, gyou - 1).Value = Format(tyouhyouHi(3, gyou) - afterOdds, "#0.0")
                            Case "順位"
                                .Item(i, gyou - 1).Value = Format(tyouhyouHi(3, gyou) - afterOdds, "#0")
                        End Select
                    Else
                        .Item(i, gyou - 1).Value = "-"
                    End If
                Else
                    Select Case Mid(frm01Main.ComboBox4.Text, 1, 2)
                        Case "得票"
                            If rituTansyo(gyou, hikakuTimeNo) > 0 Then
                                .Item(i, gyou - 1).Value = Format((tyouhyouHi(3, gyou) - rituUmaHuku(gyou, hikakuTimeNo)) * 100, "#0.0")
                            Else
                                .Item(i, gyou - 1).Value = "-"
                            End If
                        Case "オッ"
                            If hensaTansyo(gyou, hikakuTimeNo) <> 0 Then
                                .Item(i, gyou - 1).Value = Format(tyouhyouHi(3, gyou) - hensaUmaHuku(gyou, hikakuTimeNo), "#0.0")
                            Else
                                .Item(i, gyou - 1).Value = "-"
                            End If
                        Case "順位"
                            If zyuniTansyo(gyou, hikakuTimeNo) > 0 Then
                                .Item(i, gyou - 1).Value = Format(tyouhyouHi(3, gyou) - zyuniUmaHuku(gyou, hikakuTimeNo), "#0")
                            Else
                                .Item(i, gyou - 1).Value = "-"
                            End If
                    End Select
                End If


                '馬単
                i = i + 1
                .Columns(i).HeaderText = "馬単"
                .Columns(i).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns(i).HeaderCell.Style.BackColor = Drawing.Color.LavenderBlush
                .Columns(i).Width = grpStepHiQ1
                .Columns(i).DefaultCellStyle.BackColor = Drawing.Color.LavenderBlush
                .Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                ' Index 4 of the staged arrays holds the 馬単 figures.
                .Item(i, gyou - 1).Value = tyouhyouHiS(4, gyou)

                '馬単差
                i = i + 1
                .Columns(i).HeaderText = "差"
                .Columns(i).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns(i).HeaderCell.Style.BackColor = Drawing.Color.LavenderBlush
                .Columns(i).Width = grpStepHiQ1
                .Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                If frm01Main.ComboBox5.Text <> "時系列" Then
                    If afterOdds > 0 Then
                        Select Case Mid(frm01Main.ComboBox4.Text, 1, 2)
                            Case "得票"
                                .Item(i, gyou - 1).Value = Format((tyouhyouHi(4, gyou) - afterOdds) * 100, "#0.0")
                            Case "オッ"
                                .Item(i, gyou - 1).Value = Format(tyouhyouHi(4, gyou) - afterOdds, "#0.0")
                            Case "順位"
                                .Item(i, gyou - 1).Value = Format(tyouhyouHi(4, gyou) - afterOdds, "#0")
                        End Select
                    Else
                        .Item(i, gyou - 1).Value = "-"
                    End If
                Else
                    Select Case Mid(frm01Main.ComboBox4.Text, 1, 2)
                        Case "得票"
                            If rituTansyo(gyou, hikakuTimeNo) > 0 Then
                                .Item(i, gyou - 1).Value = Format((tyouhyouHi(4, gyou) - rituUmaTan(gyou, hikakuTimeNo)) * 100, "#0.0")
                            Else
                                .Item(i, gyou - 1).Value = "-"
                            End If
                        Case "オッ"
                            If hensaTansyo(gyou, hikakuTimeNo) <> 0 Then
                                .Item(i, gyou - 1).Value = Format(tyouhyouHi(4, gyou) - hensaUmaTan(gyou, hikakuTimeNo), "#0.0")
                            Else
                                .Item(i, gyou - 1).Value = "-"
                            End If
                        Case "順位"
                            If zyuniTansyo(gyou, hikakuTimeNo) > 0 Then
                                .Item(i, gyou - 1).Value = Format(tyouhyouHi(4, gyou) - zyuniUmaTan(gyou, hikakuTimeNo), "#0")
                            Else
                                .Item(i, gyou - 1).Value = "-"
                            End If
                    End Select
                End If


                'Wide
                i = i + 1
                .Columns(i).HeaderText = "Wide"
                .Columns(i).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns(i).HeaderCell.Style.BackColor = Drawing.Color.Honeydew
                .Columns(i).Width = grpStepHiQ1
                .Columns(i).DefaultCellStyle.BackColor = Drawing.Color.Honeydew
                .Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                ' The Wide pair comes before the trifecta pairs on screen, but its data sits at
                ' index 7 of the staged arrays, so screen order and array index differ from this
                ' column onward.
                .Item(i, gyou - 1).Value = tyouhyouHiS(7, gyou)

                'Wide差
                i = i + 1
                .Columns(i).HeaderText = "差"
                .Columns(i).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns(i).HeaderCell.Style.BackColor = Drawing.Color.Honeydew
                .Columns(i).Width = grpStepHiQ1
                .Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                If frm01Main.ComboBox5.Text <> "時系列" Then
                    If afterOdds > 0 Then
                        Select Case Mid(frm01Main.ComboBox4.Text, 1, 2)
                            Case "得票"
                                .Item(i, gyou - 1).Value = Format((tyouhyouHi(7, gyou) - afterOdds) * 100, "#0.0")
                            Case "オッ"
                                .Item(i, gyou - 1).Value = Format(tyouhyouHi(7, gyou) - afterOdds, "#0.0")
                            Case "順位"
                                .Item(i, gyou - 1).Value = Format(tyouhyouHi(7, gyou) - afterOdds, "#0")
                        End Select
                    Else
                        .Item(i, gyou - 1).Value = "-"
                    End If
                Else
                    Select Case Mid(frm01Main.ComboBox4.Text, 1, 2)
                        Case "得票"
                            If rituTansyo(gyou, hikakuTimeNo) > 0 Then
                                .Item(i, gyou - 1).Value = Format((tyouhyouHi(7, gyou) - rituWide(gyou, hikakuTimeNo)) * 100, "#0.0")
                            Else
                                .Item(i, gyou - 1).Value = "-"
                            End If
                        Case "オッ"
                            If hensaTansyo(gyou, hikakuTimeNo) <> 0 Then
                                .Item(i, gyou - 1).Value = Format(tyouhyouHi(7, gyou) - hensaWide(gyou, hikakuTimeNo), "#0.0")
                            Else
                                .Item(i, gyou - 1).Value = "-"
                            End If
                        Case "順位"
                            If zyuniTansyo(gyou, hikakuTimeNo) > 0 Then
                                .Item(i, gyou - 1).Value = Format(tyouhyouHi(7, gyou) - zyuniWide(gyou, hikakuTimeNo), "#0")
                            Else
                                .Item(i, gyou - 1).Value = "-"
                            End If
                    End Select
                End If

                '３連複
                i = i + 1
                .Columns(i).HeaderText = "三複"
                .Columns(i).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns(i).HeaderCell.Style.BackColor = Drawing.Color.LightYellow
                .Columns(i).Width = grpStepHiQ1
                .Columns(i).DefaultCellStyle.BackColor = Drawing.Color.LightYellow
                .Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                ' The 三複 pair reads index 5 and the 三単 pair that follows reads index 6.
                .Item(i, gyou - 1).Value = tyouhyouHiS(5, gyou)

                '３連複差
                i = i + 1
                .Columns(i).HeaderText = "差"
                .Columns(i).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns(i).HeaderCell.Style.BackColor = Drawing.Color.LightYellow
                .Columns(i).Width = grpStepHiQ1
                .Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                If frm01Main.ComboBox5.Text <> "時系列" Then
                    If afterOdds > 0 Then
                        Select Case Mid(frm01Main.ComboBox4.Text, 1, 2)
                            Case "得票"
                                .Item(i, gyou - 1).Value = Format((tyouhyouHi(5, gyou) - afterOdds) * 100, "#0.0")
                            Case "オッ"
                                .Item(i, gyou - 1).Value = Format(tyouhyouHi(5, gyou) - afterOdds, "#0.0")
                            Case "順位"
                                .Item(i, gyou - 1).Value = Format(tyouhyouHi(5, gyou) - afterOdds, "#0")
                        End Select
                    Else
                        .Item(i, gyou - 1).Value = "-"
                    End If
                Else
                    Select Case Mid(frm01Main.ComboBox4.Text, 1, 2)
                        Case "得票"
                            If rituTansyo(gyou, hikakuTimeNo) > 0 Then
                                .Item(i, gyou - 1).Value = Format((tyouhyouHi(5, gyou) - rituSanrenHuku(gyou, hikakuTimeNo)) * 100, "#0.0")
                            Else
                                .Item(i, gyou - 1).Value = "-"
                            End If
                        Case "オッ"
                            If hensaTansyo(gyou, hikakuTimeNo) <> 0 Then
                                .Item(i, gyou - 1).Value = Format(tyouhyouHi(5, gyou) - hensaSanrenHuku(gyou, hikakuTimeNo), "#0.0")
                            Else
                                .Item(i, gyou - 1).Value = "-"
                            End If
                        Case "順位"
                            If zyuniTansyo(gyou, hikakuTimeNo) > 0 Then
                                .Item(i, gyou - 1).Value = Format(tyouhyouHi(5, gyou) - zyuniSanrenHuku(gyou, hikakuTimeNo), "#0")
                            Else
                                .Item(i, gyou - 1).Value = "-"
                            End If

                    End Select
                End If

                '３連単
                i = i + 1
                .Columns(i).HeaderText = "三単"
                .Columns(i).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns(i).HeaderCell.Style.BackColor = Drawing.Color.LightYellow
                .Columns(i).Width = grpStepHiQ1
                .Columns(i).DefaultCellStyle.BackColor = Drawing.Color.LightYellow
                .Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                ' After this pair i has reached 17, the last of the 18 columns.
                .Item(i, gyou - 1).Value = tyouhyouHiS(6, gyou)

                '３連単差
                i = i + 1
                .Columns(i).HeaderText = "差"
                .Columns(i).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns(i).HeaderCell.Style.BackColor = Drawing.Color.LightYellow
                .Columns(i).Width = grpStepHiQ1
                .Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                If frm01Main.ComboBox5.Text <> "時系列" Then
                    If afterOdds > 0 Then
                        Select Case Mid(frm01Main.ComboBox4.Text, 1, 2)
                            Case "得票"
                                .Item(i, gyou - 1).Value = Format((tyouhyouHi(6, gyou) - afterOdds) * 100, "#0.0")
                            Case "オッ"
                                .Item(i, gyou - 1).Value = Format(tyouhyouHi(6, gyou) - afterOdds, "#0.0")
                            Case "順位"
                                .Item(i, gyou - 1).Value = Format(tyouhyouHi(6, gyou) - afterOdds, "#0")
                        End Select
                    Else
                        .Item(i, gyou - 1).Value = "-"
                    End If
                Else

                    Select Case Mid(frm01Main.ComboBox4.Text, 1, 2)
                        Case "得票"
                            If rituTansyo(gyou, hikakuTimeNo) > 0 Then
                                .Item(i, gyou - 1).Value = Format((tyouhyouHi(6, gyou) - rituSanrenTan(gyou, hikakuTimeNo)) * 100, "#0.0")
                            Else
                                .Item(i, gyou - 1).Value = "-"
                            End If
                        Case "オッ"
                            If hensaTansyo(gyou, hikakuTimeNo) <> 0 Then
                                .Item(i, gyou - 1).Value = Format(tyouhyouHi(6, gyou) - hensaSanrenTan(gyou, hikakuTimeNo), "#0.0")
                            Else
                                .Item(i, gyou - 1).Value = "-"
                            End If
                        Case "順位"
                            If zyuniTansyo(gyou, hikakuTimeNo) > 0 Then
                                .Item(i, gyou - 1).Value = Format(tyouhyouHi(6, gyou) - zyuniSanrenTan(gyou, hikakuTimeNo), "#0")
                            Else
                                .Item(i, gyou - 1).Value = "-"
                            End If
                    End Select

                End If

                '後処理　カラム数加算
                i = i + 1
            Next gyou


            '-----------------------------------------------------------
            '   色付け
            '-----------------------------------------------------------

            Dim hensaHi() As Single
            ' Only indices 1..4 are filled and read; index 0 is never used.
            ReDim hensaHi(4)     '順番に5,10,0,10,5
            Select Case Mid(frm01Main.ComboBox4.Text, 1, 2)
                Case "得票"
                    '色付けの範囲hizsa((5,10,0,10,5))をグローバル変数からもらう
                    For i = 1 To 4
                        hensaHi(i) = sikiiTokuhyou(i)
                    Next i
                Case "オッ"
                    For i = 1 To 4
                        hensaHi(i) = sikiiHensaChi(i)
                    Next i
                Case "順位"
                    For i = 1 To 4
                        hensaHi(i) = sikiiZyuni(i)
                    Next i
            End Select

            '色付け
            For i = 0 To .Columns.Count - 1
                ' Columns are picked by header text, so exactly the seven difference columns are
                ' coloured; renaming a header to anything else would leave its cells white.
                If .Columns(i).HeaderText = "差" Then
                    ' The row count here is read through R_no rather than tarRno, so the two must
                    ' name the same race for every horse row to be covered.
                    For j = 0 To R_tousuu(0, R_no) - 1
                        ' Blank and "-" cells are skipped because CSng cannot convert them; only
                        ' numeric difference strings reach the threshold test.
                        If .Item(i, j).Value <> "" And .Item(i, j).Value <> "-" Then
                            ' The first matching case wins, so the red test runs before misty rose
                            ' and dark blue runs before light sky blue; with thresholds (-10, -5,
                            ' 5, 10), for example, -12 is red, -7 misty rose, 12 dark blue, 7
                            ' light sky blue and 0 white.
                            Select Case CSng(.Item(i, j).Value)
                                Case <= hensaHi(1)
                                    .Item(i, j).Style.BackColor = Drawing.Color.Red
                                    .Item(i, j).Style.ForeColor = Drawing.Color.White
                                Case <= hensaHi(2)
                                    .Item(i, j).Style.BackColor = Drawing.Color.MistyRose
                                    .Item(i, j).Style.ForeColor = Drawing.Color.Black
                                Case >= hensaHi(4)
                                    .Item(i, j).Style.BackColor = Drawing.Color.DarkBlue
                                    .Item(i, j).Style.ForeColor = Drawing.Color.White
                                Case >= hensaHi(3)
                                    .Item(i, j).Style.BackColor = Drawing.Color.LightSkyBlue
                                    .Item(i, j).Style.ForeColor = Drawing.Color.Black

                                ' Values between the second and third thresholds get white/black,
                                ' which also clears any colour left from an earlier call.
                                Case Else
                                    .Item(i, j).Style.BackColor = Drawing.Color.White
                                    .Item(i, j).Style.ForeColor = Drawing.Color.Black
                            End Select
                        Else
                            ' Non-numeric cells are reset explicitly, because a cell that held a
                            ' coloured number on an earlier call may now hold "-".
                            .Item(i, j).Style.BackColor = Drawing.Color.White
                            .Item(i, j).Style.ForeColor = Drawing.Color.Black
                        End If
                    Next j
                End If
            Next

            '書き込み再開
            .Visible = True
            '描画
            frm01Main.ComboBox3.Visible = True     '発走時刻選択
            ' The selection controls and labels are shown only after the grid has been written
            ' without error, so on a trapped error they keep their earlier visibility.
            frm01Main.Label1.Visible = True        '発走時刻表示
            frm01Main.ComboBox4.Visible = True     '選択種類選択
            frm01Main.Label2.Visible = True        '選択種類表示
            frm01Main.ComboBox5.Visible = True     '馬券種選択
            frm01Main.Label11.Visible = True       '投票数表示
            frm01Main.Label12.Visible = True       '差についてのコメント表示
            frm01Main.Label3.Visible = True        '下部コメント表示
            frm01Main.DataGridView1.Visible = True

        End With


        ' Exit Sub keeps normal completion from falling into the error handler below.
        Exit Sub

lbl65_Error:
        ' The trap is switched off first, so an error during the message box is not caught by this
        ' handler again.
        On Error GoTo 0
        ' The message names only this Sub; the error number and description are not shown.
        MsgBox("Error-" & "subWriteGrid")

    End Sub

End Module
