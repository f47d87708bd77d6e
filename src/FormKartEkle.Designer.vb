Partial Class FormKartEkle

    Private txtIsim As TextBox
    Private txtModel As TextBox
    Private picOnizleme As PictureBox

End Class
