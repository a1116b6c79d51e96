''' <summary>
''' Clicking Button1 only calls subSinmpleFrm01MainToJpeg; the form has no other behavior here.
''' </summary>
Public Class Frm02Kanri

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        subSinmpleFrm01MainToJpeg()
    End Sub

End Class
