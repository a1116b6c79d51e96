Imports System.Drawing
Imports System.Text.RegularExpressions
Imports OddsAnalyzerNarSheet

''' <summary>
''' The viewer, 002_OddsAnalyzerNarSheet, driven through its main window on the sample day.
''' </summary>
Public Class ViewerTests

    Private Const Race1 As String = "金沢20122501"
    Private Const Race2 As String = "金沢20122502"

    Private Shared Function Viewer() As frm01Main
        Return OddsAnalyzerNarSheet.My.MyProject.Forms.frm01Main
    End Function

    ''' <summary>
    ''' Starts the viewer, chooses 金沢 and clicks a race button; returns the messages the race
    ''' showed.
    ''' </summary>
    Private Shared Function OpenRace(ByVal f As frm01Main, ByVal raceNo As Integer) As List(Of String)
        Messages(Sub() f.Show())
        Choose(f.ComboBox2, "金沢")
        Return Messages(Sub() f.buttRace(raceNo - 1).PerformClick())
    End Function

    Private Shared Function Items(ByVal box As ComboBox) As String()
        Return box.Items.Cast(Of String)().ToArray()
    End Function

    <Fact>
    Public Sub StartWithoutTodaysFileTellsSoAndLoadsTheLastListedDay()
        Dim app As String = NewAppFolder()
        AddSampleDay(app)
        OnUi(Sub()
                 Dim f As frm01Main = Viewer()
                 Dim shown As List(Of String) = Messages(Sub() f.Show())
                 Assert.Equal({Format(Now, "yyyy/MM/dd") & "のデータが見つかりません、試用の場合はこのままOKで進めてください"}, shown)
                 Assert.Equal({"2020/12/25(金)"}, Items(f.ComboBox1))
                 Assert.Equal("2020/12/25(金)", f.ComboBox1.Text)
                 Assert.Equal({"金沢"}, Items(f.ComboBox2))
                 Assert.Equal("開催場を選択して下さい。", f.ToolStripStatusLabel1.Text)
                 ' Empty T_ini: the defaults, and no admin button without 00kanri.id.
                 Assert.Equal("得票率(%)", f.ComboBox4.Text)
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
                     Assert.Empty(OpenRace(f, 1))
                     Assert.Equal(12, f.buttRace.Length)
                     Assert.Equal("金沢" & vbCrLf & "2R" & vbCrLf & "16:05", f.buttRace(1).Text)
                     Assert.False(f.buttRace(2).Enabled)

                     Assert.Equal("金沢 1R D1400m 発走15:30 ジングルベル賞", f.Label4.Text)
                     Assert.Equal({"15:25", "15:00"}, Items(f.ComboBox3))
                     Assert.Equal(9, f.DataGridView1.RowCount)
                     Assert.Equal("ホクリクスター", f.DataGridView1.Item(2, 0).Value)
                     Assert.Equal("24.2", f.DataGridView1.Item(4, 0).Value)
                     Assert.Equal("ホクリクスター", f.DataGridView2.Item(2, 0).Value)
                     Assert.Equal("01番1人気ホクリクスター", f.ComboBox8.Text)
                     Assert.NotNull(f.PictureBox1.Image)
                     Assert.Equal("62.1", f.DataGridView3.Item(2, 0).Value)
                     Assert.Equal("◎", f.DataGridView3.Item(4, 0).Value)

                     ' The race started long ago: its result replaces the odds button.
                     Assert.Equal({"3番", "1番", "5番"}, {f.DataGridView6.Item(1, 0).Value, f.DataGridView6.Item(1, 1).Value, f.DataGridView6.Item(1, 2).Value})
                     Assert.Equal("ユキノヒカリ", f.DataGridView6.Item(2, 0).Value)
                     Assert.Equal("680円", f.DataGridView5.Item(2, 0).Value)
                     Assert.Equal({"190円", "130円", "240円"}, {f.DataGridView5.Item(5, 0).Value, f.DataGridView5.Item(5, 1).Value, f.DataGridView5.Item(5, 2).Value})
                     Assert.Equal({"1,120円", "2,450円"}, {f.DataGridView5.Item(8, 0).Value, f.DataGridView5.Item(8, 1).Value})
                     Assert.Equal("1-5", f.DataGridView5.Item(10, 2).Value)
                     Assert.Equal("510円", f.DataGridView5.Item(11, 2).Value)
                     Assert.Equal({"2,980円", "14,560円"}, {f.DataGridView5.Item(14, 0).Value, f.DataGridView5.Item(14, 1).Value})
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
                     Assert.Equal({"競走成績を読み込めません"}, OpenRace(f, 2))
                     Assert.False(f.DataGridView6.Visible)
                     Assert.True(f.Button7.Visible)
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
                     Assert.Equal("7.3", f.DataGridView1.Item(5, 1).Value)
                     Assert.Equal(Color.LightSkyBlue, f.DataGridView1.Item(5, 1).Style.BackColor)
                     Assert.Equal("0.0", f.DataGridView1.Item(7, 1).Value)
                     Assert.Equal(Color.White, f.DataGridView1.Item(7, 1).Style.BackColor)

                     Choose(f.ComboBox4, "順位")
                     Assert.Equal("1", f.DataGridView1.Item(4, 1).Value)

                     ' Against the first reading at 15:35 (29.7 %) the win share grew by 2.3 points.
                     Choose(f.ComboBox4, "得票率(%)")
                     Choose(f.ComboBox5, "時系列")
                     Choose(f.ComboBox6, "15:35")
                     Assert.Equal("2.3", f.DataGridView1.Item(5, 1).Value)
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
                     Dim before As Image = f.PictureBox1.Image
                     Choose(f.ComboBox7, "全馬一覧")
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
                     Choose(f.ComboBox11, "15:35")
                     Assert.Equal("4", f.DataGridView2.Item(3, 0).Value)
                     Assert.Equal("2.7", f.DataGridView3.Item(5, 1).Value)
                     Assert.NotSame(before, f.PictureBox1.Image)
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
                     Assert.Equal("74.8", f.DataGridView3.Item(6, 1).Value)
                     Choose(f.ComboBox10, "得票率(%)")
                     Assert.Equal("32.0", f.DataGridView3.Item(6, 1).Value)
                     Choose(f.ComboBox10, "順位")
                     Assert.Equal("1", f.DataGridView3.Item(6, 1).Value)
                 End Sub)
        End Using
    End Sub

End Class
