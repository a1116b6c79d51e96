''' <summary>
''' Opens a small management window at (0, 720) whose two buttons call subSinmpleFrm01MainToJpeg and
''' subTwitterZikeiretuGraph. Its combo box lists numbers 1 to R_tousuu(0, R_no) and preselects the
''' one from the current frm01Main.DataGridView2 row.
''' </summary>
Public Class frm03Kanri

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        Call subSinmpleFrm01MainToJpeg()

    End Sub

    Private Sub frm03Kanri_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Location = New Point(0, 720)

        Dim longTousuu As Integer
        longTousuu = R_tousuu(0, R_no)
        For i As Integer = 1 To longTousuu
            ComboBox1.Items.Add(CStr(i) & "番")
        Next
        Dim rowNo As Integer
        rowNo = frm01Main.DataGridView2.CurrentRow.Index
        ComboBox1.Text = frm01Main.DataGridView2.Item(1, rowNo).Value & "番"

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click

        Call subTwitterZikeiretuGraph()

    End Sub
End Class
