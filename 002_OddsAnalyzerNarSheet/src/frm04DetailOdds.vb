''' <summary>
''' Declares no members or event handlers; the class body is empty.
''' </summary>
Public Class frm04DetailOdds

End Class
