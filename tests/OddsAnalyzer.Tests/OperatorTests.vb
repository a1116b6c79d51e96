Imports OddsAnalyzerNarMain

''' <summary>
''' The operator's tool, 001_OddsAnalyzerNarMain, on today's day file.
''' </summary>
Public Class OperatorTests

    ''' <summary>
    ''' OnUi disposes the open forms after each test, and My.Forms makes a new default instance once
    ''' the old one is disposed, so each test gets a fresh window; within one test every call
    ''' returns the same one.
    ''' </summary>
    Private Shared Function Main() As frm01Main
        Return OddsAnalyzerNarMain.My.MyProject.Forms.frm01Main
    End Function

    ''' <summary>
    ''' Today's day file with race 1 at 金沢 starting at 15:00; returns its file.
    ''' </summary>
    Private Shared Function AddToday(ByVal app As String) As String
        ' The name follows frm01Main_Load's rule, DB\yyMMdd & "OddsFile.nar", so Load finds this
        ' file and reads its races.
        Dim day As String = Path.Combine(app, "DB", Format(Now, "yyMMdd") & "OddsFile.nar")
        RunSql(day, "002_OddsAnalyzerNarSheet/src/Data/OddsFile.sql")
        Execute(day, "INSERT INTO T_RaceTime VALUES ('金沢" & Format(Now, "yyMMdd") & "01', '" & Format(Now, "yyyy-MM-dd") & " 00:00:00', '15:00', 8, 0, 1400, 'ジングルベル賞')")
        Return day
    End Function

    <Fact>
    Public Sub RefreshingStartTimesUpdatesAndAddsTheRaceListTimes()
        Dim day As String = AddToday(NewAppFolder())
        Using site As New Site()
            site.CopyPage("RaceList", "20201225_22", Format(Now, "yyyyMMdd") & "_22")
            OnUi(Sub()
                     Dim f As frm01Main = Main()
                     f.Show()
                     ' Load raises zyoNo before it stores a code, so the first venue lands in
                     ' index 1, not 0.
                     Assert.Equal("金沢", Mod_01_PublicDim.TrackCodes(1))
                     ' No 00kanri.id: no admin button.
                     Assert.False(f.ToolStripButton2.Visible)
                     f.ToolStripButton1.PerformClick()
                     Assert.Equal("読込完了！", f.ToolStripStatusLabel1.Text)
                 End Sub)
        End Using
        ' Race 1's time is updated; race 2, whose time sits inside a tag on the page, is added.
        Dim times As List(Of Object()) = Rows(day, "SELECT R_code, R_stime FROM T_RaceTime ORDER BY R_code")
        Dim today As String = Format(Now, "yyMMdd")
        ' 15:30 and 16:05 are the times on the saved page, replacing the 15:00 that AddToday
        ' wrote.
        Assert.Equal({"金沢" & today & "01", "15:30"}, times(0))
        Assert.Equal({"金沢" & today & "02", "16:05"}, times(1))
        ' A count of 2 shows that nothing beyond race 2 was added.
        Assert.Equal(2, times.Count)

        ' The viewer lists today's races, the added one among them.
        OnUi(Sub()
                 ' The viewer opens the same day file. Messages fails the step if any message box
                 ' shows, and Choose raises the SelectionChangeCommitted that reloads the venue.
                 Dim viewer As OddsAnalyzerNarSheet.frm01Main = OddsAnalyzerNarSheet.My.MyProject.Forms.frm01Main
                 Assert.Empty(Messages(Sub() viewer.Show()))
                 Assert.Empty(Messages(Sub() Choose(viewer.ComboBox2, "金沢")))
                 Assert.Equal("レースを選択して下さい。", viewer.ToolStripStatusLabel1.Text)
                 ' R_stime is indexed (0, race number), so this is race 2's start time.
                 Assert.Equal("16:05", OddsAnalyzerNarSheet.Mod_01_PublicDim.R_stime(0, 2))
             End Sub)
    End Sub

    <Fact>
    Public Sub AVenueWhoseRaceListCannotBeReadKeepsItsTimes()
        Dim day As String = AddToday(NewAppFolder())
        Dim today As String = Format(Now, "yyMMdd")
        ' The site has no RaceList page for this venue, so its request gets 404.
        Execute(day, "INSERT INTO T_RaceTime VALUES ('名古" & today & "01', '" & Format(Now, "yyyy-MM-dd") & " 00:00:00', '12:00', 10, 0, 1400, '名古屋1R')")
        Using site As New Site()
            ' 金沢's list is served, 名古屋's is not.
            site.CopyPage("RaceList", "20201225_22", Format(Now, "yyyyMMdd") & "_22")
            OnUi(Sub()
                     Main().Show()
                     Main().ToolStripButton1.PerformClick()
                 End Sub)
        End Using
        Assert.Equal({"名古" & today & "01", "12:00"}, Rows(day, "SELECT R_code, R_stime FROM T_RaceTime WHERE R_code LIKE '名古%'").Single())
        ' 金沢 is still updated, so the missing 名古屋 page does not stop the other venue.
        Assert.Equal("15:30", Rows(day, "SELECT R_stime FROM T_RaceTime WHERE R_code = '金沢" & today & "01'").Single()(0))
    End Sub

    <Fact>
    Public Sub AdminButtonOpensTheFormThatWritesTheWindowAsJpegAndStays()
        Dim app As String = NewAppFolder()
        AddToday(app)
        ' The file only has to exist for Load to turn admin mode on and show ToolStripButton2.
        File.WriteAllText(Path.Combine(app, "00kanri.id"), "")
        ' The working folder becomes the current folder, which is where the JPEG is written and
        ' where TakeJpeg looks for it.
        Dim work As String = NewWorkFolder()
        OnUi(Sub()
                 Dim f As frm01Main = Main()
                 f.Show()
                 f.ToolStripButton2.PerformClick()
                 Dim kanri As Frm02Kanri = OddsAnalyzerNarMain.My.MyProject.Forms.Frm02Kanri
                 Assert.True(kanri.Visible)
                 kanri.Button1.PerformClick()
                 Dim picture As Drawing.Bitmap = TakeJpeg(work)
                 ' The JPEG has the window's size, because the form's own DrawToBitmap paints the
                 ' controls into it.
                 Assert.Equal(f.Size, picture.Size)
                 ' The picture shows the toolbar's 発走時刻更新; 管理 is hidden for the picture only.
                 Assert.True(ShowsText(picture, f, f.ToolStrip1, f.ToolStripButton1.Bounds))
                 Assert.True(f.ToolStripButton2.Visible)
             End Sub)
    End Sub

End Class
