' GECICI: issue 5 yardimcisi gercek uyeleri yazinca bu dosyayi siler.
Partial Public Class Form1
    Friend Sub ImgPrev_Click(s As Object, e As EventArgs)
    End Sub
    Friend Sub ImgNext_Click(s As Object, e As EventArgs)
    End Sub
    Friend Sub ImgBasaDon_Click(s As Object, e As EventArgs)
    End Sub
    Friend Sub ImgPb_DoubleClick(s As Object, e As EventArgs)
    End Sub
End Class
