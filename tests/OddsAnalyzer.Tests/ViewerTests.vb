Imports System.Drawing
Imports System.Text.RegularExpressions
Imports OddsAnalyzerNarSheet

''' <summary>
''' The viewer, 002_OddsAnalyzerNarSheet, driven through its main window on the sample day.
''' </summary>
Public Class ViewerTests

    Private Const Race1 As String = "金沢20122501"
    Private Const Race2 As String = "金沢20122502"

    ''' <summary>
    ''' Reads the form through the My.Forms default-instance accessor, so every call within one test
    ''' returns the same window until it is disposed. All tests reach the viewer's state through
    ''' this one instance.
    ''' </summary>
    Private Shared Function Viewer() As frm01Main
        Return OddsAnalyzerNarSheet.My.MyProject.Forms.frm01Main
    End Function

    ''' <summary>
    ''' Starts the viewer, chooses 金沢 and clicks a race button; returns the messages the race
    ''' showed.
    ''' </summary>
    Private Shared Function OpenRace(ByVal f As frm01Main, ByVal raceNo As Integer) As List(Of String)
        ' Showing the form runs its startup, which can raise messages of its own, such as the
        ' missing-day notice in the first test. They are collected here and thrown away, so the
        ' returned list holds only what the race click produced.
        Messages(Sub() f.Show())
        ' The venue is chosen before any race button is clicked. Right after the form is shown,
        ' the status line asks for a venue.
        Choose(f.ComboBox2, "金沢")
        ' buttRace is zero-based, so race n is buttRace(n - 1); race 1 is buttRace(0).
        Return Messages(Sub() f.buttRace(raceNo - 1).PerformClick())
    End Function

    ''' <summary>
    ''' Starts the viewer and opens its settings dialog from the toolbar.
    ''' </summary>
    Private Shared Function OpenSettings() As frm02Ini
        ' Start messages are discarded. ToolStripButton1 opens the settings form, and its default
        ' instance is returned so the test can fill in its boxes.
        Messages(Sub() Viewer().Show())
        Viewer().ToolStripButton1.PerformClick()
        Return OddsAnalyzerNarSheet.My.MyProject.Forms.frm02Ini
    End Function

    ''' <summary>
    ''' Each item is cast to String, so the call throws if an item holds any other type. The whole
    ''' list comes back in display order, so assertions also check ordering.
    ''' </summary>
    Private Shared Function Items(ByVal box As ComboBox) As String()
        Return box.Items.Cast(Of String)().ToArray()
    End Function

    <Fact>
    Public Sub StartWithoutTodaysFileTellsSoAndLoadsTheLastListedDay()
        ' The sample day is dated 2020/12/25, so today's file is missing whenever the test runs on
        ' another day. That is what triggers the notice checked below.
        Dim app As String = NewAppFolder()
        AddSampleDay(app)
        ' A file in the DB folder that is no day file is left out of the list.
        File.WriteAllText(Path.Combine(app, "DB", "memo.nar"), "")
        OnUi(Sub()
                 Dim f As frm01Main = Viewer()
                 Dim shown As List(Of String) = Messages(Sub() f.Show())
                 ' The expected notice embeds today's date in yyyy/MM/dd form, taken from Now at
                 ' assertion time.
                 Assert.Equal({Format(Now, "yyyy/MM/dd") & "のデータが見つかりません、試用の場合はこのままOKで進めてください"}, shown)
                 ' Only the sample day is listed, and it is also the selected text. This shows the
                 ' fallback to the last listed day, and that memo.nar was not taken as a day file.
                 Assert.Equal({"2020/12/25(金)"}, Items(f.ComboBox1))
                 Assert.Equal("2020/12/25(金)", f.ComboBox1.Text)
                 Assert.Equal({"金沢"}, Items(f.ComboBox2))
                 Assert.Equal("開催場を選択して下さい。", f.ToolStripStatusLabel1.Text)
                 ' Empty T_ini: the defaults, and no admin button without 00kanri.id.
                 Assert.Equal("得票率(%)", f.ComboBox4.Text)
                 ' With default settings, the comparison label names 単勝 as the bet type the other
                 ' columns are measured against.
                 Assert.Equal("差がマイナス(赤)の式別は、単勝と比べ得票率が低い・お買得", f.Label11.Text)
                 Assert.False(f.ToolStripButton3.Visible)
             End Sub)
    End Sub

    <Fact>
    Public Sub ARaceOpensWithItsButtonsTitleGridsGraphAndResult()
        AddSampleDay(NewAppFolder())
        Using New Site()
            OnUi(Sub()
                     Dim f As frm01Main = Viewer()
                     ' Race 1 opens with no messages at all, so neither a result warning nor an
                     ' error was raised.
                     Assert.Empty(OpenRace(f, 1))
                     ' Twelve buttons exist for the day. Button index 1 shows venue, race and post
                     ' time on three lines joined by vbCrLf, while index 2 (race 3) is disabled.
                     Assert.Equal(12, f.buttRace.Length)
                     Assert.Equal("金沢" & vbCrLf & "2R" & vbCrLf & "16:05", f.buttRace(1).Text)
                     Assert.False(f.buttRace(2).Enabled)

                     Assert.Equal("金沢 1R D1400m 発走15:30 ジングルベル賞", f.Label4.Text)
                     ' Reading times are listed newest first: 15:25 above 15:00.
                     Assert.Equal({"15:25", "15:00"}, Items(f.ComboBox3))
                     Assert.Equal(9, f.DataGridView1.RowCount)
                     Assert.Equal("ホクリクスター", f.DataGridView1.Item(2, 0).Value)
                     ' Column 4 holds the default grid figure, win share in percent with one
                     ' decimal place: 24.2 for the first row.
                     Assert.Equal("24.2", f.DataGridView1.Item(4, 0).Value)
                     Assert.Equal("ホクリクスター", f.DataGridView2.Item(2, 0).Value)
                     ' The runner combo text is the two-digit runner number, 番, the popularity
                     ' rank, 人気 and the name, as in "01番1人気ホクリクスター".
                     Assert.Equal("01番1人気ホクリクスター", f.ComboBox8.Text)
                     Assert.NotNull(f.PictureBox1.Image)
                     Assert.Equal("62.1", f.DataGridView3.Item(2, 0).Value)
                     ' Row 0 of the ability grid shows 62.1 in column 2 and the mark ◎ in column
                     ' 4.
                     Assert.Equal("◎", f.DataGridView3.Item(4, 0).Value)

                     ' The race started long ago: its result replaces the odds button.
                     Assert.Equal({"3番", "1番", "5番"}, {f.DataGridView6.Item(1, 0).Value, f.DataGridView6.Item(1, 1).Value, f.DataGridView6.Item(1, 2).Value})
                     Assert.Equal("ユキノヒカリ", f.DataGridView6.Item(2, 0).Value)
                     ' Payouts in the result grid carry a thousands separator and the 円 suffix, as
                     ' in "1,120円". Place payouts fill column 5 row by row, one row per placed
                     ' runner.
                     Assert.Equal("680円", f.DataGridView5.Item(2, 0).Value)
                     Assert.Equal({"190円", "130円", "240円"}, {f.DataGridView5.Item(5, 0).Value, f.DataGridView5.Item(5, 1).Value, f.DataGridView5.Item(5, 2).Value})
                     Assert.Equal({"1,120円", "2,450円"}, {f.DataGridView5.Item(8, 0).Value, f.DataGridView5.Item(8, 1).Value})
                     Assert.Equal("1-5", f.DataGridView5.Item(10, 2).Value)
                     Assert.Equal("510円", f.DataGridView5.Item(11, 2).Value)
                     Assert.Equal({"2,980円", "14,560円"}, {f.DataGridView5.Item(14, 0).Value, f.DataGridView5.Item(14, 1).Value})
                     ' With a result shown, DataGridView4 is visible and the odds button Button7
                     ' is hidden.
                     Assert.True(f.DataGridView4.Visible)
                     Assert.False(f.Button7.Visible)
                 End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub ARaceWithoutPublishedResultSaysSoAndKeepsTheOddsButton()
        AddSampleDay(NewAppFolder())
        Using New Site()
            OnUi(Sub()
                     Dim f As frm01Main = Viewer()
                     ' Race 2 has no published result, so opening it yields exactly one message.
                     ' The result grid stays hidden and the odds button stays available.
                     Assert.Equal({"競走成績を読み込めません"}, OpenRace(f, 2))
                     Assert.False(f.DataGridView6.Visible)
                     Assert.True(f.Button7.Visible)
                 End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub ARaceOpenedAfterAnotherKeepsNoneOfItsWideShares()
        AddSampleDay(NewAppFolder())
        Using New Site()
            OnUi(Sub()
                     Dim f As frm01Main = Viewer()
                     OpenRace(f, 1)
                     ' rituWide is shared module state indexed by runner and time slot. The slots
                     ' here count minutes after 9:00, so 15:00 is 360 and 15:25 is 385. It is
                     ' nonzero for runner 1 at 385 after race 1 opens, so the zeros checked later
                     ' prove clearing rather than never having been set.
                     Assert.NotEqual(0, Mod_01_PublicDim.rituWide(1, 385))
                     Messages(Sub() f.buttRace(1).PerformClick())
                     ' Race 1 was read at 15:00 (360) and 15:25 (385), race 2 only later.
                     For tarNo As Integer = 1 To 8
                         ' All eight runners read 0 at both of race 1's slots once race 2 is open,
                         ' because race 2 has no readings at those times.
                         Assert.Equal({0.0F, 0.0F}, {Mod_01_PublicDim.rituWide(tarNo, 360), Mod_01_PublicDim.rituWide(tarNo, 385)})
                     Next
                 End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub ARaceWithTwoPlacesOpenedAfterOneWithThreeShowsNoThirdPlace()
        AddSampleDay(NewAppFolder())
        Using site As New Site()
            ' Race 2's result page is built from race 1's, with the place cells cut from three
            ' entries to two.
            Dim page As String = File.ReadAllText(Path.Combine(site.Pages, "RaceMarkTable", "20201225_22_1.html"))
            File.WriteAllText(Path.Combine(site.Pages, "RaceMarkTable", "20201225_22_2.html"), page.Replace("<td>3<BR>1<BR>5</td><td>190円<BR>130円<BR>240円</td>", "<td>3<BR>1</td><td>190円<BR>130円</td>"))
            OnUi(Sub()
                     Dim f As frm01Main = Viewer()
                     OpenRace(f, 1)
                     ' Race 1 fills the third place row: runner 5 paying 240円.
                     Assert.Equal({"5", "240円"}, {f.DataGridView5.Item(4, 2).Value, f.DataGridView5.Item(5, 2).Value})
                     ' Race 2's result page now exists, so opening it raises no warning.
                     Assert.Empty(Messages(Sub() f.buttRace(1).PerformClick()))
                     Assert.Equal({"190円", "130円"}, {f.DataGridView5.Item(5, 0).Value, f.DataGridView5.Item(5, 1).Value})
                     For Each grid As DataGridView In {f.DataGridView5, f.DataGridView4}
                         ' Row 2's place cells are emptied to "" in both result grids, rather than
                         ' keeping race 1's third place.
                         Assert.Equal({"", ""}, {grid.Item(4, 2).Value, grid.Item(5, 2).Value})
                     Next
                 End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub ARaceThatFailsToOpenLeavesTheNextOneOpening()
        ' AddSampleDay returns the day file's path, used here for a direct SQL delete.
        Dim day As String = AddSampleDay(NewAppFolder())
        Using New Site()
            OnUi(Sub()
                     Dim f As frm01Main = Viewer()
                     OpenRace(f, 2)
                     ' Race 2's readings are gone from the day file after its button was made.
                     Execute(day, "DELETE FROM T_ReadOdds WHERE R_code = '" & Race2 & "'")
                     ' The failing open reports one message naming subRaceStart. The following
                     ' click on race 1 raises nothing and sets the title, so a failed open does
                     ' not block the next race.
                     Assert.Equal({"Error-subRaceStart"}, Messages(Sub() f.buttRace(1).PerformClick()))
                     Assert.Empty(Messages(Sub() f.buttRace(0).PerformClick()))
                     Assert.Equal("金沢 1R D1400m 発走15:30 ジングルベル賞", f.Label4.Text)
                 End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub GridFigureAndComparisonRedrawTheSharesGridWithThresholdColours()
        AddSampleDay(NewAppFolder())
        Using New Site()
            OnUi(Sub()
                     Dim f As frm01Main = Viewer()
                     OpenRace(f, 2)
                     ' Runner 2 at 16:00: win share 32.0 %, place share 24.7 %.
                     Choose(f.ComboBox5, "複勝")
                     Assert.Equal("差がマイナス(赤)の式別は、複勝と比べ得票率が低い・お買得", f.Label11.Text)
                     ' Column 5 holds the difference 32.0 - 24.7 = 7.3 for runner 2 in row 1, and
                     ' that cell is coloured LightSkyBlue. Column 7 shows 0.0 and stays White, so
                     ' the colour depends on the value.
                     Assert.Equal("7.3", f.DataGridView1.Item(5, 1).Value)
                     Assert.Equal(Color.LightSkyBlue, f.DataGridView1.Item(5, 1).Style.BackColor)
                     Assert.Equal("0.0", f.DataGridView1.Item(7, 1).Value)
                     Assert.Equal(Color.White, f.DataGridView1.Item(7, 1).Style.BackColor)

                     Choose(f.ComboBox4, "順位")
                     ' With 順位 as the grid figure, runner 2's column 4 shows its rank, 1, instead
                     ' of a share.
                     Assert.Equal("1", f.DataGridView1.Item(4, 1).Value)

                     ' Against the first reading at 15:35 (29.7 %) the win share grew by 2.3 points.
                     Choose(f.ComboBox4, "得票率(%)")
                     Choose(f.ComboBox5, "時系列")
                     Choose(f.ComboBox6, "15:35")
                     ' In 時系列 mode, column 5 becomes the change against the time picked in
                     ' ComboBox6: 32.0 - 29.7 = 2.3.
                     Assert.Equal("2.3", f.DataGridView1.Item(5, 1).Value)
                     ' Displaying 15:35 itself makes the shown and compared times equal. Column 4
                     ' then shows the earlier 29.7, and the change drops to 0.0.
                     Choose(f.ComboBox3, "15:35")
                     Assert.Equal("29.7", f.DataGridView1.Item(4, 1).Value)
                     Assert.Equal("0.0", f.DataGridView1.Item(5, 1).Value)
                 End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub GraphModeRunnerBetTypeAndTimeRedrawTheGraph()
        AddSampleDay(NewAppFolder())
        Using New Site()
            OnUi(Sub()
                     Dim f As frm01Main = Viewer()
                     OpenRace(f, 2)
                     ' Each choice is checked with NotSame, so a redraw must put a new Image
                     ' object into PictureBox1 rather than paint over the old one.
                     Dim before As Image = f.PictureBox1.Image
                     Choose(f.ComboBox7, "全馬一覧")
                     ' Graph mode also switches Label8 between 表示式別 and 強調式別, and it hides
                     ' PictureBox2 (the legend clicked in a later test) for 全馬一覧.
                     Assert.Equal("表示式別", f.Label8.Text)
                     Assert.False(f.PictureBox2.Visible)
                     Assert.NotSame(before, f.PictureBox1.Image)

                     before = f.PictureBox1.Image
                     Choose(f.ComboBox7, "全式別一覧(単一馬)")
                     Assert.Equal("強調式別", f.Label8.Text)
                     Assert.True(f.PictureBox2.Visible)
                     Assert.NotSame(before, f.PictureBox1.Image)

                     before = f.PictureBox1.Image
                     Choose(f.ComboBox8, "04番2人気スノーベル")
                     Assert.NotSame(before, f.PictureBox1.Image)
                     before = f.PictureBox1.Image
                     Choose(f.ComboBox9, "ワイド")
                     Assert.NotSame(before, f.PictureBox1.Image)

                     ' Runner 1 ranked fifth at 16:00 and fourth at 15:35; runner 2's odds were 2.5 and 2.7.
                     Assert.Equal("5", f.DataGridView2.Item(3, 0).Value)
                     before = f.PictureBox1.Image
                     ' The graph time combo drives more than the graph. It also changes the rank
                     ' in DataGridView2 (5 to 4) and the odds in DataGridView3 (2.5 to 2.7).
                     Choose(f.ComboBox11, "15:35")
                     Assert.Equal("4", f.DataGridView2.Item(3, 0).Value)
                     Assert.Equal("2.7", f.DataGridView3.Item(5, 1).Value)
                     Assert.NotSame(before, f.PictureBox1.Image)
                 End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub ClickingALegendEntryChoosesItsBetTypeAndBesideTheEntriesNothing()
        AddSampleDay(NewAppFolder())
        Using New Site()
            OnUi(Sub()
                     Dim f As frm01Main = Viewer()
                     OpenRace(f, 1)
                     ' Race 1 opens in single-runner mode, the mode in which the legend
                     ' PictureBox2 is visible.
                     Assert.Equal("全式別一覧(単一馬)", f.ComboBox7.Text)
                     ' Legend hits are located by pixel position: (250, 25) selects 三連単 and (170,
                     ' 5) selects ワイド.
                     ClickAt(f.PictureBox2, 250, 25)
                     Assert.Equal("三連単", f.ComboBox9.Text)
                     Dim before As Image = f.PictureBox1.Image
                     ClickAt(f.PictureBox2, 170, 5)
                     Assert.Equal("ワイド", f.ComboBox9.Text)
                     Assert.NotSame(before, f.PictureBox1.Image)

                     ' Below ワイド, and the explanatory text from x 320 on.
                     before = f.PictureBox1.Image
                     ClickAt(f.PictureBox2, 170, 25)
                     ClickAt(f.PictureBox2, 330, 5)
                     Assert.Equal("ワイド", f.ComboBox9.Text)
                     ' Clicks that hit no entry leave the bet type unchanged. Assert.Same shows
                     ' the graph image was not even replaced.
                     Assert.Same(before, f.PictureBox1.Image)
                 End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub AbilityFigureRedrawsTheAbilityGrid()
        AddSampleDay(NewAppFolder())
        Using New Site()
            OnUi(Sub()
                     Dim f As frm01Main = Viewer()
                     OpenRace(f, 2)
                     ' Column 6 of the ability grid follows ComboBox10. For runner 2 it shows the
                     ' default figure 74.8, then the win share 32.0, then rank 1.
                     Assert.Equal("74.8", f.DataGridView3.Item(6, 1).Value)
                     Choose(f.ComboBox10, "得票率(%)")
                     Assert.Equal("32.0", f.DataGridView3.Item(6, 1).Value)
                     Choose(f.ComboBox10, "順位")
                     Assert.Equal("1", f.DataGridView3.Item(6, 1).Value)
                 End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub ReadingNewOddsStoresSharesScoresAndRanksAndAddsTheTime()
        Dim day As String = AddSampleDay(NewAppFolder())
        Using New Site()
            OnUi(Sub()
                     Dim f As frm01Main = Viewer()
                     OpenRace(f, 2)
                     ' A read after the start is stored at the start's slot, 16:05 (425).
                     Assert.Equal({"競走成績を読み込めません"}, Messages(Sub() f.Button7.PerformClick()))
                     ' The new time 16:05 goes to the top of the newest-first list and becomes the
                     ' graph time as well.
                     Assert.Equal({"16:05", "16:00", "15:35"}, Items(f.ComboBox3))
                     Assert.Equal("16:05", f.ComboBox11.Text)
                     Assert.Equal("16:05のオッズ情報を追加", f.ToolStripStatusLabel1.Text)
                 End Sub)
        End Using
        ' Query template with {0} for the table name, filtered to race 2 and slot 425 (16:05).
        Dim slot As String = " FROM {0} WHERE R_code = '" & Race2 & "' AND timeNo = 425"
        ' One reading record per race and slot.
        Assert.Single(Rows(day, String.Format("SELECT *" & slot, "T_ReadOdds")))
        Dim odds As List(Of Object()) = Rows(day, String.Format("SELECT tarNo, oddsTansyo" & slot & " ORDER BY tarNo", "T_OddsTansyo"))
        Assert.Equal(8, odds.Count)
        ' Runner 2's stored win odds are 2.4, compared to three decimal places.
        Assert.Equal(2.4, CDbl(odds(1)(1)), 3)
        ' The counts follow from eight runners. 28 = 8×7/2 rows for the two unordered-pair tables,
        ' 56 = 8×7 for ordered pairs and also 8×7×6/6 for unordered triples, and 336 = 8×7×6 for
        ' ordered triples.
        Assert.Equal(28, Rows(day, String.Format("SELECT *" & slot, "T_OddsUmaHuku")).Count)
        Assert.Equal(56, Rows(day, String.Format("SELECT *" & slot, "T_OddsUmaTan")).Count)
        Assert.Equal(28, Rows(day, String.Format("SELECT *" & slot, "T_OddsWide")).Count)
        Assert.Equal(56, Rows(day, String.Format("SELECT *" & slot, "T_OddsSanrenHuku")).Count)
        Assert.Equal(336, Rows(day, String.Format("SELECT *" & slot, "T_OddsSanrenTan")).Count)

        ' Win share is (1 / odds) over the sum of (1 / odds); deviation scores average 50; the
        ' shortest odds rank first.
        Dim shares As List(Of Object()) = Rows(day, String.Format("SELECT tarNo, rituTansyo, hensaTansyo, zyuniTansyo, rituUmaHuku, rituSanrenTan" & slot & " ORDER BY tarNo", "T_TokuhyoRitu"))
        Assert.Equal(8, shares.Count)
        ' total is Σ(1/odds), and each runner's share must equal (1/odds)/total to four places.
        ' Shares are therefore stored as fractions summing to 1, not as percentages.
        Dim total As Double = odds.Sum(Function(r) 1 / CDbl(r(1)))
        For i As Integer = 0 To 7
            Assert.Equal(1 / CDbl(odds(i)(1)) / total, CDbl(shares(i)(1)), 4)
        Next
        ' The mean of the eight deviation scores must be 50, within three places.
        Assert.Equal(50, shares.Average(Function(r) CDbl(r(2))), 3)
        ' Runners 1 and 6 tie at 8.9, just behind runner 5 at 7.3, and rank in number order.
        Assert.Equal({4, 1, 7, 2, 3, 5, 6, 8}, shares.Select(Function(r) CInt(r(3))))
        ' Place shares and trifecta shares each also sum to 1 across the runners.
        Assert.Equal(1, shares.Sum(Function(r) CDbl(r(4))), 3)
        Assert.Equal(1, shares.Sum(Function(r) CDbl(r(5))), 3)
    End Sub

    <Fact>
    Public Sub ReadingTheSameSlotAgainOverwritesItsRows()
        Dim day As String = AddSampleDay(NewAppFolder())
        Using site As New Site()
            OnUi(Sub()
                     Dim f As frm01Main = Viewer()
                     OpenRace(f, 2)
                     ' The first read stores slot 425, as race 2 is past its 16:05 start.
                     Messages(Sub() f.Button7.PerformClick())
                     ' Runner 1's win odds change from 8.9 to 20.0 before the second read.
                     Dim page As String = Path.Combine(site.Pages, "OddsTanFuku", "20201225_22_2.html")
                     ' The regex captures the name cell and the opening of the next cell, then
                     ' replaces only the number that follows with 20.0.
                     File.WriteAllText(page, Regex.Replace(File.ReadAllText(page), "(<td>サンタクロス</td><td>)[0-9.]+", "${1}20.0"))
                     ' The second read lands in the same slot 425.
                     Messages(Sub() f.Button7.PerformClick())
                 End Sub)
        End Using
        Dim slot As String = " FROM {0} WHERE R_code = '" & Race2 & "' AND timeNo = 425 ORDER BY tarNo"
        Dim odds As List(Of Object()) = Rows(day, String.Format("SELECT tarNo, oddsTansyo" & slot, "T_OddsTansyo"))
        ' Exactly one row for each runner 1 to 8 remains, so the second read replaced rows rather
        ' than adding them. Runner 1's share is recomputed from the new 20.0.
        Assert.Equal(Enumerable.Range(1, 8), odds.Select(Function(r) CInt(r(0))))
        Assert.Equal(20.0, CDbl(odds(0)(1)), 3)
        Dim shares As List(Of Object()) = Rows(day, String.Format("SELECT tarNo, rituTansyo" & slot, "T_TokuhyoRitu"))
        Assert.Equal(Enumerable.Range(1, 8), shares.Select(Function(r) CInt(r(0))))
        Assert.Equal(1 / 20.0 / odds.Sum(Function(r) 1 / CDbl(r(1))), CDbl(shares(0)(1)), 4)
        ' The slot still has a single reading record and 28 pair rows.
        Assert.Single(Rows(day, String.Format("SELECT *" & slot.Replace(" ORDER BY tarNo", ""), "T_ReadOdds")))
        Assert.Equal(28, Rows(day, String.Format("SELECT *" & slot.Replace(" ORDER BY tarNo", ""), "T_OddsUmaHuku")).Count)
    End Sub

    <Fact>
    Public Sub ANoOddsNoticeLeavesTheListsButStoresWhatWasRead()
        Dim day As String = AddSampleDay(NewAppFolder())
        Using site As New Site()
            ' Race 1 without its result page keeps the odds button; its trifecta page has the notice.
            File.Delete(Path.Combine(site.Pages, "RaceMarkTable", "20201225_22_1.html"))
            OnUi(Sub()
                     Dim f As frm01Main = Viewer()
                     ' Without its result page, race 1 gives the result warning and keeps Button7.
                     Assert.Equal({"競走成績を読み込めません"}, OpenRace(f, 1))
                     Messages(Sub() f.Button7.PerformClick())
                     ' The time list stays at 15:25 and 15:00, and the status does not report
                     ' 15:30 as added.
                     Assert.Equal({"15:25", "15:00"}, Items(f.ComboBox3))
                     Assert.NotEqual("15:30のオッズ情報を追加", f.ToolStripStatusLabel1.Text)
                 End Sub)
        End Using
        ' Slot 390 is 15:30, race 1's post time. The read went there even though the lists were
        ' left alone.
        Dim slot As String = " FROM {0} WHERE R_code = '" & Race1 & "' AND timeNo = 390"
        Assert.Single(Rows(day, String.Format("SELECT *" & slot, "T_ReadOdds")))
        ' Win odds for eight runners were stored, but no trifecta rows, since that page carried
        ' the notice.
        Assert.Equal(8, Rows(day, String.Format("SELECT *" & slot, "T_OddsTansyo")).Count)
        Assert.Empty(Rows(day, String.Format("SELECT *" & slot, "T_OddsSanrenTan")))
    End Sub

    <Fact>
    Public Sub GetHttpSSLReadsAHeldPageAndFailsOnOneNotHeld()
        Using New Site()
            ' GetHttpSSL returns True and leaves the page text in the shared strHtml. The same
            ' request for the next date returns False.
            Assert.True(Mod_02_PublicFunction.GetHttpSSL("https://www2.keiba.go.jp/KeibaWeb/TodayRaceInfo/RaceList?k_raceDate=2020%2f12%2f25&k_babaCode=22"))
            Assert.Contains("ジングルベル賞", Mod_01_PublicDim.strHtml)
            Assert.False(Mod_02_PublicFunction.GetHttpSSL("https://www2.keiba.go.jp/KeibaWeb/TodayRaceInfo/RaceList?k_raceDate=2020%2f12%2f26&k_babaCode=22"))
        End Using
    End Sub

    <Fact>
    Public Sub ClickingARunnersCellShowsItsDetailOddsButNotForTrios()
        Dim day As String = AddSampleDay(NewAppFolder())
        Using New Site()
            OnUi(Sub()
                     Dim f As frm01Main = Viewer()
                     OpenRace(f, 1)
                     ' Detail odds appear in the default instance of frm04DetailOdds.
                     Dim detail As DataGridView = OddsAnalyzerNarSheet.My.MyProject.Forms.frm04DetailOdds.DataGridView1
                     ' Runner 3's quinella column: its pairs with the odds of the latest reading.
                     ClickCell(f.DataGridView1, 8, 2)
                     Assert.True(detail.Visible)
                     ' The expected value is read straight from the day file at slot 385, race 1's
                     ' latest reading (15:25).
                     Dim odds As Object = Rows(day, "SELECT oddsUmaHuku FROM T_OddsUmaHuku WHERE R_code = '" & Race1 & "' AND tarNo01 = 1 AND tarNo02 = 3 AND timeNo = 385")(0)(0)
                     ' The detail grid lists runner 3's pairs in runner order, from "1-3" in row 0
                     ' to "3-8" in row 6, with odds formatted as #0.0.
                     Assert.Equal("1-3", detail.Item(0, 0).Value)
                     Assert.Equal(Format(CDbl(odds), "#0.0"), detail.Item(1, 0).Value)
                     Assert.Equal("3-8", detail.Item(0, 6).Value)

                     ClickCell(f.DataGridView1, 3, 2)
                     ' Clicking the win odds column gives a 単 header, and row 2 repeats the main
                     ' grid's value.
                     Assert.Equal("単", detail.Columns(1).HeaderText)
                     Assert.Equal(f.DataGridView1.Item(3, 2).Value, detail.Item(1, 2).Value)

                     ' Column 14 is a trio-type column, so the click shows a message instead of
                     ' details.
                     Assert.Equal({"詳細オッズ表示は現在の所、三連系には対応していません"}, Messages(Sub() ClickCell(f.DataGridView1, 14, 2)))
                 End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub SettingsAreSavedToTheIniFileAndComeBackAtTheNextStart()
        Dim app As String = NewAppFolder()
        AddSampleDay(app)
        OnUi(Sub()
                 Dim ini As frm02Ini = OpenSettings()
                 Assert.True(ini.Visible)
                 ' The settings form starts with the thresholds 10, 5, 3 and 1.
                 Assert.Equal({"10", "5", "3", "1"}, {ini.TextBox1.Text, ini.TextBox2.Text, ini.TextBox4.Text, ini.TextBox3.Text})
                 ini.ComboBox4.Text = "順位"
                 ini.ComboBox7.Text = "全馬一覧"
                 ini.TextBox1.Text = "12"
                 ini.TextBox2.Text = "6"
                 ' A valid save raises no messages.
                 Assert.Empty(Messages(Sub() ini.Button1.PerformClick()))
             End Sub)
        Dim saved As List(Of Object()) = Rows(Path.Combine(app, "OddsAnaIni.mdb"), "SELECT iniGridKoumoku, iniGraphMode, sikiiTokuhyou1, sikiiTokuhyou2, sikiiZyuni1 FROM T_ini")
        Assert.Single(saved)
        ' T_ini holds one row. The thresholds come back as Single values 12 and 6, while the
        ' untouched rank threshold stays 3.
        Assert.Equal({"順位", "全馬一覧", 12.0F, 6.0F, 3.0F}, saved(0))
        OnUi(Sub()
                 Dim f As frm01Main = Viewer()
                 Messages(Sub() f.Show())
                 Assert.Equal("順位", f.ComboBox4.Text)
                 Assert.Equal("全馬一覧", f.ComboBox7.Text)
                 ' After a restart, the first share threshold in the shared array reads -12, the
                 ' negative of the saved 12.
                 Assert.Equal(-12, Mod_01_PublicDim.sikiiTokuhyou(1))
             End Sub)
    End Sub

    <Fact>
    Public Sub SettingsWithASmallerFirstThresholdOrNoNumberAreRefused()
        Dim app As String = NewAppFolder()
        AddSampleDay(app)
        OnUi(Sub()
                 Dim ini As frm02Ini = OpenSettings()
                 ' A first threshold smaller than the next is refused; then a non-integer "x" is
                 ' refused.
                 ini.TextBox6.Text = "2"
                 Assert.Equal({"白抜きを大きな値にしてください"}, Messages(Sub() ini.Button1.PerformClick()))
                 ini.TextBox6.Text = "8"
                 ini.TextBox7.Text = "x"
                 Assert.Equal({"整数を入力してください"}, Messages(Sub() ini.Button1.PerformClick()))
             End Sub)
        ' Neither refused save wrote a row to T_ini.
        Assert.Empty(Rows(Path.Combine(app, "OddsAnaIni.mdb"), "SELECT * FROM T_ini"))
    End Sub

    <Fact>
    Public Sub AdminModeWritesTheWindowAsJpegAndPutsThePostTextOnTheClipboard()
        Dim app As String = NewAppFolder()
        AddSampleDay(app)
        ' The presence of 00kanri.id makes the admin button ToolStripButton3 visible.
        File.WriteAllText(Path.Combine(app, "00kanri.id"), "")
        Dim work As String = NewWorkFolder()
        ' The post template is copied from the repository into the work folder, under
        ' C:\VB\Shop\motoTxt\Odds.
        Directory.CreateDirectory(Path.Combine(work, "C:", "VB", "Shop", "motoTxt", "Odds"))
        File.Copy(Path.Combine(RepoRoot, "002_OddsAnalyzerNarSheet", "src", "Data", "Twitter時系列グラフ.txt"), Path.Combine(work, "C:", "VB", "Shop", "motoTxt", "Odds", "Twitter時系列グラフ.txt"))
        Using New Site()
            OnUi(Sub()
                     Dim f As frm01Main = Viewer()
                     OpenRace(f, 1)
                     Assert.True(f.ToolStripButton3.Visible)
                     f.ToolStripButton3.PerformClick()
                     Dim kanri As frm03Kanri = OddsAnalyzerNarSheet.My.MyProject.Forms.frm03Kanri
                     ' The admin form opens at (0, 720) with runner 1 preselected.
                     Assert.Equal(New Point(0, 720), kanri.Location)
                     Assert.Equal("1番", kanri.ComboBox1.Text)

                     kanri.Button1.PerformClick()
                     Dim picture As Bitmap = TakeJpeg(work)
                     ' The JPEG has exactly the main window's size.
                     Assert.Equal(f.Size, picture.Size)
                     ' The picture shows the window's controls: runner 1's name in the shares grid.
                     Assert.True(ShowsText(picture, f, f.DataGridView1, f.DataGridView1.GetCellDisplayRectangle(2, 0, False)))

                     ' Runner 1, first in win share at its last reading, finished second.
                     kanri.Button2.PerformClick()
                     Assert.Equal(f.Size, TakeJpeg(work).Size)
                     ' The clipboard text is four vbCrLf-joined lines: date, venue and race; the
                     ' runner and its win popularity; its finishing place; and the hashtags.
                     Assert.Equal("12/25(金) 金沢競馬 1R" & vbCrLf & "1番(単勝1人気)の得票率の推移" & vbCrLf & "結果は2着でした" & vbCrLf & "#地方競馬 #オッズ", Clipboard.GetText())
                 End Sub)
        End Using
    End Sub

End Class
