''' <summary>
''' Main window of the operator's tool. It works on today's day file.
''' </summary>
Public Class frm01Main

    Private Sub frm01Main_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' As the viewer's subinitial: 00kanri.id turns admin mode on; without it 管理 stays hidden.
        booKanri = System.IO.File.Exists(F_appPath() & "\00kanri.id")
        ToolStripButton2.Visible = booKanri
        OddsDbName = F_appPath() & "\DB\" & Format(Now, "yyMMdd") & "OddsFile.nar"
        If Not System.IO.File.Exists(OddsDbName) Then Exit Sub

        ' The venues are the first two characters of R_code, taken as the viewer's subInitialDay
        ' lists them, into TrackCodes(1) to TrackCodes(6).
        Call ADO_dbOpen(1, OddsDbName, "DB_PASSWORD")
        strSQL = "SELECT * FROM T_RaceTime"
        strSQL = strSQL & " WHERE  R_date = #" & Format(Now, "yyyy/MM/dd") & "#"
        Recordset1.Open(strSQL, DbConnection1, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
        Dim zyoNo As Integer = 0
        Do While Not Recordset1.EOF And zyoNo < 6
            If TrackCodes(zyoNo) <> Mid(Recordset1.Fields("R_code").Value, 1, 2) Then
                zyoNo = zyoNo + 1
                TrackCodes(zyoNo) = Mid(Recordset1.Fields("R_code").Value, 1, 2)
            End If
            Recordset1.MoveNext()
        Loop
        Recordset1.Close()
        DbConnection1.Close()
    End Sub

    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        subChangeRtime()
    End Sub

    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles ToolStripButton2.Click
        Frm02Kanri.Show()
    End Sub

    ''' <summary>
    ''' Replaces Control.DrawToBitmap for F_outForm01MainToJpeg: under Mono it paints only the
    ''' window itself, at the bitmap's origin, and none of its controls. This paints the window, then
    ''' each visible control, and the controls inside those, at its place in the window.
    ''' </summary>
    Public Shadows Sub DrawToBitmap(bitmap As Bitmap, targetBounds As Rectangle)
        MyBase.DrawToBitmap(bitmap, targetBounds)
        Using g As Graphics = Graphics.FromImage(bitmap)
            pDrawControls(g, Me)
        End Using
    End Sub

    Private Sub pDrawControls(g As Graphics, parent As Control)
        For Each child As Control In parent.Controls
            If child.Visible And child.Width > 0 And child.Height > 0 Then
                Using picture As New Bitmap(child.Width, child.Height)
                    child.DrawToBitmap(picture, New Rectangle(0, 0, child.Width, child.Height))
                    g.DrawImage(picture, parent.PointToScreen(child.Location) - New Size(Location))
                End Using
                pDrawControls(g, child)
            End If
        Next
    End Sub

End Class
