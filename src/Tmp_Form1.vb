' GECICI: issue 4 yardimcisi gercek uyeleri yazinca bu dosyayi siler.
Partial Public Class Form1
    Friend Sub SafePlay(path As String)
    End Sub
    Private Sub SelectColorButton(key As String)
    End Sub
    Friend Class PinSoundSequence
        Public Sub New(o As Object)
        End Sub
        Public Owner As Form1
        Public DecimalValue As Long
        Public PointSound As String
        Public FirstTimer As Timer
        Public SecondTimer As Timer
        Public Sub FirstTimer_Tick(s As Object, e As EventArgs)
        End Sub
        Public Sub SecondTimer_Tick(s As Object, e As EventArgs)
        End Sub
    End Class
    Private Sub bn(s As Object, e As FormClosedEventArgs)
    End Sub
    Private Sub HttpUploadFile(url As String, seriNo As String, goreliYol As String, icerik As String)
    End Sub
    Private Sub ButtonAyarB5_Click(s As Object, e As EventArgs)
    End Sub
    Public Function CheckUpdateAndConfirm() As Boolean
        Return False
    End Function
    Public Sub RestoreBackupFromServer()
    End Sub
    Partial Friend Class MeasuredCorrectFinish
        Public MainForm As Form1
    End Class
End Class
