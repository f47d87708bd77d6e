Partial Class Form2
    Inherits System.Windows.Forms.Form

    Dim lblValue As New Label
    Private lblUnit As New Label
End Class
