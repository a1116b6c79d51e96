''' <summary>
''' Startup and navigation code for the main form, run in stages: subinitial, then subInitialDay,
''' then subinitialZyo. subinitial reads threshold and display settings from the settings database
''' and fills the selection lists. It also lists the days for which an odds file exists.
''' subInitialDay opens the chosen day's file and lists its venues, and subinitialZyo loads that
''' venue's races and rebuilds the race buttons through pWriteRaceButt. All stages share the
''' module-level connection dbCon01, recordset dbRs01, strSQL and the R_ arrays, and each closes the
''' recordset and connection before it returns.
''' </summary>
Module Mod_03_Inisial
    Public Sub subinitial()
        OddsIniDbName = F_appPath() & "\OddsAnaIni.mdb"

        '「00kanri.id」 の存在を確認
        Dim objfile As String = F_appPath() & "\00kanri.id"
        If System.IO.File.Exists(objfile) Then
            booKanri = True
        Else
            booKanri = False
            frm01Main.ToolStripButton3.Visible = False
        End If
        ' With the marker file present, no handler is set, so a runtime error reaches the caller
        ' instead of ending in the message box below.
        If booKanri = False Then On Error GoTo ErrHandlerS

        ADO_dbOpen(1, OddsIniDbName, "DB_PASSWORD")

        strSQL = "SELECT * FROM T_ini"
        ' A keyset cursor (1) makes RecordCount return the real row count, which the empty check
        ' on the next lines needs.
        dbRs01.Open(strSQL, dbCon01, 1, 3)
        '      戻り値：1（adOpenKeyset），3（adLockOptimistic）

        If dbRs01.RecordCount = 0 Then
            ' Each threshold set forms a symmetric band: slots 4 and 3 hold the outer and inner
            ' limits, and slots 2 and 1 are their negatives. For example, 10 and 5 give -10, -5,
            ' 5, 10 in slots 1 to 4.
            sikiiTokuhyou(4) = 10
            sikiiTokuhyou(3) = 5
            sikiiTokuhyou(2) = sikiiTokuhyou(3) * (-1)
            sikiiTokuhyou(1) = sikiiTokuhyou(4) * (-1)

            sikiiZyuni(4) = 3
            sikiiZyuni(3) = 1
            sikiiZyuni(2) = sikiiZyuni(3) * (-1)
            sikiiZyuni(1) = sikiiZyuni(4) * (-1)

            sikiiHensaChi(4) = 8
            sikiiHensaChi(3) = 3
            sikiiHensaChi(2) = sikiiHensaChi(3) * (-1)
            sikiiHensaChi(1) = sikiiHensaChi(4) * (-1)

            sikiiHensaChiNouryoku(4) = 15
            sikiiHensaChiNouryoku(3) = 8
            sikiiHensaChiNouryoku(2) = sikiiHensaChiNouryoku(3) * (-1)
            sikiiHensaChiNouryoku(1) = sikiiHensaChiNouryoku(4) * (-1)

            iniGridKoumoku = "得票率(%)"        'frm01Main を操作
            iniGridMoto = "単勝"
            iniGraphMode = "全式別一覧(単一馬)"
            iniGraphKoumoku = "単勝"

        Else
            ' Only the first row of T_ini is read; slots 2 and 1 are again derived by negation, so
            ' only the two positive limits are stored.
            sikiiTokuhyou(4) = dbRs01.Fields("sikiiTokuhyou1").Value
            sikiiTokuhyou(3) = dbRs01.Fields("sikiiTokuhyou2").Value
            sikiiTokuhyou(2) = sikiiTokuhyou(3) * (-1)
            sikiiTokuhyou(1) = sikiiTokuhyou(4) * (-1)

            sikiiZyuni(4) = dbRs01.Fields("sikiiZyuni1").Value
            sikiiZyuni(3) = dbRs01.Fields("sikiiZyuni2").Value
            sikiiZyuni(2) = sikiiZyuni(3) * (-1)
            sikiiZyuni(1) = sikiiZyuni(4) * (-1)

            sikiiHensaChi(4) = dbRs01.Fields("sikiiHensaChi1").Value
            sikiiHensaChi(3) = dbRs01.Fields("sikiiHensaChi2").Value
            sikiiHensaChi(2) = sikiiHensaChi(3) * (-1)
            sikiiHensaChi(1) = sikiiHensaChi(4) * (-1)

            sikiiHensaChiNouryoku(4) = dbRs01.Fields("sikiiHensaChiNouryoku1").Value
            sikiiHensaChiNouryoku(3) = dbRs01.Fields("sikiiHensaChiNouryoku2").Value
            sikiiHensaChiNouryoku(2) = sikiiHensaChiNouryoku(3) * (-1)
            sikiiHensaChiNouryoku(1) = sikiiHensaChiNouryoku(4) * (-1)

            iniGridKoumoku = dbRs01.Fields("iniGridKoumoku").Value  'frm01Main を操作
            iniGridMoto = dbRs01.Fields("iniGridMoto").Value
            iniGraphMode = dbRs01.Fields("iniGraphMode").Value
            iniGraphKoumoku = dbRs01.Fields("iniGraphKoumoku").Value
        End If
        dbRs01.Close()

        dbCon01.Close()

        ' Hides the detail controls and removes any old race buttons before the lists are filled.
        subIniItem()

        frm01Main.ComboBox4.Items.Add("得票率(%)")
        frm01Main.ComboBox4.Items.Add("順位")
        frm01Main.ComboBox4.Items.Add("オッズ偏差値")
        ' Setting Text shows the stored choice even if it is not one of the listed items.
        frm01Main.ComboBox4.Text = iniGridKoumoku

        frm01Main.ComboBox5.Items.Add("単勝")
        frm01Main.ComboBox5.Items.Add("複勝")
        frm01Main.ComboBox5.Items.Add("馬複")
        frm01Main.ComboBox5.Items.Add("馬単")
        frm01Main.ComboBox5.Items.Add("ワイド")
        frm01Main.ComboBox5.Items.Add("三連複")
        frm01Main.ComboBox5.Items.Add("三連単")
        frm01Main.ComboBox5.Items.Add("時系列")
        frm01Main.ComboBox5.Text = iniGridMoto
        ' The placeholder 比較対象 in strLabel11 is replaced by the comparison source, e.g. 単勝.
        frm01Main.Label11.Text = Replace(strLabel11, "比較対象", iniGridMoto)

        frm01Main.ComboBox7.Items.Add("全馬一覧")
        frm01Main.ComboBox7.Items.Add("全式別一覧(単一馬)")
        frm01Main.ComboBox7.Text = iniGraphMode
        frm01Main.PictureBox2.Visible = True

        frm01Main.ComboBox9.Items.Add("単勝")
        frm01Main.ComboBox9.Items.Add("複勝")
        frm01Main.ComboBox9.Items.Add("馬複")
        frm01Main.ComboBox9.Items.Add("馬単")
        frm01Main.ComboBox9.Items.Add("ワイド")
        frm01Main.ComboBox9.Items.Add("三連複")
        frm01Main.ComboBox9.Items.Add("三連単")
        frm01Main.ComboBox9.Text = iniGraphKoumoku

        frm01Main.ComboBox10.Items.Add("得票率(%)")
        frm01Main.ComboBox10.Items.Add("順位")
        frm01Main.ComboBox10.Items.Add("オッズ偏差値")
        ' This list always starts on オッズ偏差値 and does not use a stored setting.
        frm01Main.ComboBox10.Text = "オッズ偏差値"

        ' The search covers subfolders of DB, and a missing DB folder raises an error that goes to
        ' the handler.
        Dim F As IEnumerable(Of String) = System.IO.Directory.EnumerateFiles(F_appPath() & "\DB", "*.nar", System.IO.SearchOption.AllDirectories)
        If F.Count > 0 Then
            For Each file As String In F
                Dim yymmdd As String
                Dim datA As Date
                Dim IX As Integer = InStrRev(file, "Odds")
                ' The file name must carry yyMMdd immediately before "Odds". For example,
                ' 250412OddsFile.nar gives "2025/04/12". A file whose name has no "Odds" is no day
                ' file and is skipped, even when a folder on its path has one.
                If IX < InStrRev(file, IO.Path.DirectorySeparatorChar) Then Continue For
                ' Mid takes the six characters before "Odds" in pairs to build a yyyy/MM/dd string
                ' with the century fixed at 20.
                yymmdd = "20" & Mid(file, IX - 6, 2) & "/" & Mid(file, IX - 4, 2) & "/" & Mid(file, IX - 2, 2)
                ' The string is converted to a Date implicitly, so digits that form no valid date
                ' raise an error and end the loop through the handler.
                datA = yymmdd
                frm01Main.ComboBox1.Items.Add(Format(datA, "yyyy/MM/dd(ddd)"))
            Next

            ' Today's date is shown even when no file exists for it; subInitialDay then finds no
            ' file and reports it.
            frm01Main.ComboBox1.Text = Format(Now, "yyyy/MM/dd(ddd)")
        End If

        Exit Sub
ErrHandlerS:
        On Error GoTo 0
        MsgBox("Error-subinitial")
    End Sub

    ''' <summary>
    ''' Hides every venue, race, grid and graph control so that only the day selection stays usable.
    ''' It then removes the race buttons left from an earlier pWriteRaceButt, found by their names
    ''' "0" to "11".
    ''' </summary>
    Public Sub subIniItem()
        frm01Main.ComboBox3.Visible = False
        frm01Main.Label1.Visible = False
        frm01Main.ComboBox4.Visible = False
        frm01Main.Label2.Visible = False
        frm01Main.ComboBox5.Visible = False
        frm01Main.Label3.Visible = False
        frm01Main.ComboBox6.Visible = False		'コースCbox
        frm01Main.Label5.Visible = False		'コース
        frm01Main.ComboBox8.Visible = False		'確定Cbox
        frm01Main.ComboBox7.Visible = False		'全馬一覧Cbox
        frm01Main.Label6.Visible = False		'出馬表（発展中）
        frm01Main.Label7.Visible = False		'推移グラフ
        frm01Main.ComboBox9.Visible = False		'推移グラフCbox
        frm01Main.Label8.Visible = False		'マーク
        frm01Main.Button1.Visible = False		'枠番色分け#
        frm01Main.Button2.Visible = False		'総合力色分け#
        frm01Main.ComboBox10.Visible = False	'オプションCBox
        frm01Main.Label9.Visible = False		'オプション
        frm01Main.ComboBox11.Visible = False	'ゲート番号マーク
        frm01Main.Label10.Visible = False		'番号マーク

        frm01Main.Button3.Visible = False		'式別別(ボタン)
        frm01Main.Button4.Visible = False		'単一馬(ボタン)
        frm01Main.Button5.Visible = False		'時系列(ボタン)
        frm01Main.Button6.Visible = False		'出馬表
        frm01Main.Button7.Visible = False		'オッズ同期ボタン
        frm01Main.DataGridView5.Visible = False	'Grid5　馬全体
        frm01Main.DataGridView4.Visible = False	'Grid4　オッズ比較表
        frm01Main.DataGridView6.Visible = False	'Grid6　時系列
        frm01Main.Button8.Visible = False	    '馬毎時系列

        frm01Main.Label11.Visible = False
        frm01Main.Label12.Visible = False
        frm01Main.DataGridView1.Visible = False
        frm01Main.DataGridView2.Visible = False
        frm01Main.DataGridView3.Visible = False
        frm01Main.PictureBox1.Visible = False
        frm01Main.PictureBox2.Visible = False

        frm01Main.Label4.Visible = False

        For C As Integer = 0 To 11
            Dim objct As System.Windows.Forms.Control = Nothing
            For Each ctl As System.Windows.Forms.Control In frm01Main.Controls
                If ctl.Name = CStr(C) Then
                    objct = ctl
                    Exit For
                End If
            Next ctl
            If objct IsNot Nothing Then
                ' The button is removed from the form and disposed, so the array slot is rebuilt
                ' before it is used again.
                frm01Main.Controls.Remove(frm01Main.buttRace(C))
                frm01Main.buttRace(C).Dispose()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Turns the date in ComboBox1 into the day's odds file name and, if the file exists, fills
    ''' ComboBox2 with one entry per venue that has races on that date.
    ''' </summary>
    Public Sub subInitialDay()
        If booKanri = False Then On Error GoTo ErrHandlerD
        subSetRedim()

        R_date = frm01Main.ComboBox1.Text

        ' The name matches the pattern parsed in subinitial, e.g. 2025/04/12 gives
        ' DB\250412OddsFile.nar.
        OddsDbName = F_appPath() & "\DB\" & Format(R_date, "yyMMdd") & "OddsFile.nar"
        If Not System.IO.File.Exists(OddsDbName) Then
            MsgBox(Format(R_date, "yyyy/MM/dd") & "のデータが見つかりません、試用の場合はこのままOKで進めてください")
            ' When the file is missing, the last listed day is selected instead and no venue list
            ' is built.
            frm01Main.ComboBox1.SelectedIndex = frm01Main.ComboBox1.Items.Count - 1
            Exit Sub
        End If

        frm01Main.ComboBox2.Items.Clear()
        frm01Main.ComboBox2.Text = "◆開催場を選択◆"
        frm01Main.ComboBox2.Focus()

        frm01Main.ToolStripStatusLabel1.Text = "開催場を選択して下さい。"

        ADO_dbOpen(1, OddsDbName, "DB_PASSWORD")

        strSQL = "SELECT * FROM T_RaceTime"
        strSQL = strSQL & " WHERE  R_date = #" & Format(R_date, "yyyy/MM/dd") & "#"
        dbRs01.Open(strSQL, dbCon01, 1, 3)
        '      戻り値：1（adOpenKeyset），3（adLockOptimistic）

        Dim zyoOld As String = ""
        Dim nagName As String = ""
        Do While Not dbRs01.EOF = True
            ' The first two characters of R_code identify the venue. An entry is added each time
            ' they differ from the previous row, so a venue appears once only while its rows
            ' arrive together.
            If zyoOld <> Mid(dbRs01.Fields("R_code").Value, 1, 2) Then
                zyoOld = Mid(dbRs01.Fields("R_code").Value, 1, 2)
                nagName = Mid(dbRs01.Fields("R_code").Value, 1, 2)
                frm01Main.ComboBox2.Items.Add(F_nagoyaName(nagName))
            End If
            dbRs01.MoveNext()
        Loop
        dbRs01.Close()
        dbCon01.Close()

        Exit Sub
