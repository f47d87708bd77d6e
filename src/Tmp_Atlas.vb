' GECICI: issue 6 yardimcisi gercek siniflari yazinca bu dosyayi siler.
Public Class FormOzel
    Inherits Form
    Public Sub New()
    End Sub
    Public Sub New(t As String)
    End Sub
    Public IcerikAlani As New Panel
    Public BaslikYuksekligi As Integer
    Public Sub BaslikRenkleriniAyarla(b As Color, f As Color)
    End Sub
    Public Sub OkCiz(g As Graphics, x As Integer, y As Integer, yon As String)
    End Sub
End Class
Public Class KartTile
    Inherits Control
    Public Sub New(a As String, r As Image, b As Boolean, p As Boolean, m As String, n As Integer)
    End Sub
End Class
