Imports System.Diagnostics
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Threading
Imports Mono.Data.Sqlite

''' <summary>
''' What the tests share: app folders and day files made from the shipped SQL, the website
''' stand-in, a UI thread for the programs' forms, user choices, and the message boxes shown.
''' </summary>
Module TestKit

    Public ReadOnly RepoRoot As String = FindRoot()

    ''' <summary>
    ''' Opens the X display before any test sets an environment variable: Mono's first
    ''' XOpenDisplay, done later on a UI thread, now and then found no display.
    ''' </summary>
    Private ReadOnly Screen As Drawing.Rectangle = Windows.Forms.Screen.PrimaryScreen.Bounds

    Private Function FindRoot() As String
        Dim dir As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until Directory.Exists(Path.Combine(dir, "stubs"))
            dir = Path.GetDirectoryName(dir.TrimEnd("/"c))
        Loop
        Return dir
    End Function

    ''' <summary>
    ''' A new app folder, &lt;XDG_CONFIG_HOME&gt;/oddsAnalNar, with an empty OddsAnaIni.mdb and a DB
    ''' folder, as the README's steps make it. Its path has "Odds" in a folder name, as a user's
    ''' may.
    ''' </summary>
    Function NewAppFolder() As String
        Dim home As String = Path.Combine(Path.GetTempPath(), "OddsTest" & Guid.NewGuid().ToString("N"))
        Dim app As String = Path.Combine(home, "oddsAnalNar")
        Directory.CreateDirectory(Path.Combine(app, "DB"))
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", home)
        RunSql(Path.Combine(app, "OddsAnaIni.mdb"), "002_OddsAnalyzerNarSheet/src/Data/OddsAnaIni.sql")
        Return app
    End Function

    ''' <summary>
    ''' Puts the sample day (2020/12/25, 金沢, races 1 and 2) in the app folder.
    ''' </summary>
    Function AddSampleDay(ByVal app As String) As String
        Dim file As String = Path.Combine(app, "DB", "201225OddsFile.nar")
        RunSql(file, "002_OddsAnalyzerNarSheet/src/Data/OddsFile.sql", "stubs/SampleDay/201225OddsFile.sql")
        Return file
    End Function

    Sub RunSql(ByVal dbFile As String, ByVal ParamArray sqlFiles() As String)
        Using con As New SqliteConnection("Data Source=" & dbFile)
            con.Open()
            For Each f As String In sqlFiles
                Execute(con, File.ReadAllText(Path.Combine(RepoRoot, f)))
            Next
        End Using
    End Sub

    Sub Execute(ByVal dbFile As String, ByVal sql As String)
        Using con As New SqliteConnection("Data Source=" & dbFile)
            con.Open()
            Execute(con, sql)
        End Using
    End Sub

    Private Sub Execute(ByVal con As SqliteConnection, ByVal sql As String)
        Using cmd As New SqliteCommand(sql, con)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' The rows of a query, each as an array of its values.
    ''' </summary>
    Function Rows(ByVal dbFile As String, ByVal sql As String) As List(Of Object())
        Dim result As New List(Of Object())
        Using con As New SqliteConnection("Data Source=" & dbFile & ";FailIfMissing=True")
            con.Open()
            Using cmd As New SqliteCommand(sql, con)
                Using r As SqliteDataReader = cmd.ExecuteReader()
                    While r.Read()
                        Dim row(r.FieldCount - 1) As Object
                        r.GetValues(row)
                        result.Add(row)
                    End While
                End Using
            End Using
        End Using
        Return result
    End Function

    ''' <summary>
    ''' The website stand-in, started as the README starts it, on a free port and serving a copy
    ''' of the saved pages that a test may change; KEIBA_WEB_BASE points the programs at it.
    ''' </summary>
    Class Site
        Implements IDisposable
        Public ReadOnly Pages As String = Path.Combine(Path.GetTempPath(), "pages" & Guid.NewGuid().ToString("N"))
        Private ReadOnly server As Process

        Sub New()
            CopyFolder(Path.Combine(RepoRoot, "stubs", "KeibaWeb", "pages"), Pages)
            Dim probe As New TcpListener(Net.IPAddress.Loopback, 0)
            probe.Start()
            Dim port As Integer = DirectCast(probe.LocalEndpoint, Net.IPEndPoint).Port
            probe.Stop()
            Dim exe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "KeibaWeb.exe")
            server = Process.Start(New ProcessStartInfo("mono", """" & exe & """ """ & Pages & """ " & port) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            server.StandardOutput.ReadLine()
            Environment.SetEnvironmentVariable("KEIBA_WEB_BASE", "http://127.0.0.1:" & port)
        End Sub

        ''' <summary>
        ''' Saves a page for another day under that day's name.
        ''' </summary>
        Sub CopyPage(ByVal page As String, ByVal fromName As String, ByVal toName As String)
            File.Copy(Path.Combine(Pages, page, fromName & ".html"), Path.Combine(Pages, page, toName & ".html"), True)
        End Sub

        Sub Dispose() Implements IDisposable.Dispose
            server.Kill()
            server.WaitForExit()
        End Sub
    End Class

    Private Sub CopyFolder(ByVal source As String, ByVal target As String)
        Directory.CreateDirectory(target)
        For Each f As String In Directory.GetFiles(source)
            File.Copy(f, Path.Combine(target, Path.GetFileName(f)))
        Next
        For Each d As String In Directory.GetDirectories(source)
            CopyFolder(d, Path.Combine(target, Path.GetFileName(d)))
        Next
    End Sub

    ''' <summary>
    ''' Runs a test on a thread of its own, as a program's UI thread: the forms' default instances
    ''' are new for each test. The forms it opened are closed at its end.
    ''' </summary>
    Sub OnUi(ByVal body As Action)
        ' New connection objects, as a new run of a program has, so that one that a failed test left
        ' open fails no other test.
        OddsAnalyzerNarSheet.Mod_01_PublicDim.dbCon01 = New ADODB.Connection
        OddsAnalyzerNarSheet.Mod_01_PublicDim.dbRs01 = New ADODB.Recordset
        OddsAnalyzerNarMain.Mod_01_PublicDim.DbConnection1 = New ADODB.Connection
        OddsAnalyzerNarMain.Mod_01_PublicDim.Recordset1 = New ADODB.Recordset
        Dim failure As Exception = Nothing
        Dim ui As New Thread(Sub()
                                 Try
                                     body()
                                 Catch ex As Exception
                                     failure = ex
                                 Finally
                                     For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                         f.Dispose()
                                     Next
                                 End Try
                             End Sub)
        ui.SetApartmentState(ApartmentState.STA)
        ui.Start()
        ui.Join()
        If failure IsNot Nothing Then Throw New Exception(failure.ToString(), failure)
    End Sub

    ''' <summary>
    ''' Answers each message box shown while body runs, as a user clicking OK, and returns their
    ''' texts.
    ''' </summary>
    Function Messages(ByVal body As Action) As List(Of String)
        Dim texts As New List(Of String)
        Dim answer As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler answer.Tick, Sub()
                                    For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                        Dim text As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                        If text IsNot Nothing AndAlso f.Visible Then
                                            texts.Add(CStr(text.GetValue(f)))
                                            f.Close()
                                        End If
                                    Next
                                End Sub
        answer.Start()
        Try
            body()
        Finally
            answer.Dispose()
        End Try
        Return texts
    End Function

    ''' <summary>
    ''' Chooses an item of a combo box as a user does, which raises SelectionChangeCommitted.
    ''' </summary>
    Sub Choose(ByVal box As ComboBox, ByVal item As String)
        box.SelectedIndex = box.Items.IndexOf(item)
        Assert.NotEqual(-1, box.SelectedIndex)
        GetType(ComboBox).GetMethod("OnSelectionChangeCommitted", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(box, {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' Clicks a cell of a grid as a user does, which raises CellClick.
    ''' </summary>
    Sub ClickCell(ByVal grid As DataGridView, ByVal column As Integer, ByVal row As Integer)
        GetType(DataGridView).GetMethod("OnCellClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(grid, {New DataGridViewCellEventArgs(column, row)})
    End Sub

    ''' <summary>
    ''' Clicks a control at a point as a user does, which raises MouseClick.
    ''' </summary>
    Sub ClickAt(ByVal c As Control, ByVal x As Integer, ByVal y As Integer)
        GetType(Control).GetMethod("OnMouseClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)})
    End Sub

    ''' <summary>
    ''' A new working folder for a program run, made the current folder.
    ''' </summary>
    Function NewWorkFolder() As String
        Dim work As String = Path.Combine(Path.GetTempPath(), "work" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(work)
        Environment.CurrentDirectory = work
        Return work
    End Function

    ''' <summary>
    ''' Takes the JPEG the programs write as C:\VB\Shop\TwitterZenba\oddsFrm01Main: libgdiplus
    ''' saves it under that name in the working folder, which MONO_IOMAP would map away, so a
    ''' plain mv moves it aside first. Returns the picture.
    ''' </summary>
    Function TakeJpeg(ByVal work As String) As Drawing.Bitmap
        Dim saved As String = Directory.GetFiles(work).Single(Function(n) n.EndsWith("\oddsFrm01Main.jpg"))
        Dim taken As String = Path.Combine(work, "taken.jpg")
        Process.Start("mv", """" & saved & """ """ & taken & """").WaitForExit()
        Using picture As Drawing.Image = Drawing.Image.FromFile(taken)
            TakeJpeg = New Drawing.Bitmap(picture)
        End Using
        File.Delete(taken)
    End Function

    ''' <summary>
    ''' Whether a window's picture shows dark pixels, such as text, in an area of one of its
    ''' controls (in that control's coordinates).
    ''' </summary>
    Function ShowsText(ByVal picture As Drawing.Bitmap, ByVal window As Form, ByVal c As Control, ByVal area As Drawing.Rectangle) As Boolean
        Dim corner As Drawing.Point = c.PointToScreen(area.Location) - New Drawing.Size(window.Location)
        Return Enumerable.Range(corner.X, area.Width).Any(Function(x) Enumerable.Range(corner.Y, area.Height).Any(Function(y) picture.GetPixel(x, y).GetBrightness() < 0.3))
    End Function

End Module