ErrHandlerD:
        On Error GoTo 0
        MsgBox("Error-subInitialDay")
    End Sub

    ''' <summary>
    ''' Loads the races of the selected venue on the current day into row 0 of R_code, R_stime and
    ''' R_tousuu, indexed by race number. It then builds the race buttons.
    ''' </summary>
    Public Sub subinitialZyo()
        If booKanri = False Then On Error GoTo ErrHandlerZ

        'レース一覧ボタン表示
        R_zyo(0) = Mid(frm01Main.ComboBox2.Text, 1, 2)
        ADO_dbOpen(1, OddsDbName, "DB_PASSWORD")
        Dim iniZyo As String = R_zyo(0) & Format(R_date, "yyMMdd")
        strSQL = "SELECT * FROM T_RaceTime"
        ' Codes start with the venue's two characters followed by yyMMdd, so the prefix match
        ' returns every race of that venue on that day.
        strSQL = strSQL & " WHERE  R_code LIKE '" & Replace(iniZyo, "'", "''") & "%'"
        dbRs01.Open(strSQL, dbCon01, 1, 3)
        '      戻り値：1（adOpenKeyset），3（adLockOptimistic）

        For C As Integer = 1 To 12
            ' Slots 1 to 12 are cleared first, so a race with no row keeps an empty start time and
            ' its button stays disabled.
            R_code(0, C) = ""
            R_stime(0, C) = ""
            R_tousuu(0, C) = 0
        Next

        Do While Not dbRs01.EOF = True
            iniZyo = dbRs01.Fields("R_code").Value
            ' Characters 9 and 10, after venue and date, hold the race number. For example, a code
            ' ending in 250412 then 07 fills slot 7.
            Dim II As Integer = CInt(Mid(iniZyo, 9, 2))
            R_code(0, II) = iniZyo
            R_stime(0, II) = dbRs01.Fields("R_stime").Value
            R_tousuu(0, II) = dbRs01.Fields("R_tousuu").Value
            dbRs01.MoveNext()
        Loop
        dbRs01.Close()
        dbCon01.Close()

        pWriteRaceButt()
        frm01Main.ToolStripStatusLabel1.Text = "レースを選択して下さい。"
        Exit Sub
