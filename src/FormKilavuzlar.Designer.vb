Partial Class FormKilavuzlar

    Private btn1 As New Button()
    Private btn2 As New Button()
    Private btn3 As New Button()
    Private btn4 As New Button()
    Private btn5 As New Button()

End Class
