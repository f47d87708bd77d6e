' Holds the click handlers for Form1's main menu buttons and its settings sub-panels. The
' device-mode buttons close any open overlay (the socket menu, the model menu, the image viewer,
' the section panel), then fill the shared 14-byte BufferOut with a command and write it with
' hidWriteEx using VendorID and ProductID. The settings handlers hide PanelAyar, fill a
' sub-panel's texts according to gLang, and mark the current choice with Tema colours. The
' form-level state shared across handlers includes gLang, gSound, gSurekliOku, gVoltOffset, ghold
' and settingsForm. Button4 hides Form1 while FormIndex is open, and that window's FormClosed
' event shows Form1 again.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click


        ' CİHAZ BAĞLI DEĞİLSE HİÇBİR ŞEY YAPMA
        If Not HidConnected Then Exit Sub


        ' With On Error Resume Next in effect, a failure in any teardown step moves on to the next
        ' line, so the command further down is still written.
        On Error Resume Next

        ' Soket menüsü açıksa kapat (iPhone tuşları gizle)
        If Button13.Visible Then
            ' gBtnST may not exist, so it is checked first. Its colours are set back to the
            ' passive pair before the iPhone buttons are hidden, so no button is left looking
            ' selected.
            If gBtnST IsNot Nothing Then
                gBtnST.BackColor = Tema.AmberPasifZemin
                gBtnST.ForeColor = Tema.AmberPasifYazi
            End If
            ShowIphoneButtons(False)
            ' ApplyFormSize runs after the buttons are hidden so that the form size matches the
            ' smaller layout.
            ApplyFormSize()
        End If

        ' Model menüsü açıksa kapat (tüm modeller gizle)
        ResetModelButtons()

        ' Görüntü ekranı açıksa sıfırla (restore form elements)
        If imgViewerPb IsNot Nothing Then
            ' The timer is stopped and disposed before the viewer controls are removed, so that no
            ' further tick can reach controls that are being torn down.
            If imgAutoTimer IsNot Nothing Then
                imgAutoTimer.Stop()
                imgAutoTimer.Dispose()
                imgAutoTimer = Nothing
            End If
            ' The eight viewer controls are taken off the form. The image is disposed afterwards,
            ' and imgViewerPb is then set to Nothing. That Nothing is the value the If above
            ' tests, so a later click skips this block.
            Me.Controls.Remove(imgViewerPb)
            Me.Controls.Remove(imgViewerPrev)
            Me.Controls.Remove(imgViewerNext)
            Me.Controls.Remove(imgViewerClose)
            Me.Controls.Remove(imgViewerInfo)
            Me.Controls.Remove(imgViewerOlc)
            Me.Controls.Remove(imgViewerBasaDon)
            Me.Controls.Remove(imgViewerSonuc)
            If imgViewerPb.Image IsNot Nothing Then
                imgViewerPb.Image.Dispose()
            End If
            imgViewerPb = Nothing
            pinList.Clear()
            ' gSMB picks the Y of the three panels. For example, with gSMB True each panel moves
            ' to y=481, and with it False each moves to y=176.
            PanelVoltKal.Location = New Point(4, If(gSMB, 481, 176))
            PanelAyar.Location = New Point(2, If(gSMB, 481, 176))
            PanelDiyot.Location = New Point(4, If(gSMB, 481, 176))
            Dim smKLeft As Integer = If(gSMB, 650, 495)
            Dim smKTop As Integer = If(gSMB, 481, 176)
            ApplyFormSize()
            Dim ctrlVolt As Control
            For Each ctrlVolt In Me.Controls
            Next
            ' These labels are made visible again, and Label8 returns to (4, 25).
            Label1.Visible = True
            Label3.Visible = True
            Label6.Visible = True
            Label8.Visible = True
            Label8.Location = New Point(4, 25)
            ' Invalidate marks the form dirty and Refresh repaints it at once, so the restored
            ' layout shows before the device command goes out.
            Me.Invalidate()
            Me.Refresh()
        End If

        ' CIC panel varsa kapat
        If gSecPanel IsNot Nothing Then
            ' The section panel is removed from the form, and its field is cleared so the next
            ' check sees no panel.
            Me.Controls.Remove(gSecPanel)
            gSecPanel = Nothing
        End If
        ' This resize and repaint runs on every path, including when no overlay was open.
        ApplyFormSize()
        Me.Invalidate()
        Me.Refresh()

        On Error Resume Next
        ' Every command in this file uses the same layout: byte 0 is zero, bytes 1 to 3 carry the
        ' command, and indexes 4 to 13 are zero. Only BufferOut(0) is passed to hidWriteEx.
        ' Button3 differs from Button11 only in byte 3.
        BufferOut(0) = &H0
        BufferOut(1) = &H24
        BufferOut(2) = &H4D
        BufferOut(3) = &H56
        BufferOut(4) = &H0
        BufferOut(5) = &H0
        BufferOut(6) = &H0
        BufferOut(7) = &H0
        BufferOut(8) = &H0
        BufferOut(9) = &H0
        BufferOut(10) = &H0
        BufferOut(11) = &H0
        BufferOut(12) = &H0
        BufferOut(13) = &H0
        HIDDLLInterface.hidWriteEx(VendorID, ProductID, BufferOut(0))

        SafePlay(Application.StartupPath & "\mp3\click.wav")
        ' ghold is cleared after the command, as Button5 and Button11 also do.
        ghold = False
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click


        ' ✅ LİSANS KONTROLÜ - Kilitlendiyse yetkisizlendir ve çık
        If Not CheckLicenseForKart() Then
            Exit Sub
        End If

        If Button13.Visible Then
            If gBtnST IsNot Nothing Then
                gBtnST.BackColor = Tema.AmberPasifZemin
                gBtnST.ForeColor = Tema.AmberPasifYazi
            End If
            ShowIphoneButtons(False)
            ApplyFormSize()
        End If


        Try

            ' FormIndex receives Form1 itself through its constructor.
            Dim frm As New FormIndex(Me)
            ' FormClosed olayını bağla
            AddHandler frm.FormClosed, AddressOf FormIndex_FormClosed
            frm.Show()
            ' Hide comes after Show. If creating or showing FormIndex throws, the Catch runs while
            ' Form1 is still visible, so the user is never left without a window.
            Me.Hide()

        Catch ex As Exception
            ' The message box shows the full exception text, stack trace included, under a fixed
            ' title.
            MsgBox("Kart ekrani acilirken hata:" & vbCrLf & vbCrLf & ex.ToString(), MsgBoxStyle.Critical, "Hata")
        End Try


    End Sub

    ' FormIndex kapaninca ana pencereyi tekrar goster
    Private Sub FormIndex_FormClosed(sender As Object, e As FormClosedEventArgs)
        ' This pairs with the Me.Hide in Button4_Click, so closing FormIndex in any way brings
        ' Form1 back.
        Me.Show()
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs)


        ' Unlike Button3 and Button11, this handler checks no connection and tears down no
        ' overlay. It writes its command straight away.
        On Error Resume Next
        BufferOut(0) = &H0
        BufferOut(1) = &H24
        BufferOut(2) = &H4C
        BufferOut(3) = &H30
        BufferOut(4) = &H0
        BufferOut(5) = &H0
        BufferOut(6) = &H0
        BufferOut(7) = &H0
        BufferOut(8) = &H0
        BufferOut(9) = &H0
        BufferOut(10) = &H0
        BufferOut(11) = &H0
        BufferOut(12) = &H0
        BufferOut(13) = &H0
        HIDDLLInterface.hidWriteEx(VendorID, ProductID, BufferOut(0))

        ' A click sounds whatever gSound is, and ghold is cleared as in the other mode buttons.
        SafePlay(Application.StartupPath & "\mp3\click.wav")
        ghold = False
    End Sub

    Private Sub Button8_Click(sender As Object, e As EventArgs)


        ' The same direct write as Button5 with a different byte 2. This handler leaves ghold
        ' unchanged.
        On Error Resume Next
        BufferOut(0) = &H0
        BufferOut(1) = &H24
        BufferOut(2) = &H52
        BufferOut(3) = &H30
        BufferOut(4) = &H0
        BufferOut(5) = &H0
        BufferOut(6) = &H0
        BufferOut(7) = &H0
        BufferOut(8) = &H0
        BufferOut(9) = &H0
        BufferOut(10) = &H0
        BufferOut(11) = &H0
        BufferOut(12) = &H0
        BufferOut(13) = &H0
        HIDDLLInterface.hidWriteEx(VendorID, ProductID, BufferOut(0))

        SafePlay(Application.StartupPath & "\mp3\click.wav")
    End Sub

    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click


        ' CİHAZ BAĞLI DEĞİLSE HİÇBİR ŞEY YAPMA
        If Not HidConnected Then Exit Sub


        ' The teardown from here to the device write matches Button3_Click step for step.
        On Error Resume Next


        ' Soket menüsü açıksa kapat (iPhone tuşları gizle)
        If Button13.Visible Then
            If gBtnST IsNot Nothing Then
                gBtnST.BackColor = Tema.AmberPasifZemin
                gBtnST.ForeColor = Tema.AmberPasifYazi
            End If
            ShowIphoneButtons(False)
            ApplyFormSize()
        End If

        ' Model menüsü açıksa kapat (tüm modeller gizle)
        ResetModelButtons()

        ' Görüntü ekranı açıksa sıfırla (restore form elements)
        If imgViewerPb IsNot Nothing Then
            If imgAutoTimer IsNot Nothing Then
                imgAutoTimer.Stop()
                imgAutoTimer.Dispose()
                imgAutoTimer = Nothing
            End If
            Me.Controls.Remove(imgViewerPb)
            Me.Controls.Remove(imgViewerPrev)
            Me.Controls.Remove(imgViewerNext)
            Me.Controls.Remove(imgViewerClose)
            Me.Controls.Remove(imgViewerInfo)
            Me.Controls.Remove(imgViewerOlc)
            Me.Controls.Remove(imgViewerBasaDon)
            Me.Controls.Remove(imgViewerSonuc)
            If imgViewerPb.Image IsNot Nothing Then
                imgViewerPb.Image.Dispose()
            End If
            imgViewerPb = Nothing
            pinList.Clear()
            PanelVoltKal.Location = New Point(4, If(gSMB, 481, 176))
            PanelAyar.Location = New Point(2, If(gSMB, 481, 176))
            PanelDiyot.Location = New Point(4, If(gSMB, 481, 176))
            Dim smKLeft As Integer = If(gSMB, 650, 495)
            Dim smKTop As Integer = If(gSMB, 481, 176)
            ApplyFormSize()
            Dim ctrlVolt As Control
            For Each ctrlVolt In Me.Controls
            Next
            Label1.Visible = True
            Label3.Visible = True
            Label6.Visible = True
            Label8.Visible = True
            Label8.Location = New Point(4, 25)
            Me.Invalidate()
            Me.Refresh()
        End If

        ' CIC panel varsa kapat
        If gSecPanel IsNot Nothing Then
            Me.Controls.Remove(gSecPanel)
            gSecPanel = Nothing
        End If
        ApplyFormSize()
        Me.Invalidate()
        Me.Refresh()

        On Error Resume Next
        ' The buffer has the same layout as in Button3, and only byte 3 differs.
        BufferOut(0) = &H0
        BufferOut(1) = &H24
        BufferOut(2) = &H4D
        BufferOut(3) = &H43
        BufferOut(4) = &H0
        BufferOut(5) = &H0
        BufferOut(6) = &H0
        BufferOut(7) = &H0
        BufferOut(8) = &H0
        BufferOut(9) = &H0
        BufferOut(10) = &H0
        BufferOut(11) = &H0
        BufferOut(12) = &H0
        BufferOut(13) = &H0
        HIDDLLInterface.hidWriteEx(VendorID, ProductID, BufferOut(0))


        ' gCIC2 is set only after the write has been attempted, and nothing in this file sets it
        ' back to False.
        gCIC2 = True
        SafePlay(Application.StartupPath & "\mp3\click.wav")
        ghold = False
    End Sub

    Private Sub Button12_Click(sender As Object, e As EventArgs) Handles Button12.Click
        ' AYARLAR: gizli Button10 ile ayni is (ayar penceresi Form3)
        Button10_Click(sender, e)
    End Sub

    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click

        ' CİHAZ BAĞLI DEĞİLSE HİÇBİR ŞEY YAPMA
        If Not HidConnected Then Exit Sub

        On Error Resume Next
        ' The command goes out before the label texts change, so the text toggle runs even if the
        ' write fails.
        BufferOut(0) = &H0
        BufferOut(1) = &H24
        BufferOut(2) = &H4D
        BufferOut(3) = &H4B
        BufferOut(4) = &H0
        BufferOut(5) = &H0
        BufferOut(6) = &H0
        BufferOut(7) = &H0
        BufferOut(8) = &H0
        BufferOut(9) = &H0
        BufferOut(10) = &H0
        BufferOut(11) = &H0
        BufferOut(12) = &H0
        BufferOut(13) = &H0
        HIDDLLInterface.hidWriteEx(VendorID, ProductID, BufferOut(0))

        ' Buton metnini degistir
        If gLang Then
            ' The toggle decides its direction from the current Button9 text, in either language,
            ' so a text left from before a language change still toggles the right way.
            If Button9.Text = "K.E" OrElse Button9.Text = "S.S" Then
                ' Example in Turkish: a current text of "K.E" becomes "B.E", and Button2 and
                ' Label2 show the large-screen wording. Any other text, such as "B.E", becomes
                ' "K.E".
                Button9.Text = "B.E"
                Button2.Text = "BÜYÜK EKRAN"
                Label2.Text = "BUYUK EKRAN"
            Else
                Button9.Text = "K.E"
                Button2.Text = "KÜÇÜK EKRAN"
                Label2.Text = "KUCUK EKRAN"
            End If
        Else
            If Button9.Text = "S.S" OrElse Button9.Text = "K.E" Then
                Button9.Text = "L.S"
                Button2.Text = "LARGE SCREEN"
                Label2.Text = "LARGE SCREEN"
            Else
                Button9.Text = "S.S"
                Button2.Text = "SMALL SCREEN"
                Label2.Text = "SMALL SCREEN"
            End If
        End If
        ' Label2 is forced to white, made visible and brought in front of other controls, so it
        ' shows over whatever panel is open.
        Label2.ForeColor = Color.White
        Label2.Visible = True
        Label2.BringToFront()

        ' Label2 için timer başlat
        gLabel2Timer = 0
        ' The counter is zeroed and the start time is set to now together, so each click restarts
        ' Label2's timing rather than continuing an earlier one.
        gLabel2StartTime = DateTime.Now


        SafePlay(Application.StartupPath & "\mp3\click.wav")
    End Sub

    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click

        ' CİHAZ BAĞLI DEĞİLSE HİÇBİR ŞEY YAPMA
        If Not HidConnected Then
            Exit Sub
        End If


        On Error Resume Next
        ' The click sounds before the window check, so a second click on an already open settings
        ' window also sounds.
        SafePlay(Application.StartupPath & "\mp3\click.wav")


        ' Zaten ayarlar açıksa metinleri güncelle ve öne getir - yeni pencere oluşturma
        If settingsForm IsNot Nothing AndAlso Not settingsForm.IsDisposed Then
            ' Only one Form3 exists at a time. A closed modeless form is disposed, so IsDisposed
            ' sends a closed window down the path that creates a new one.
            settingsForm.UpdateTexts()
            settingsForm.BringToFront()
            Exit Sub
        End If

        ' Yeni ayar penceresi oluştur
        settingsForm = New Form3()

        ' Konum - Form1'in sağına
        Dim settingsLeft As Integer = Me.Left + Me.Width + 4
        ' Form3 is placed 4 px right of Form1's right edge and top-aligned with it. For example,
        ' Left=100 and Width=600 give x=704.
        Dim settingsTop As Integer = Me.Top

        settingsForm.StartPosition = FormStartPosition.Manual
        settingsForm.Location = New Point(settingsLeft, settingsTop)


        ' Show(Me) makes Form1 the owner, so Form3 stays above Form1 and minimizes with it.
        settingsForm.Show(Me)
    End Sub

    ' ===== AYAR - VOLT KALIBRASYON MENUSUNU ACIYOR =====
    Private Sub ButtonAyarVoltKal_Click(sender As Object, e As EventArgs)

        ' The offset shown is the in-memory gVoltOffset, including any +/- changes that were never
        ' saved.
        On Error Resume Next

        ' Menuyu gizle
        PanelAyar.Visible = False

        ' Mevcut offset degerini goster
        LabelVoltKalVal.Text = IIf(gVoltOffset >= 0, "+" & gVoltOffset.ToString(), gVoltOffset.ToString())

        ' Paneli doldur - dile gore metin
        If gLang Then
            ' The titles and button captions follow gLang: True gives Turkish and False gives
            ' English.
            LabelVoltKalTitle.Text = "VOLT KALIBRASYON"
            ButtonVoltKalSave.Text = "KAYDET"
            ButtonVoltKalClose.Text = "KAPAT"
            ButtonVoltKalReset.Text = "FABRIKA AYARI"
        Else
            LabelVoltKalTitle.Text = "VOLT CALIBRATION"
            ButtonVoltKalSave.Text = "SAVE"
            ButtonVoltKalClose.Text = "CLOSE"
            ButtonVoltKalReset.Text = "FACTORY RESET"
        End If

        ' Paneli goster
        PanelVoltKal.Visible = True
        PanelVoltKal.BringToFront()

    End Sub

    ' VoltKal + butonu
    Private Sub ButtonVoltKalUp_Click(sender As Object, e As EventArgs)
        On Error Resume Next
        ' The offset is kept within -50..+50. At +50 a click changes nothing, and the label is not
        ' rewritten.
        If gVoltOffset < 50 Then
            gVoltOffset += 1
            ' Sign formatting: 5 shows "+5", 0 shows "+0" and -3 shows "-3".
            LabelVoltKalVal.Text = IIf(gVoltOffset >= 0, "+" & gVoltOffset.ToString(), gVoltOffset.ToString())
        End If
    End Sub

    ' VoltKal - butonu
    Private Sub ButtonVoltKalDown_Click(sender As Object, e As EventArgs)
        On Error Resume Next
        ' This is the lower bound of the same range. At -50 the click is ignored.
        If gVoltOffset > -50 Then
            gVoltOffset -= 1
            LabelVoltKalVal.Text = IIf(gVoltOffset >= 0, "+" & gVoltOffset.ToString(), gVoltOffset.ToString())
        End If
    End Sub

    ' VoltKal KAYDET butonu
    Private Sub ButtonVoltKalSave_Click(sender As Object, e As EventArgs)
        On Error Resume Next

        ' Offset byte olarak gonder (pozitif ve negatif)
        Dim off As Integer = gVoltOffset And &HFF ' 2's complement 8-bit

        ' 0x58 komutu kullaniliyor
        BufferOut(0) = &H0
        BufferOut(1) = &H24
        BufferOut(2) = &H58
        ' Masking with &HFF keeps off within 0..255, so CByte cannot overflow. For example, -3
        ' becomes 253 (&HFD) and 7 stays 7.
        BufferOut(3) = CByte(off)
        ' Indexes 4 to 13 are zeroed so that no bytes are left over from an earlier command.
        For i As Integer = 4 To 13
            BufferOut(i) = &H0
        Next
        ' A write that fails (no meter) leaves the panel open: the device kept its old offset.
        If Not HIDDLLInterface.hidWriteEx(VendorID, ProductID, BufferOut(0)) Then Exit Sub

        ' Paneli kapat
        PanelVoltKal.Visible = False

        ' Settings-panel clicks sound only when gSound is on, unlike the mode buttons, which
        ' always call SafePlay.
        If gSound Then SafePlay(Application.StartupPath & "\mp3\click.wav")
    End Sub

    ' VoltKal FABRIKA reset butonu
    Private Sub ButtonVoltKalReset_Click(sender As Object, e As EventArgs)
        ' Reset clears the offset in memory and on the device but leaves the panel open, unlike
        ' Save, which closes it.
        On Error Resume Next

        ' Offset sifirla
        gVoltOffset = 0

        ' Ekrani guncelle
        LabelVoltKalVal.Text = "+0"

        ' Cihazdaki offseti sifirla
        BufferOut(0) = &H0
        BufferOut(1) = &H24
        BufferOut(2) = &H58
        ' A zero in byte 3 is the same byte that Save would send for an offset of 0.
        BufferOut(3) = &H0
        For i As Integer = 4 To 13
            BufferOut(i) = &H0
        Next
        ' The write's result is not checked, so gVoltOffset reads 0 even if the device did not
        ' take the reset.
        HIDDLLInterface.hidWriteEx(VendorID, ProductID, BufferOut(0))

        If gSound Then SafePlay(Application.StartupPath & "\mp3\click.wav")
    End Sub

    ' VoltKal KAPAT butonu
    Private Sub ButtonVoltKalClose_Click(sender As Object, e As EventArgs)
        On Error Resume Next

        ' Close sends nothing to the device. Because the +/- buttons change gVoltOffset directly,
        ' unsaved changes stay in memory and show again the next time the panel opens.
        PanelVoltKal.Visible = False

        If gSound Then SafePlay(Application.StartupPath & "\mp3\click.wav")
    End Sub

    ' ===== AYAR - OKUMA MODU MENUSUNU ACIYOR =====
    Private Sub ButtonAyarOkumaModu_Click(sender As Object, e As EventArgs)

        On Error Resume Next

        ' Menuyu gizle
        PanelAyar.Visible = False

        ' Panel metinlerini dile gore ayarla
        If gLang Then
            ' The sound-settings panel holds two pairs of choices: reading mode and sound on/off.
            LabelOkumaTitle.Text = "SES AYARLARI"
            LabelOkumaAlt.Text = "OKUMA SECENEGI"
            LabelSesAlt.Text = "SES"
            ButtonOkumaKapat.Text = "KAPAT"
            ButtonSesAcik.Text = "SES ACIK"
            ButtonSesKapali.Text = "SES KAPALI"
        Else
            LabelOkumaTitle.Text = "SOUND SETTINGS"
            LabelOkumaAlt.Text = "READ OPTION"
            LabelSesAlt.Text = "SOUND"
            ButtonOkumaKapat.Text = "CLOSE"
            ButtonSesAcik.Text = "SOUND ON"
            ButtonSesKapali.Text = "SOUND OFF"
        End If
        ' The two reading-mode captions are set after the If/Else, for both languages.
        ButtonOkumaSurekli.Text = IIf(gLang, "SUREKLI", "CONTINUOUS")
        ButtonOkuma1Kere.Text = IIf(gLang, "1 KERE", "ONCE")

        ' Secili okuma butonunun rengi

        If gSurekliOku Then
            ' Across these panels the selected choice gets AmberPasifZemin/AmberPasifYazi and the
            ' unselected one gets AmberEkranCerceve with white text.
            ButtonOkumaSurekli.BackColor = Tema.AmberPasifZemin
            ButtonOkumaSurekli.ForeColor = Tema.AmberPasifYazi
            ButtonOkuma1Kere.BackColor = Tema.AmberEkranCerceve
            ButtonOkuma1Kere.ForeColor = Color.White
        Else
            ButtonOkumaSurekli.BackColor = Tema.AmberEkranCerceve
            ButtonOkumaSurekli.ForeColor = Color.White
            ButtonOkuma1Kere.BackColor = Tema.AmberPasifZemin
            ButtonOkuma1Kere.ForeColor = Tema.AmberPasifYazi
        End If

        ' Secili ses rengi

        If gSound Then
            ButtonSesAcik.BackColor = Tema.AmberPasifZemin
            ButtonSesAcik.ForeColor = Tema.AmberPasifYazi
            ButtonSesKapali.BackColor = Tema.AmberEkranCerceve
            ButtonSesKapali.ForeColor = Color.White
        Else
            ButtonSesAcik.BackColor = Tema.AmberEkranCerceve
            ButtonSesAcik.ForeColor = Color.White
            ButtonSesKapali.BackColor = Tema.AmberPasifZemin
            ButtonSesKapali.ForeColor = Tema.AmberPasifYazi
        End If

        ' OKUMA SECENEGI panelini goster
        PanelOkuma.Visible = True
        PanelOkuma.BringToFront()

    End Sub

    ' OKUMA SECENEGI - SUREKLI butonu
    Private Sub ButtonOkumaSurekli_Click(sender As Object, e As EventArgs)
        On Error Resume Next
        ' gSurekliOku changes only in memory; unlike the sound setting, it is not written to the
        ' registry.
        gSurekliOku = True

        ' Secili butonu isaretle
        ButtonOkumaSurekli.BackColor = Tema.AmberPasifZemin
        ButtonOkumaSurekli.ForeColor = Tema.AmberPasifYazi
        ButtonOkuma1Kere.BackColor = Tema.AmberEkranCerceve
        ButtonOkuma1Kere.ForeColor = Color.White

        If gSound Then SafePlay(Application.StartupPath & "\mp3\click.wav")
    End Sub

    ' OKUMA SECENEGI - 1 KERE butonu
    Private Sub ButtonOkuma1Kere_Click(sender As Object, e As EventArgs)
        On Error Resume Next
        ' The once-only mode clears the flag and swaps the two buttons' colours to mark it.
        gSurekliOku = False

        ' Secili butonu isaretle

        ButtonOkumaSurekli.BackColor = Tema.AmberEkranCerceve
        ButtonOkumaSurekli.ForeColor = Color.White
        ButtonOkuma1Kere.BackColor = Tema.AmberPasifZemin
        ButtonOkuma1Kere.ForeColor = Tema.AmberPasifYazi

        If gSound Then SafePlay(Application.StartupPath & "\mp3\click.wav")
    End Sub

    ' ===== SES AC / KAPAT BUTONLARI =====
    Private Sub ButtonSesAcik_Click(sender As Object, e As EventArgs)
        On Error Resume Next
        ' The sound choice is kept under HKEY_CURRENT_USER as the string value "Ses", with "1" for
        ' on.
        gSound = True

        ' Secili butonu isaretle ve kaydet
        ButtonSesAcik.BackColor = Tema.AmberPasifZemin
        ButtonSesAcik.ForeColor = Tema.AmberPasifYazi
        ButtonSesKapali.BackColor = Tema.AmberEkranCerceve
        ButtonSesKapali.ForeColor = Color.White
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\FenvaZa", "Ses", "1")
        ' The click plays without checking gSound, since sound has just been turned on.
        SafePlay(Application.StartupPath & "\mp3\click.wav")
    End Sub

    Private Sub ButtonSesKapali_Click(sender As Object, e As EventArgs)
        On Error Resume Next
        gSound = False

        ' Secili butonu isaretle ve kaydet
        ButtonSesAcik.BackColor = Tema.AmberEkranCerceve
        ButtonSesAcik.ForeColor = Color.White
        ButtonSesKapali.BackColor = Tema.AmberPasifZemin
        ButtonSesKapali.ForeColor = Tema.AmberPasifYazi
        ' "0" is stored for off, and no click plays.
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\FenvaZa", "Ses", "0")
    End Sub

    Private Sub ButtonOkumaKapat_Click(sender As Object, e As EventArgs)
        On Error Resume Next

        ' OKUMA SECENEGI panelini gizle
        PanelOkuma.Visible = False

        ' Close only hides the panel, because each choice above took effect at the moment it was
        ' clicked.
        If gSound Then SafePlay(Application.StartupPath & "\mp3\click.wav")
    End Sub

    ' ===== AYAR - DIYOT KALIBRASYON MENUSUNU ACIYOR =====
    Private Sub ButtonAyarDiyotKal_Click(sender As Object, e As EventArgs)

        On Error Resume Next

        ' Menuyu gizle
        PanelAyar.Visible = False

        ' Mevcut offset degerini goster
        LabelDiyotVal.Text = IIf(gDiyotOffset >= 0, "+" & gDiyotOffset.ToString(), gDiyotOffset.ToString())

        ' Paneli doldur - dile gore metin
        If gLang Then
            LabelDiyotTitle.Text = "DIYOT KALIBRASYON"
            ButtonDiyotSave.Text = "KAYDET"
            ButtonDiyotClose.Text = "KAPAT"
            ButtonDiyotReset.Text = "FABRIKA AYARI"
        Else
            LabelDiyotTitle.Text = "DIODE CALIBRATION"
            ButtonDiyotSave.Text = "SAVE"
            ButtonDiyotClose.Text = "CLOSE"
            ButtonDiyotReset.Text = "FACTORY RESET"
        End If

        ' Paneli goster
        PanelDiyot.Visible = True
        ' BringToFront keeps the panel above the controls that share its location.
        PanelDiyot.BringToFront()

    End Sub

    ' ===== AYAR - DIL MENUSUNU ACIYOR =====
    Private Sub ButtonAyarB4_Click(sender As Object, e As EventArgs)

        On Error Resume Next

        ' Menuyu gizle
        PanelAyar.Visible = False

        ' Paneli doldur - dile gore metin
        If gLang Then
            LabelDilTitle.Text = "DIL SECIMI"
            ButtonDilTR.Text = "TURKCE"
            ButtonDilEN.Text = "ENGLISH"
            ButtonDilKapat.Text = "KAPAT"
        Else
            LabelDilTitle.Text = "LANGUAGE"
            ButtonDilTR.Text = "TURKISH"
            ButtonDilEN.Text = "ENGLISH"
            ButtonDilKapat.Text = "CLOSE"
        End If
        ' Mevcut dile gore secili butonu isaretle
        If gLang Then
            ' The current language is marked with the same selected/unselected colour pair as the
            ' sound panel.
            ButtonDilTR.BackColor = Tema.AmberPasifZemin
            ButtonDilTR.ForeColor = Tema.AmberPasifYazi
            ButtonDilEN.BackColor = Tema.AmberEkranCerceve
            ButtonDilEN.ForeColor = Color.White
        Else
            ButtonDilTR.BackColor = Tema.AmberEkranCerceve
            ButtonDilTR.ForeColor = Color.White
            ButtonDilEN.BackColor = Tema.AmberPasifZemin
            ButtonDilEN.ForeColor = Tema.AmberPasifYazi
        End If

        ' Paneli goster
        PanelDil.Visible = True
        PanelDil.BringToFront()

    End Sub

    ' ===== AYAR - GUNCELLE: surum kontrolu =====
    Private Sub ButtonAyarB5_Click(sender As Object, e As EventArgs)
        ' This handler only delegates; the update check itself happens in CheckForUpdateSilently.
        CheckForUpdateSilently()
    End Sub

    ' Soket menusu acik mi
    Public Function SoketMenuAcikMi() As Boolean
        ' The socket menu counts as open while Button13 is visible, the same test Button3, Button4
        ' and Button11 use before closing it.
        Return Button13.Visible
    End Function

    ' Tum tooltip metinlerini dile gore (Türkçe/İngilizce) guncelle
    Public Sub GuncelleToolTipler()
        On Error Resume Next
        ' Button2 and Button9 share the screen-toggle tooltip, and Button10 and Button12 share
        ' "Settings".
        ToolTip1.SetToolTip(Button1, IIf(gLang, "Diyot ve kısa devre", "Diode and continuity"))
        ToolTip1.SetToolTip(Button2, IIf(gLang, "Büyük ekran / Küçük ekran geçişi", "Large screen / Small screen toggle"))
        ToolTip1.SetToolTip(Button3, IIf(gLang, "Volt modu", "Voltage mode"))
        ToolTip1.SetToolTip(Button4, IIf(gLang, "PCB Atlas - Tüm kart modellerini programla", "PCB Atlas - Program all card models"))
        ToolTip1.SetToolTip(Button5, IIf(gLang, "Dil Türkçe/İngilizce", "Language Turkish/English"))
        ToolTip1.SetToolTip(Button6, IIf(gLang, "Kademe", "Range"))
        ToolTip1.SetToolTip(Button11, IIf(gLang, "Bölgesel Hassas CIC", "Regional Precise CIC"))
        ToolTip1.SetToolTip(Button12, IIf(gLang, "Ayarlar", "Settings"))
        ToolTip1.SetToolTip(Button9, IIf(gLang, "Büyük ekran / Küçük ekran geçişi", "Large screen / Small screen toggle"))
        ToolTip1.SetToolTip(Button10, IIf(gLang, "Ayarlar", "Settings"))
        ' gBtnST may not exist, so its tooltip is set only when it does.
        If gBtnST IsNot Nothing Then
            ToolTip1.SetToolTip(gBtnST, IIf(gLang, "Soket Tester - iPhone model menüsünü aç", "Socket Tester - Open iPhone model menu"))
        End If
    End Sub

    ' Ana menu buton metinlerini dile gore guncelle
    Public Sub GuncelleAnaMenuMetinleri()
        On Error Resume Next
        ' All captions are rebuilt from gLang alone, so this can be called again after any
        ' language change.
        Button1.Text = If(gLang, "DIYOT MODU", "DIODE MODE")
        Button3.Text = If(gLang, "VOLTMETRE (Max:22V)", "VOLTMETER (Max:22V)")
        Button11.Text = If(gLang, "CIC MODU", "CIC MODE")
        If gBtnST IsNot Nothing Then
            gBtnST.Text = If(gLang, "IPH SOKET TESTER", "IPH SOCKET TESTER")
        End If
        ' The PCB ATLAS caption is the same in both languages.
        Button4.Text = "PCB ATLAS"
        ' Button2 gets the small-screen wording in either language, whatever Button9 last set it
        ' to.
        Button2.Text = If(gLang, "KÜÇÜK EKRAN", "SMALL SCREEN")
        Button12.Text = If(gLang, "AYARLAR", "SETTINGS")
    End Sub

End Class