ErrHandlerZ:
        On Error GoTo 0
        MsgBox("Error-subinitialZyo")
    End Sub

    ''' <summary>
    ''' Builds 12 race buttons for the current venue, one per race slot, and enables each one that
    ''' has both a start time and at least one odds row. Any buttons built by an earlier call are
    ''' removed first.
    ''' </summary>
    Private Sub pWriteRaceButt()
        If booKanri = False Then On Error GoTo ErrHandlerR
        For C As Integer = 0 To 11
            Dim objct As System.Windows.Forms.Control = Nothing
            For Each ctl As System.Windows.Forms.Control In frm01Main.Controls
                If ctl.Name = CStr(C) Then
                    objct = ctl
                    Exit For
                End If
            Next ctl
            If objct IsNot Nothing Then
                frm01Main.Controls.Remove(frm01Main.buttRace(C))
                frm01Main.buttRace(C).Dispose()
            End If
        Next

        ADO_dbOpen(1, OddsDbName, "DB_PASSWORD")

        ' ReDim gives indices 0 to 11; button i stands for race i + 1.
        ReDim frm01Main.buttRace(11)
        For i As Integer = 0 To frm01Main.buttRace.Length - 1
            strSQL = "SELECT * FROM T_ReadOdds"
            strSQL = strSQL & " WHERE  R_code = '" & Replace(R_code(0, i + 1), "'", "''") & "'"
            ' Only the row count is used here, so the sort order does not change which buttons are
            ' enabled.
            strSQL = strSQL & " ORDER BY timeNo DESC"
            Dim buttX As Boolean = False
            dbRs01.Open(strSQL, dbCon01, 1, 3)
            '      戻り値：1（adOpenKeyset），3（adLockOptimistic）
            If dbRs01.RecordCount > 0 Then buttX = True
            dbRs01.Close()

            frm01Main.buttRace(i) = New Button()
            ' The integer becomes the name "0" to "11", which the removal loops here and in
            ' subIniItem search for.
            frm01Main.buttRace(i).Name = i
            If R_stime(0, i + 1) <> "" And buttX = True Then
                ' The caption shows venue, race number and start time on three lines. A disabled
                ' button keeps an empty caption.
                frm01Main.buttRace(i).Text = F_nagoyaName(R_zyo(0)) & vbCrLf & i + 1 & "R" & vbCrLf & R_stime(0, i + 1)
                frm01Main.buttRace(i).Enabled = True
            Else
                frm01Main.buttRace(i).Enabled = False
            End If

            frm01Main.buttRace(i).Size = New System.Drawing.Size(59, 51)
            ' Buttons sit side by side from x = 125, each 59 pixels wide, e.g. i = 3 is placed at
            ' x = 302.
            frm01Main.buttRace(i).Location = New System.Drawing.Point(i * 59 + 125, 32)
            AddHandler frm01Main.buttRace(i).Click, AddressOf frm01Main.buttRace_Click

        Next
        ' All 12 buttons are added to the form at once, after every slot has been filled.
        frm01Main.Controls.AddRange(frm01Main.buttRace)
        dbCon01.Close()

        Exit Sub
ErrHandlerR:
        On Error GoTo 0
        MsgBox("Error-pWriteRaceButt")
    End Sub

End Module
