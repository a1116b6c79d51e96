''' <summary>
''' Loads one race's stored odds data from the odds database into module-level arrays and shows it
''' on the main form. subRaceStart fills the time pickers from T_ReadOdds, builds the title, reads
''' the runner rows, then calls pInitial, pReadDB and the grid and graph writers in that order.
''' pInitial must run before pReadDB so that any runner or time slot with no database row reads as
''' zero. pReadDB picks its single snapshot of combination odds by LastTimeNo, which subRaceStart
''' sets from the newest timeNo. Both readers share dbCon01 and dbRs01, opening and closing them
''' within each call.
''' </summary>
Module Mod_05_RaceStart
    ''' <summary>
    ''' tarRno indexes the second dimension of R_code and R_stime. With booKanri true no handler is
    ''' set, so any error goes to the caller instead of a message box.
    ''' </summary>
    Public Sub subRaceStart(ByVal tarRno As Integer)
        'レース開始情報
        'タイトルの表示
        If Not booKanri Then
            On Error GoTo L2
        End If
        ' The three time pickers are cleared first so each race's list replaces the previous one
        ' rather than extending it.
        frm01Main.ComboBox3.Items.Clear()
        frm01Main.ComboBox6.Items.Clear()
        frm01Main.ComboBox11.Items.Clear()
        '時間Noをコンボボックスに書く
        ADO_dbOpen(1, OddsDbName, "YOUR_DB_PASSWORD")
        strSQL = "SELECT * FROM T_ReadOdds"
        strSQL = strSQL & " WHERE  R_code = '" & Replace(R_code(0, tarRno), "'", "''") & "'"
        strSQL = strSQL & " ORDER BY timeNo DESC"
        ' Cursor type 1 (keyset) and lock type 3 (optimistic) are the ADO codes used for every
        ' query here; a keyset cursor reports a real RecordCount, which the next lines rely on.
        dbRs01.Open(strSQL, dbCon01, 1, 3)
        Dim i As Integer
        i = dbRs01.RecordCount
        If dbRs01.RecordCount > 0 Then
            ' Rows are sorted by timeNo descending, so the first row holds the newest snapshot.
            ' With no rows, LastTimeNo keeps whatever it held before.
            LastTimeNo = dbRs01.Fields("timeNo").Value
        End If
        Dim convTime As DateTime
        Do Until dbRs01.EOF
            ' Times are added in the same descending order, so index 0 is the newest and the last
            ' index the oldest.
            convTime = F_calTimeNoToTime(dbRs01.Fields("timeNo").Value)
            frm01Main.ComboBox3.Items.Add(Format(convTime, "HH:mm"))
            frm01Main.ComboBox6.Items.Add(Format(convTime, "HH:mm"))
            frm01Main.ComboBox11.Items.Add(Format(convTime, "HH:mm"))
            dbRs01.MoveNext()
        Loop
        ' ComboBox3 and ComboBox11 start at the newest time and ComboBox6 at the oldest; with 12
        ' rows, ComboBox6 gets index 11. With no rows, selecting index 0 raises an error, handled
        ' at L2 when booKanri is false.
        frm01Main.ComboBox3.SelectedIndex = 0
        frm01Main.ComboBox6.SelectedIndex = i - 1
        frm01Main.ComboBox11.SelectedIndex = 0
        dbRs01.Close()
        'タイトル表示
        strSQL = "SELECT * FROM T_RaceTime"
        strSQL = strSQL & " WHERE  R_code = '" & Replace(R_code(0, tarRno), "'", "''") & "'"
        dbRs01.Open(strSQL, dbCon01, 1, 3)
        Dim title As String
        title = ""
        title = title & F_nagoyaName(R_zyo(0)) & " " & tarRno & "R "
        ' Only the first matching T_RaceTime row is read. R_siba of 1 gives 芝 and any other value
        ' D, so R_siba 0 with R_kyori 1400 gives "D1400m".
        If dbRs01.Fields("R_siba").Value = 1 Then
            title = title & "芝"
        Else
            title = title & "D"
        End If
        title = title & dbRs01.Fields("R_kyori").Value & "m"
        title = title & " 発走" & dbRs01.Fields("R_stime").Value & " "
        title = title & dbRs01.Fields("R_name").Value
        frm01Main.Label4.Text = title
        dbRs01.Close()
        '出走馬情報の取得
        strSQL = "SELECT * FROM T_Uma"
        strSQL = strSQL & " WHERE  R_code = '" & Replace(R_code(0, tarRno), "'", "''") & "'"
        dbRs01.Open(strSQL, dbCon01, 1, 3)
        Dim tarNo As Integer
        Do Until dbRs01.EOF
            ' U_no is used directly as the array index, so runner numbers must stay within the
            ' bounds of U_name and the other per-runner arrays.
            tarNo = dbRs01.Fields("U_no").Value
            U_name(tarNo) = dbRs01.Fields("U_name").Value
            U_waku(tarNo) = dbRs01.Fields("U_waku").Value
            anaHensaChi(tarNo) = dbRs01.Fields("anaHensaChi").Value
            hensaChiRank(tarNo) = dbRs01.Fields("hensaChiRank").Value
            SirusiNew(tarNo) = dbRs01.Fields("SirusiNew").Value
            dbRs01.MoveNext()
        Loop
        dbRs01.Close()
        ' The connection is closed here because pReadDB opens its own through ADO_dbOpen.
        dbCon01.Close()
        ' Order matters: pInitial zeroes the arrays, pReadDB fills them, and only then do the grid
        ' and graph writers read them.
        pInitial()
        pReadDB(tarRno)
        subWriteGrid(tarRno)
        subWriteGraphGrid(tarRno)
        ' For any other ComboBox7 text no graph is drawn, and ComboBox9, Label8 and PictureBox2
        ' keep their previous state.
        Select Case frm01Main.ComboBox7.Text
            Case "全式別一覧(単一馬)"
                subDrawGraph(R_no)
                frm01Main.ComboBox9.Visible = True
                frm01Main.Label8.Text = "強調式別"
                frm01Main.Label8.Visible = True
                frm01Main.PictureBox2.Visible = True
            Case "全馬一覧"
                subDrawGraphZenba(R_no)
                frm01Main.ComboBox9.Visible = True
                frm01Main.Label8.Text = "表示式別"
                frm01Main.Label8.Visible = True
                frm01Main.PictureBox2.Visible = False
        End Select
        subWriteGridNouryoku(tarRno)
        frm01Main.DataGridView5.Visible = False
        frm01Main.DataGridView4.Visible = False
        frm01Main.DataGridView6.Visible = False
        frm01Main.Button5.Visible = True
        frm01Main.Button6.Visible = True
        frm01Main.Button7.Visible = True
        frm01Main.Button8.Visible = True
        frm01Main.Label4.Visible = True
        Dim startTimeNo As Integer
        Dim nowTimeNo As Integer
        ' The start is built from R_date and R_stime plus ":00" and converted to the same timeNo
        ' scale as the stored snapshots, so the two values can be subtracted.
        startTimeNo = F_calTimeNo(Format(R_date, "yyyy/MM/dd") & " " & R_stime(0, tarRno) & ":00")
        nowTimeNo = F_calTimeNo(Now)
        ' subKextukaStart runs only when the current timeNo is more than 30 past the start timeNo;
        ' at exactly 30 or earlier nothing more happens.
        If (nowTimeNo - startTimeNo) > 30 Then
            subKextukaStart()
        End If
        Exit Sub
L2:
        On Error GoTo 0
        ' What the error left open is closed, so that the next race can open them again.
        If dbRs01.State = ADODB.ObjectStateEnum.adStateOpen Then dbRs01.Close()
        If dbCon01.State = ADODB.ObjectStateEnum.adStateOpen Then dbCon01.Close()
        MsgBox("Error-subRaceStart")
    End Sub

    ''' <summary>
    ''' Reads the ritu, hensa and zyuni values and the 単勝 odds for every snapshot, then the 複勝, 馬複,
    ''' 馬単 and wide odds for the snapshot LastTimeNo only. LastTimeNo must already be set by
    ''' subRaceStart.
    ''' </summary>
    Sub pReadDB(ByVal tarRno As Integer)
        If Not booKanri Then
            On Error GoTo L0
        End If
        ADO_dbOpen(1, OddsDbName, "YOUR_DB_PASSWORD")
        '得票率情報
        strSQL = "SELECT * FROM T_TokuhyoRitu"
        strSQL = strSQL & " WHERE  R_code = '" & Replace(R_code(0, tarRno), "'", "''") & "'"
        strSQL = strSQL & " ORDER BY timeNo DESC"
        dbRs01.Open(strSQL, dbCon01, 1, 3)
        ' Each row fills one (tarNo, timeNo) cell, so the descending sort does not change the
        ' result.
        Do Until dbRs01.EOF
            Dim timeNo, tarNo As Integer
            timeNo = dbRs01.Fields("timeNo").Value
            tarNo = dbRs01.Fields("tarNo").Value
            rituTansyo(tarNo, timeNo) = dbRs01.Fields("rituTansyo").Value
            rituHukusyo(tarNo, timeNo) = dbRs01.Fields("rituHukusyo").Value
            rituUmaHuku(tarNo, timeNo) = dbRs01.Fields("rituUmaHuku").Value
            rituUmaTan(tarNo, timeNo) = dbRs01.Fields("rituUmaTan").Value
            rituSanrenHuku(tarNo, timeNo) = dbRs01.Fields("rituSanrenHuku").Value
            rituSanrenTan(tarNo, timeNo) = dbRs01.Fields("rituSanrenTan").Value
            hensaTansyo(tarNo, timeNo) = dbRs01.Fields("hensaTansyo").Value
            hensaHukusyo(tarNo, timeNo) = dbRs01.Fields("hensaHukusyo").Value
            hensaUmaHuku(tarNo, timeNo) = dbRs01.Fields("hensaUmaHuku").Value
            hensaUmaTan(tarNo, timeNo) = dbRs01.Fields("hensaUmaTan").Value
            hensaSanrenHuku(tarNo, timeNo) = dbRs01.Fields("hensaSanrenHuku").Value
            hensaSanrenTan(tarNo, timeNo) = dbRs01.Fields("hensaSanrenTan").Value
            zyuniTansyo(tarNo, timeNo) = dbRs01.Fields("zyuniTansyo").Value
            zyuniHukusyo(tarNo, timeNo) = dbRs01.Fields("zyuniHukusyo").Value
            zyuniUmaHuku(tarNo, timeNo) = dbRs01.Fields("zyuniUmaHuku").Value
            zyuniUmaTan(tarNo, timeNo) = dbRs01.Fields("zyuniUmaTan").Value
            zyuniSanrenHuku(tarNo, timeNo) = dbRs01.Fields("zyuniSanrenHuku").Value
            zyuniSanrenTan(tarNo, timeNo) = dbRs01.Fields("zyuniSanrenTan").Value
            ' Wide columns are read only when the table has more than 22 fields.
            If dbRs01.Fields.Count > 22 Then
                hensaWide(tarNo, timeNo) = dbRs01.Fields("hensaWide").Value
                rituWide(tarNo, timeNo) = dbRs01.Fields("rituWide").Value
                zyuniWide(tarNo, timeNo) = dbRs01.Fields("zyuniWide").Value
            End If
            dbRs01.MoveNext()
        Loop
        dbRs01.Close()
        '単勝オッズの取得
        strSQL = "SELECT * FROM T_OddsTansyo"
        strSQL = strSQL & " WHERE  R_code = '" & Replace(R_code(0, tarRno), "'", "''") & "'"
        strSQL = strSQL & " ORDER BY timeNo DESC"
        dbRs01.Open(strSQL, dbCon01, 1, 3)
        Do Until dbRs01.EOF
            Dim timeNo, tarNo As Integer
            timeNo = dbRs01.Fields("timeNo").Value
            tarNo = dbRs01.Fields("tarNo").Value
            ' 単勝 odds are kept for every snapshot, unlike the combination odds below.
            oddsTansyo(tarNo, timeNo) = dbRs01.Fields("oddsTansyo").Value
            dbRs01.MoveNext()
        Loop
        dbRs01.Close()
        '複勝オッズの取得
        strSQL = "SELECT * FROM T_OddsTansyo"
        strSQL = strSQL & " WHERE  R_code = '" & Replace(R_code(0, tarRno), "'", "''") & "'"
        ' The 複勝 values come from the oddsHukusyo01 and oddsHukusyo02 columns of the same table as
        ' the 単勝 odds, limited to the newest snapshot.
        strSQL = strSQL & " AND  timeNo = " & LastTimeNo & ""
        dbRs01.Open(strSQL, dbCon01, 1, 3)
        Do Until dbRs01.EOF
            Dim tarNo As Integer
            tarNo = dbRs01.Fields("tarNo").Value
            ' Slots 1 and 2 hold the two 複勝 columns; slot 0 stays at the zero pInitial wrote.
            oddsHukusyo(tarNo, 1) = dbRs01.Fields("oddsHukusyo01").Value
            oddsHukusyo(tarNo, 2) = dbRs01.Fields("oddsHukusyo02").Value
            dbRs01.MoveNext()
        Loop
        dbRs01.Close()
        '馬複オッズの取得
        strSQL = "SELECT * FROM T_OddsUmaHuku"
        strSQL = strSQL & " WHERE  R_code = '" & Replace(R_code(0, tarRno), "'", "''") & "'"
        strSQL = strSQL & " AND  timeNo = " & LastTimeNo & ""
        dbRs01.Open(strSQL, dbCon01, 1, 3)
        Do Until dbRs01.EOF
            Dim tarNo1, tarNo2 As Integer
            tarNo1 = dbRs01.Fields("tarNo01").Value
            tarNo2 = dbRs01.Fields("tarNo02").Value
            ' Only the cell in the row's own tarNo01, tarNo02 order is set, not the mirrored one.
            oddsUmaHuku(tarNo1, tarNo2) = dbRs01.Fields("oddsUmaHuku").Value
            dbRs01.MoveNext()
        Loop
        dbRs01.Close()
        '馬単オッズの取得
        strSQL = "SELECT * FROM T_OddsUmaTan"
        strSQL = strSQL & " WHERE  R_code = '" & Replace(R_code(0, tarRno), "'", "''") & "'"
        strSQL = strSQL & " AND  timeNo = " & LastTimeNo & ""
        dbRs01.Open(strSQL, dbCon01, 1, 3)
        Do Until dbRs01.EOF
            Dim tarNo1, tarNo2 As Integer
            tarNo1 = dbRs01.Fields("tarNo01").Value
            tarNo2 = dbRs01.Fields("tarNo02").Value
            oddsUmaTan(tarNo1, tarNo2) = dbRs01.Fields("oddsUmaTan").Value
            dbRs01.MoveNext()
        Loop
        dbRs01.Close()
        'ワイドオッズの取得
        strSQL = "SELECT * FROM T_OddsWide"
        strSQL = strSQL & " WHERE  R_code = '" & Replace(R_code(0, tarRno), "'", "''") & "'"
        strSQL = strSQL & " AND  timeNo = " & LastTimeNo & ""
        dbRs01.Open(strSQL, dbCon01, 1, 3)
        Do Until dbRs01.EOF
            Dim tarNo1, tarNo2 As Integer
            tarNo1 = dbRs01.Fields("tarNo01").Value
            tarNo2 = dbRs01.Fields("tarNo02").Value
            ' As with 複勝, the two wide columns go to slots 1 and 2 of the third dimension.
            oddsWide(tarNo1, tarNo2, 1) = dbRs01.Fields("oddsWide01").Value
            oddsWide(tarNo1, tarNo2, 2) = dbRs01.Fields("oddsWide02").Value
            dbRs01.MoveNext()
        Loop
        dbRs01.Close()
        dbCon01.Close()
        ' Reselects the newest time entry once the arrays are filled.
        frm01Main.ComboBox3.SelectedIndex = 0
        Exit Sub
