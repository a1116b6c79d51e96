''' <summary>
''' Main window of the viewer. Its handlers start the flows of the modules; the lists the modules
''' fill themselves raise no flow, because the view lists answer only a user's choice
''' (SelectionChangeCommitted).
''' </summary>
Public Class frm01Main

    ''' <summary>
    ''' The 12 race buttons, made by pWriteRaceButt and named "0" to "11".
    ''' </summary>
    Public buttRace() As Button

    Private Sub frm01Main_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        subinitial()
        ' Today's date put in ComboBox1 is loaded as a chosen day, also when no day file has it.
        If ComboBox1.Text <> "" And ComboBox1.SelectedIndex < 0 Then subInitialDay()
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        R_no = 0
        subInitialDay()
    End Sub

    Private Sub ComboBox2_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles ComboBox2.SelectionChangeCommitted
        R_no = 0
        ComboBox2.Text = ComboBox2.SelectedItem
        subinitialZyo()
    End Sub

    Public Sub buttRace_Click(sender As Object, e As EventArgs)
        R_no = CInt(DirectCast(sender, Button).Name) + 1
        subRaceStart(R_no)
    End Sub

    Private Sub ComboBox3_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles ComboBox3.SelectionChangeCommitted, ComboBox4.SelectionChangeCommitted, ComboBox5.SelectionChangeCommitted, ComboBox6.SelectionChangeCommitted
        If R_no = 0 Then Exit Sub
        DirectCast(sender, ComboBox).Text = DirectCast(sender, ComboBox).SelectedItem
        Label11.Text = Replace(strLabel11, "比較対象", ComboBox5.Text)
        subWriteGrid(R_no)
    End Sub

    Private Sub ComboBox7_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles ComboBox7.SelectionChangeCommitted, ComboBox8.SelectionChangeCommitted, ComboBox9.SelectionChangeCommitted
        If R_no = 0 Then Exit Sub
        DirectCast(sender, ComboBox).Text = DirectCast(sender, ComboBox).SelectedItem
        pDrawGraph()
    End Sub

    Private Sub ComboBox11_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles ComboBox11.SelectionChangeCommitted
        If R_no = 0 Then Exit Sub
        ComboBox11.Text = ComboBox11.SelectedItem
        subWriteGraphGrid(R_no)
        pDrawGraph()
        subWriteGridNouryoku(R_no)
    End Sub

    Private Sub ComboBox10_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles ComboBox10.SelectionChangeCommitted
        If R_no = 0 Then Exit Sub
        ComboBox10.Text = ComboBox10.SelectedItem
        subWriteGridNouryoku(R_no)
    End Sub

    ''' <summary>
    ''' A click on a legend entry, where subDrawGraph draws it (80 pixels a column, 20 a line),
    ''' chooses that bet type as 強調式別.
    ''' </summary>
    Private Sub PictureBox2_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox2.MouseClick
        Dim entries(,) As String = {{"単勝", "複勝"}, {"馬複", "馬単"}, {"ワイド", ""}, {"三連複", "三連単"}}
        If R_no = 0 Or e.X < 0 Or e.X >= 320 Or e.Y < 0 Or e.Y >= 40 Then Exit Sub
        Dim entry As String = entries(e.X \ 80, e.Y \ 20)
        If entry = "" Then Exit Sub
        ComboBox9.Text = entry
        pDrawGraph()
    End Sub

    ''' <summary>
    ''' Draws the graph of the mode in ComboBox7, the way subRaceStart does.
    ''' </summary>
    Private Sub pDrawGraph()
        Select Case ComboBox7.Text
            Case "全式別一覧(単一馬)"
                subDrawGraph(R_no)
                ComboBox9.Visible = True
                Label8.Text = "強調式別"
                Label8.Visible = True
                PictureBox2.Visible = True
            Case "全馬一覧"
                subDrawGraphZenba(R_no)
                ComboBox9.Visible = True
                Label8.Text = "表示式別"
                Label8.Visible = True
                PictureBox2.Visible = False
        End Select
    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        subNewOdds()
    End Sub

    Private Sub DataGridView1_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        ' Row n - 1 holds runner n; the last row is blank.
        If R_no = 0 Or e.RowIndex < 0 Or e.RowIndex >= R_tousuu(0, R_no) Then Exit Sub
        subDetailOddsStart(e.RowIndex + 1, e.ColumnIndex)
    End Sub

    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        frm02Ini.Show()
    End Sub

    Private Sub ToolStripButton3_Click(sender As Object, e As EventArgs) Handles ToolStripButton3.Click
        frm03Kanri.Show()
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
