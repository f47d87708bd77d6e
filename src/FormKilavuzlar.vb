''' <summary>
''' Shows a window of manual buttons whose labels follow Form1.gLang, Turkish when True and English
''' otherwise. Five buttons are stacked full-width; only the first two get text and click handlers,
''' each opening a manual page and showing any error in the current language, while the other three
''' stay blank and disabled. DuzeniUygula sizes and places the buttons once in the constructor and
''' again on every Resize, so they always fill the client area.
''' </summary>
Public Class FormKilavuzlar
    Inherits Form

    Private ReadOnly clrBg As Color = Tema.AmberSayfaZemin
    Private ReadOnly clrBtn As Color = Tema.AmberPasifZemin
    Private ReadOnly clrBtnYazi As Color = Tema.AmberPasifYazi

    Public Sub New()
        MyBase.New()

        Me.Text = IIf(Form1.gLang, "Kullanım Kılavuzları", "User Manuals")
        Me.ClientSize = New Size(416, 471)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.BackColor = clrBg
        ' The window does not center itself; it opens wherever its Location is set.
        Me.StartPosition = FormStartPosition.Manual
        Me.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Regular)

        ' The same array drives the shared styling loop and the single AddRange, so every button
        ' gets identical look.
        Dim tbl() As Button = {btn1, btn2, btn3, btn4, btn5}
        Dim lang As Boolean = Form1.gLang
        btn1.Text = IIf(lang, "iPhone Soket Tester Kullanım Kılavuzu", "iPhone Socket Tester User Guide")
        btn2.Text = IIf(lang, "Atlas Ünitesi Kullanım Kılavuzu", "Atlas Unit User Guide")
        btn3.Text = ""
        btn4.Text = ""
        btn5.Text = ""
        btn3.Enabled = False
        btn4.Enabled = False
        btn5.Enabled = False
        For Each b As Button In tbl
            b.BackColor = clrBtn
            b.ForeColor = clrBtnYazi
            b.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Bold)
            b.TextAlign = ContentAlignment.MiddleCenter
            Tema.AmberButonKur(b, 10, Nothing)
        Next

        AddHandler btn1.Click, AddressOf Btn1_Click
        AddHandler btn2.Click, AddressOf Btn2_Click
        Me.Controls.AddRange(tbl)

        AddHandler Me.Resize, AddressOf FormKilavuzlar_Resize
        DuzeniUygula()
    End Sub

    Private Sub DuzeniUygula()
        Dim buttons() As Button = {btn1, btn2, btn3, btn4, btn5}
        Dim kenarBosluk As Integer = 4
        Dim araBosluk As Integer = 4
        ' Button width is the client width minus a 4-pixel margin each side, never below 100
        ' pixels.
        Dim toplam As Integer = System.Math.Max(100, ClientSize.Width - kenarBosluk * 2)
        ' The floor of 200 keeps each button at least (200 - 16) \ 5 = 36 pixels tall on a very
        ' small window.
        Dim toplamY As Integer = System.Math.Max(200, ClientSize.Height - kenarBosluk * 2)
        ' Integer division splits the height evenly: at 416 x 471, toplamY is 463 and h = (463 -
        ' 16) \ 5 = 89, so buttons start at 4, 97, 190, 283 and 376, the last ending at 465.
        Dim h As Integer = (toplamY - araBosluk * (buttons.Length - 1)) \ buttons.Length
        For i As Integer = 0 To buttons.Length - 1
            buttons(i).Location = New Point(kenarBosluk, kenarBosluk + (i * (h + araBosluk)))
            buttons(i).Size = New Size(toplam, h)
        Next
    End Sub

    Private Sub FormKilavuzlar_Resize(sender As Object, e As EventArgs)
        DuzeniUygula()
    End Sub

    Private Sub Btn1_Click(sender As Object, e As EventArgs)
        Try
            ' The page address is passed to Process.Start so the system opens it; any failure is
            ' caught and its message shown.
            System.Diagnostics.Process.Start("http://manuals.example/VOBOX2/kullanimklavuzu.html")
        Catch ex As Exception
            MsgBox(IIf(Form1.gLang, "Kılavuz açılamadı: " & ex.Message, "Could not open manual: " & ex.Message), MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Same as Btn1_Click but opens the Atlas unit manual page.
    ''' </summary>
    Private Sub Btn2_Click(sender As Object, e As EventArgs)
        Try
            System.Diagnostics.Process.Start("http://manuals.example/VOBOX2/atlaskilavuzu.html")
        Catch ex As Exception
            MsgBox(IIf(Form1.gLang, "Kılavuz açılamadı: " & ex.Message, "Could not open manual: " & ex.Message), MsgBoxStyle.Critical)
        End Try
    End Sub

End Class