L0:
        ' An error ends the read part-way, and the arrays keep whatever was filled before it, on
        ' top of pInitial's zeros.
        On Error GoTo 0
        MsgBox("Error-pReadDB")
    End Sub

    ''' <summary>
    ''' Zeroes the per-race arrays for runner numbers 0 to 18 and timeNo 0 to 1000; every array here
    ''' must be at least that large.
    ''' </summary>
    Private Sub pInitial()
        If Not booKanri Then
            On Error GoTo L0
        End If
        Dim tarNo, timeNo As Integer
        Dim i, tarNo2, tarNo3 As Integer
        ' This covers 19 × 1001 cells for each of the 22 time-series arrays.
        For tarNo = 0 To 18
            For timeNo = 0 To 1000
                oddsTansyo(tarNo, timeNo) = 0
                rituTansyo(tarNo, timeNo) = 0
                rituHukusyo(tarNo, timeNo) = 0
                rituUmaHuku(tarNo, timeNo) = 0
                rituUmaTan(tarNo, timeNo) = 0
                rituSanrenHuku(tarNo, timeNo) = 0
                rituSanrenTan(tarNo, timeNo) = 0
                hensaTansyo(tarNo, timeNo) = 0
                hensaHukusyo(tarNo, timeNo) = 0
                hensaUmaHuku(tarNo, timeNo) = 0
                hensaUmaTan(tarNo, timeNo) = 0
                hensaSanrenHuku(tarNo, timeNo) = 0
                hensaSanrenTan(tarNo, timeNo) = 0
                zyuniTansyo(tarNo, timeNo) = 0
                zyuniHukusyo(tarNo, timeNo) = 0
                zyuniUmaHuku(tarNo, timeNo) = 0
                zyuniUmaTan(tarNo, timeNo) = 0
                zyuniSanrenHuku(tarNo, timeNo) = 0
                zyuniSanrenTan(tarNo, timeNo) = 0
                rituWide(tarNo, timeNo) = 0
                hensaWide(tarNo, timeNo) = 0
                zyuniWide(tarNo, timeNo) = 0
            Next timeNo
        Next tarNo
        ' The combination arrays are indexed by runner pairs or triples rather than time; the
        ' innermost loop visits 19 × 19 × 19 = 6859 cells for each 三連 array.
        For tarNo = 0 To 18
            ' Index 0 to 2 clears slot 0 as well as the two slots pReadDB fills.
            For i = 0 To 2
                oddsHukusyo(tarNo, i) = 0
            Next i
            For tarNo2 = 0 To 18
                oddsUmaHuku(tarNo, tarNo2) = 0
                oddsUmaTan(tarNo, tarNo2) = 0
                For i = 0 To 2
                    oddsWide(tarNo, tarNo2, i) = 0
                Next i
                For tarNo3 = 0 To 18
                    oddsSanrenHuku(tarNo, tarNo2, tarNo3) = 0
                    oddsSanrenTan(tarNo, tarNo2, tarNo3) = 0
                Next tarNo3
            Next tarNo2
        Next tarNo
        Exit Sub
L0:
        On Error GoTo 0
        MsgBox("Error-pInitial")
    End Sub

End Module
