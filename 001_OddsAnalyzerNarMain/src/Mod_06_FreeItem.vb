''' <summary>
''' Hides ToolStripButton2 while exporting the main form as a JPEG, then shows it again only when
''' booKanri is True.
''' </summary>
Friend Module Mod_06_FreeItem
    Public Sub subSinmpleFrm01MainToJpeg()
        frm01Main.ToolStripButton2.Visible = False
        Try
            F_outForm01MainToJpeg("C:\VB\Shop\TwitterZenba\oddsFrm01Main")
        Finally
            If booKanri = True Then
                frm01Main.ToolStripButton2.Visible = True
            End If
        End Try
    End Sub
End Module
