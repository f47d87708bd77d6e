' Turns meter readings that already sit in form labels into spoken WAV prompts on each Timer1
' tick, and switches the form between its main measuring view and the model-button mode.
' Timer1_Tick waits for DataReadyFlag, which is forced on in continuous reading (gSurekliOku),
' then branches on the mode text in Label3. Diode values come from Label8, volt values come from
' Label8 after a two-reading stability check, and other modes use Label5 with the unit letter
' taken from BufferIn(5). lastReadVal holds the last handled "mode|value" so a repeat stays silent
' unless reading is continuous. Count clips are four-digit names, 2000 higher for English (gLang
' False). The mode buttons send the "$MD" HID report, and ShowIphoneButtons toggles the model
' buttons and tears down the image viewer.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class Form1
    Inherits System.Windows.Forms.Form
#Region "Designer Bileşenleri"
#End Region

    ' Timer tick event - Label2 görünürlüğü kontrolü
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' Label2 görünürlüğünü kontrol et (500ms gecikme sonrası gizle)
        If gLabel2Timer >= 0 Then
            ' gLabel2Timer of -1 means no hide is pending, so resetting it stops this check on
            ' later ticks until it is armed again.
            Dim elapsed As TimeSpan = DateTime.Now - gLabel2StartTime
            If elapsed.TotalMilliseconds >= 500 Then
                gLabel2Timer = -1
                Label2.Visible = False
            End If
        End If

        ' On Error Resume Next applies only from here on, so the Label2 block above is not
        ' covered, while any error in the speech code below is skipped and execution continues
        ' with the next statement.
        On Error Resume Next
        ' In continuous reading the flag is raised on every tick, so a value keeps being spoken;
        ' otherwise the flag must be set elsewhere and is cleared below once the value is handled.
        If gSurekliOku And Not DataReadyFlag Then
            DataReadyFlag = True
        End If

        If DataReadyFlag Then
            ' DataProgress is True only while this tick handles a reading; each exit path below
            ' sets it back to False.
            DataProgress = True

            '==========================================
            'diyot, volt/ohm ölçme modu

            If Label3.Text = "DIODE" Or Label3.Text = "DIYOT" Then
                'diyot
                Dim okunanDeger As Long = 0
                ' lastReadVal holds text such as "DIODE|0550"; a match means the meter still shows
                ' what was last handled, so nothing plays.
                If Not gSurekliOku AndAlso (Label3.Text & "|" & Label8.Text) = lastReadVal Then
                    'ayni diyot degeri art arda
                    DataReadyFlag = False
                    DataProgress = False
                    Exit Sub
                End If
                ' OPEN plays nothing but still falls through to store lastReadVal, so a repeated
                ' OPEN is suppressed as well.
                If Label8.Text = "OPEN" Then
                    'Bağlı değil
                ElseIf Label8.Text = "0000" Or Label8.Text = "0" Then
                    'Kısa, problem yok
                    If gSound AndAlso Not gKaydetModu Then
                        ' The short-circuit prompt is also skipped in record mode (gKaydetModu).
                        SafePlay(Application.StartupPath + "\mp3\" + IIf(gLang, "kisa", "EnKsadvr") + ".wav")
                    End If
                ElseIf Not Label8.Text = "" Then
                    'Bağlı ve problemli
                    okunanDeger = Val(Label8.Text)
                    ' English clips sit 2000 above the Turkish ones: Label8 "550" gives 550 in
                    ' Turkish and 2550 in English.
                    If Not gLang Then okunanDeger += 2000
                    Dim tmpStr As String = ""
                    If okunanDeger < 10 Then
                        ' Padding to four digits builds the file name: 550 becomes "0550.wav" and
                        ' 7 becomes "0007.wav"; Trim removes the leading space Str puts before
                        ' positive numbers.
                        tmpStr = "000" + Trim(Str(okunanDeger))
                    ElseIf okunanDeger < 100 Then
                        tmpStr = "00" + Trim(Str(okunanDeger))
                    ElseIf okunanDeger < 1000 Then
                        tmpStr = "0" + Trim(Str(okunanDeger))
                    Else
                        tmpStr = Trim(Str(okunanDeger))
                    End If
                    If gSound AndAlso Not gKaydetModu Then
                        SafePlay(Application.StartupPath + "\mp3\" + tmpStr + ".wav")
                    End If
                End If
                ' Stored after every handled diode reading, short and OPEN included.
                lastReadVal = Label3.Text & "|" & Label8.Text
                If Not gSurekliOku Then
                    DataReadyFlag = False
                End If
                DataProgress = False
                Exit Sub
            ElseIf Label3.Text = "SHORT KILLER" Or Label3.Text = "CIC" Or _
                    Label3.Text = "BOLGESEL CIC" Or Label3.Text = "HASSAS CIC" Or _
                    Label3.Text = "PRECISE CIC" Or Label3.Text = "REGIONAL CIC" Then
                'tester
                DataReadyFlag = False
                ' Tester modes speak nothing here; the flags are only cleared so the next reading
                ' can be handled.
                DataProgress = False
                Exit Sub
            ElseIf Label3.Text = "VOLT" Then
                '----Ses çıkarma başlangıç-----------------
                If Val(Label8.Text) = 0 Then lastReadVal = ""

                ' Ust uste 2 kez gorulen okuma gecerlidir.
                If Label8.Text <> voltStableCandidate Then
                    ' A new value becomes the candidate with one hit and is not spoken yet;
                    ' "12.34" then "12.35" restarts the count, while "12.34" seen twice passes.
                    voltStableCandidate = Label8.Text
                    voltStableHits = 1
                    DataReadyFlag = False
                    DataProgress = False
                    Exit Sub
                End If
                voltStableHits += 1
                ' The counter must reach 2, that is, the same text on two handled ticks in a row,
                ' before anything is spoken.
                If voltStableHits < 2 Then
                    DataReadyFlag = False
                    DataProgress = False
                    Exit Sub
                End If

                ' Because a zero reading empties lastReadVal above, returning to the same voltage
                ' after reading 0 is spoken again.
                If Not gSurekliOku AndAlso (Label3.Text & "|" & Label8.Text) = lastReadVal Then
                    'ayni deger
                    DataReadyFlag = False
                    DataProgress = False
                    Exit Sub
                End If
                ' Empty and zero readings speak nothing but still update lastReadVal.
                If Not Label8.Text = "" AndAlso Val(Label8.Text) <> 0 Then


                    Dim isNegative As Boolean = Label8.Text.StartsWith("-")
                    If isNegative Then
                        Dim minusSnd As String = IIf(gLang, "eksi", "EnEksi")
                        If gSound Then
                            ' WaitToComplete blocks until each clip ends, so minus, number and
                            ' unit play in order, and the UI thread waits meanwhile.
                            My.Computer.Audio.Play(Application.StartupPath + "\mp3\" + minusSnd + ".wav", AudioPlayMode.WaitToComplete)
                        End If
                    End If

                    ' Normalizasyon: sayiyi 100 ile carp
                    Dim voltNormalized As Long = Math.Round(Math.Abs(Val(Label8.Text)) * 100)
                    If Not gLang Then voltNormalized += 10000

                    ' One clip per hundredth of a volt: "12.34" gives 1234, English adds 10000,
                    ' and the file number is 4000 higher, so 5234.wav in Turkish and 15234.wav in
                    ' English; "-3.3" plays minus, then 4330.wav in Turkish.
                    Dim degerSndFile As String = Application.StartupPath + "\mp3\" + Trim(Str(voltNormalized + 4000)) + ".wav"
                    If gSound Then My.Computer.Audio.Play(degerSndFile, AudioPlayMode.WaitToComplete)
                    Dim voltTxt As String = IIf(gLang, "volt", "EnVolt")
                    Dim voltSndFile As String = Application.StartupPath + "\mp3\" + voltTxt + ".wav"
                    If gSound Then My.Computer.Audio.Play(voltSndFile, AudioPlayMode.WaitToComplete)
                End If
                ' Stored whether or not anything was spoken, so the duplicate check compares
                ' against the last stable value.
                lastReadVal = Label3.Text & "|" & Label8.Text
                If Not gSurekliOku Then
                    DataReadyFlag = False
                End If
                DataProgress = False

                Exit Sub

                '----Ses çıkarma bitiş-----------------
            ElseIf Not gSurekliOku AndAlso (Label3.Text & "|" & Label5.Text) = lastReadVal Then
                'ayni deger
                DataReadyFlag = False
                DataProgress = False
                ' Label5 is emptied on this path and at the end of the tick, so each value written
                ' there is handled once.
                Label5.Text = ""
                Exit Sub
            Else
                ' Recorded before speaking, so a failure during playback still marks the value as
                ' handled.
                lastReadVal = Label3.Text & "|" & Label5.Text
            End If

            '----Ses çıkarma başlangıç-----------------
            Dim tmpval As Double
            Dim tmpint As Long
            ' A value without a point is spoken as one clip; one with a point is split into the
            ' integer part, a point sound and the fraction.
            If InStr(Label5.Text, ".") = 0 Then
                'nokta yok
                tmpval = Val(Label5.Text)
                ' CType rounds to the nearest whole number, with halves going to the even one.
                tmpint = CType(tmpval, Long)
                If tmpint = 0 Then
                    If Label3.Text = "DIODE" Or Label3.Text = "DIYOT" Then
                        'problem yok, kısa
                        If Label1.Text = "0000" Then
                            'seslendir
                            If Not gLang Then
                                If gSound Then SafePlay(Application.StartupPath + "\mp3\EnKsadvr.wav")
                            Else
                                If gSound Then SafePlay(Application.StartupPath + "\mp3\kisa.wav")
                            End If
                        End If
                    End If
                Else
                    'nokta yok ve 0 değil
                    If Not gLang Then tmpint += 2000
                    ' Same four-digit naming as the diode branch: Label5 "12" plays 0012.wav in
                    ' Turkish and 2012.wav in English.
                    If tmpint < 10 Then
                        If gSound Then SafePlay(Application.StartupPath + "\mp3\000" + Trim(Str(tmpint)) + ".wav")
                    ElseIf tmpint < 100 Then
                        If gSound Then SafePlay(Application.StartupPath + "\mp3\00" + Trim(Str(tmpint)) + ".wav")
                    ElseIf tmpint < 1000 Then
                        If gSound Then SafePlay(Application.StartupPath + "\mp3\0" + Trim(Str(tmpint)) + ".wav")
                    Else
                        If gSound Then SafePlay(Application.StartupPath + "\mp3\" + Trim(Str(tmpint)) + ".wav")
                    End If
                End If
            Else
                'nokta var
                Dim tmp() As String
                ' "4.07" splits into "4" and "07"; ".5" leaves tmp(0) empty, which Val reads as 0.
                tmp = Label5.Text.Split(".")
                Dim tmpintpre As Long = Val(tmp(0))
                Dim tmpintpost As Long = 0
                If tmp.Length > 1 Then tmpintpost = Val(tmp(1))

                tmpint = tmpintpre
                If tmpintpre = 0 And tmpintpost = 0 Then
                    If Label3.Text = "DIODE" Or Label3.Text = "DIYOT" Then
                        'problem yok, kısa
                        If Label1.Text = "0000" Then
                            'seslendir
                            If Not gLang Then
                                If gSound Then SafePlay(Application.StartupPath + "\mp3\EnKsadvr.wav")
                            Else
                                If gSound Then SafePlay(Application.StartupPath + "\mp3\kisa.wav")
                            End If
                        End If
                    End If
                Else
                    ' A new sequence object is made for each reading with a decimal point and
                    ' holds the parts spoken after the integer.
                    Dim sira As New PinSoundSequence(Nothing)
                    sira.Owner = Me
                    Dim ilkHane As Long = tmpintpre
                    If Not gLang Then ilkHane += 2000
                    ' The integer part plays at once and without padding: "12.5" plays 12.wav in
                    ' Turkish and 2012.wav in English.
                    If gSound Then SafePlay(Application.StartupPath + "\mp3\" + Trim(Str(ilkHane)) + ".wav")

                    ' The fraction is kept as a number, so "4.50" gives 50 while "4.5" gives 5.
                    sira.DecimalValue = tmpintpost
                    If Not gLang Then sira.DecimalValue += 2000
                    ' Zeros right after the point are kept: "4.07" is spoken 4, point, 0, 7.
                    If tmpintpost <> 0 Then sira.LeadingZeros = Len(tmp(1)) - Len(tmp(1).TrimStart("0"c))
                    sira.PointSound = IIf(gLang, "nokta", "EnNokta")
                    ' Both timers start now at 450 ms and 900 ms with Tick handlers on sira, so
                    ' after this method returns sira is reached only through those handlers.
                    sira.FirstTimer = New Timer
                    sira.FirstTimer.Interval = 450
                    AddHandler sira.FirstTimer.Tick, AddressOf sira.FirstTimer_Tick

                    sira.FirstTimer.Start()

                    sira.SecondTimer = New Timer
                    sira.SecondTimer.Interval = 900
                    AddHandler sira.SecondTimer.Tick, AddressOf sira.SecondTimer_Tick

                    sira.SecondTimer.Start()

                End If

            End If
            '----Ses çıkarma bitiş-----------------
            tmpval = Val(Label5.Text)
            ' The unit check reads the whole text again, so "0.5" counts as non-zero and gets a
            ' unit even though tmpint is 0.
            tmpint = CType(tmpval, Long)

            If Not tmpval = 0 Then
                If Label3.Text = "VOLT" Then
                    If Chr(BufferIn(5)) = "V" Or Chr(BufferIn(5)) = "W" Then
                        If Not gLang Then
                            If gSound Then SafePlay(Application.StartupPath + "\mp3\EnVolt.wav")
                        Else
                            If gSound Then SafePlay(Application.StartupPath + "\mp3\volt.wav")
                        End If
                    End If
                    If Chr(BufferIn(5)) = "m" Or Chr(BufferIn(5)) = "n" Then
                        If Not gLang Then
                            If gSound Then SafePlay(Application.StartupPath + "\mp3\EnMv.wav")
                        Else
                            If gSound Then SafePlay(Application.StartupPath + "\mp3\milivolt.wav")
                        End If
                    End If
                End If
                If Label3.Text = "OHM" Then
                    ' The unit comes from byte 5 of the raw input report, not from Label5: "R",
                    ' "K" and "M" pick ohm, kiloohm and megaohm, and any other byte plays no unit.
                    If Chr(BufferIn(5)) = "R" Then
                        If Not gLang Then
                            If gSound Then SafePlay(Application.StartupPath + "\mp3\Enohm.wav")
                        Else
                            If gSound Then SafePlay(Application.StartupPath + "\mp3\ohm.wav")
                        End If
                    End If
                    If Chr(BufferIn(5)) = "K" Then
                        If Not gLang Then
                            If gSound Then SafePlay(Application.StartupPath + "\mp3\EnKohm.wav")
                        Else
                            If gSound Then SafePlay(Application.StartupPath + "\mp3\kiloohm.wav")
                        End If
                    End If
                    If Chr(BufferIn(5)) = "M" Then
                        If Not gLang Then
                            If gSound Then SafePlay(Application.StartupPath + "\mp3\EnMohm.wav")
                        Else
                            If gSound Then SafePlay(Application.StartupPath + "\mp3\megaohm.wav")
                        End If
                    End If
                End If

            End If

            ' As in the other branches, the flag stays raised only in continuous reading.
            If Not gSurekliOku Then
                DataReadyFlag = False
            End If

            DataProgress = False
            Label5.Text = ""
        End If


    End Sub

    ' Esitlik hatasi bekleme suresi doldu: OnRead'deki DoEvents dongusu biter
    Private Sub Timer2_Tick(sender As Object, e As EventArgs) Handles Timer2.Tick
        ' This handler does not stop Timer2, so while it stays enabled the flag is set again on
        ' each interval.
        Timer2Stat = True
    End Sub

    ''' <summary>
    ''' Builds the same four-digit name as the tick handler, for example pin 23 gives "0023" in
    ''' Turkish and "2023" in English, and passes only the bare name to SafePlayPublic, not a folder
    ''' path and extension.
    ''' </summary>
    Public Sub SeslendirPinNumarasi(ByVal pinNo As Integer)
        ' Dil seçimine göre pin numarasını seslendirir
        On Error Resume Next
        If Not gSound Then Exit Sub

        Dim sesNo As Integer = pinNo
        If Not gLang Then sesNo += 2000  'ENG mode ise +2000

        ' 4 haneli yap
        Dim sesDosyaAdi As String = ""
        If sesNo < 10 Then
            sesDosyaAdi = "000" & sesNo.ToString()
        ElseIf sesNo < 100 Then
            sesDosyaAdi = "00" & sesNo.ToString()
        ElseIf sesNo < 1000 Then
            sesDosyaAdi = "0" & sesNo.ToString()
        Else
            sesDosyaAdi = sesNo.ToString()
        End If

        ' Sesi çal
        SafePlayPublic(sesDosyaAdi)
    End Sub

    ''' <summary>
    ''' Unlike the tick handler, it has no duplicate suppression and no record-mode check, so the
    ''' caller decides when a value is spoken.
    ''' </summary>
    Public Sub SeslendirDiyotDegeri(ByVal okunanDeger As String)
        ' Diyot değerini seslendirir
        ' okunanDeger: "0000", "OPEN", diyot değeri veya boş
        On Error Resume Next
        If Not gSound Then Exit Sub

        ' OPEN veya boş ise seslendirme
        If okunanDeger = "OPEN" OrElse okunanDeger = "" Then Exit Sub

        ' 0000 durumunda "kısa" seslendiriyoruz
        If okunanDeger = "0000" OrElse okunanDeger = "0" Then
            SafePlayPublic(IIf(gLang, "kisa", "EnKsadvr"))
            Exit Sub
        End If

        ' Diyot değeri okunduysa (1550 gibi) seslendir
        Dim sesNo As Long = CLng(Val(okunanDeger))

        ' ENG mode ise +2000
        If Not gLang Then sesNo = sesNo + 2000

        ' 4 haneli yap
        Dim sesDosyaAdi As String = ""
        ' "1550" plays 1550 in Turkish and 3550 in English; text that does not start with a number
        ' gives 0, so it plays 0000 or 2000 rather than the short prompt.
        If sesNo < 10 Then
            sesDosyaAdi = "000" & Trim(Str(sesNo))
        ElseIf sesNo < 100 Then
            sesDosyaAdi = "00" & Trim(Str(sesNo))
        ElseIf sesNo < 1000 Then
            sesDosyaAdi = "0" & Trim(Str(sesNo))
        Else
            sesDosyaAdi = Trim(Str(sesNo))
        End If

        ' Sesi çal
        SafePlayPublic(sesDosyaAdi)
    End Sub

    Public Sub SeslendirSonucVOBOX(ByVal uygunMu As Boolean)
        ' Dil seçimine göre sonuç bildirimi yapar
        ' uygunMu: True=Uygun (dogru/endogru), False=Değil (hatali/enhatali)
        On Error Resume Next
        If Not gSound Then Exit Sub

        ' Picks one of four clips: dogru or hatali in Turkish, endogru or enhatali in English.
        SafePlayPublic(IIf(uygunMu, IIf(gLang, "dogru", "endogru"), IIf(gLang, "hatali", "enhatali")))
    End Sub

    Public Sub GonderDiyotModuKomutu()
        ' Diyot modu komutunu gönderir
        If Not HidConnected Then Exit Sub

        ' Placed after the connection check, so the check itself still runs under normal error
        ' handling.
        On Error Resume Next

        ' The report has 0 in byte 0, the ASCII letters "$MD" in bytes 1 to 3, and zeros in bytes
        ' 4 to 13 so no bytes from an earlier command go out again.
        BufferOut(0) = &H0       ' byte
        BufferOut(1) = &H24      ' $
        BufferOut(2) = &H4D      ' M
        BufferOut(3) = &H44      ' D
        For i As Integer = 4 To 13
            BufferOut(i) = 0
        Next i
        HIDDLLInterface.hidWriteEx(VendorID, ProductID, BufferOut(0))

    End Sub

    Private Sub btnST_Click(sender As Object, e As EventArgs)
        On Error Resume Next
        ' gSMB is set True on both paths; Button1_Click later uses it to choose the lower panel
        ' position 481.
        gSMB = True
        If gSecPanel IsNot Nothing Then Me.Controls.Remove(gSecPanel) : gSecPanel = Nothing

        ' Button13's visibility stands for whether the model buttons are showing, so this click
        ' toggles that mode.
        If Button13.Visible Then
            gSelectedIphoneModel = ""
            ResetModelButtons()
            If gBtnST IsNot Nothing Then
                gBtnST.BackColor = Tema.AmberPasifZemin
                gBtnST.ForeColor = Tema.AmberPasifYazi
            End If
            ShowIphoneButtons(False)
            ApplyFormSize()
        Else
            gSelectedIphoneModel = ""
            ResetModelButtons()
            ShowIphoneButtons(True)
            GoToSTHome()

            ' Diyot moduna geç
            GonderDiyotModuKomutu()
        End If

    End Sub

    Private Sub AnaMenuIzgarasiniGoster(ByVal goster As Boolean)
        On Error Resume Next
        If gAnaMenuButonlari Is Nothing Then Exit Sub

        ' Buttons are matched by caption, so only a button whose text is exactly "S.T" stays
        ' visible.
        For Each btn As System.Windows.Forms.Button In gAnaMenuButonlari
            ' ST butonunu hariç tut
            If Not btn.Text = "S.T" Then
                btn.Visible = goster
            End If
        Next

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If Not HidConnected Then Exit Sub
        On Error Resume Next
        ' ShowIphoneButtons(False) already tears down an open image viewer, so the viewer block
        ' below runs only when the viewer is open while the model buttons are hidden.
        If Button13.Visible Then
            If gBtnST IsNot Nothing Then
                gBtnST.BackColor = Tema.AmberPasifZemin
                gBtnST.ForeColor = Tema.AmberPasifYazi
            End If
            ShowIphoneButtons(False)
            ApplyFormSize()
        End If
        ResetModelButtons()
        ' Görüntüleme sekmesi aciksa kapat
        If imgViewerPb IsNot Nothing Then
            ' The auto timer is stopped and disposed before the viewer controls are removed.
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
            If imgViewerPb.Image IsNot Nothing Then imgViewerPb.Image.Dispose()
            imgViewerPb = Nothing
            pinList.Clear()
            ' --- Kontrolleri normal yerlerine geri al ---
            PanelVoltKal.Location = New System.Drawing.Point(4, If(gSMB, 481, 176))
            PanelAyar.Location = New System.Drawing.Point(2, If(gSMB, 481, 176))
            PanelDiyot.Location = New System.Drawing.Point(4, If(gSMB, 481, 176))
            Dim baseYVal As Integer = If(gSMB, 650, 495)
            Dim kdBY As Integer = If(gSMB, 481, 176)

            ApplyFormSize()

            For Each ctrl As Control In Me.Controls
            Next
            Label1.Visible = True
            Label3.Visible = True
            Label6.Visible = True
            Label8.Visible = True
            Label8.Location = New System.Drawing.Point(4, 25)

            Me.Invalidate()
            Me.Refresh()
        End If
        ' Any secondary panel is removed whether or not the viewer was open.
        If gSecPanel IsNot Nothing Then Me.Controls.Remove(gSecPanel) : gSecPanel = Nothing
        ApplyFormSize()
        Me.Invalidate()
        Me.Refresh()

        On Error Resume Next

        ' This sends the same "$MD" command as GonderDiyotModuKomutu, with bytes 4 to 13 zeroed.
        BufferOut(0) = 0 'byte
        BufferOut(1) = &H24 '$
        BufferOut(2) = &H4D 'm  
        BufferOut(3) = &H44 'd
        BufferOut(4) = 0
        BufferOut(5) = 0
        'Önceki modun bytelarını temizle
        BufferOut(6) = 0
        BufferOut(7) = 0
        BufferOut(8) = 0
        BufferOut(9) = 0
        BufferOut(10) = 0
        BufferOut(11) = 0
        BufferOut(12) = 0
        BufferOut(13) = 0
        HIDDLLInterface.hidWriteEx(VendorID, ProductID, BufferOut(0))
        SafePlay(Application.StartupPath + "\mp3\" + _
                             "click.wav")
        ' ghold is cleared after the mode command and click sound.
        ghold = False
    End Sub

    Private Sub ShowIphoneButtons(ByVal visible As Boolean)
        ' Captured before any change so the panels below move only when the visibility really
        ' changes.
        Dim wasVisible As Boolean = Button13.Visible

        ' Tüm iPhone butonlarını görünür/gizli yap
        ResetModelButtons()

        ' Leaving model mode also ends record mode and reapplies its view before the buttons are
        ' hidden.
        If Not visible AndAlso gKaydetModu Then
            gKaydetModu = False
            ApplyProgramlaGorunum()
        End If

        ' Button13 through Button48, 36 buttons, share one visibility; Button13 is the one other
        ' code checks to see if the mode is on.
        Button13.Visible = visible
        Button14.Visible = visible
        Button15.Visible = visible
        Button16.Visible = visible
        Button17.Visible = visible
        Button18.Visible = visible
        Button19.Visible = visible
        Button20.Visible = visible
        Button21.Visible = visible
        Button22.Visible = visible
        Button23.Visible = visible
        Button24.Visible = visible
        Button25.Visible = visible
        Button26.Visible = visible
        Button27.Visible = visible
        Button28.Visible = visible
        Button29.Visible = visible
        Button30.Visible = visible
        Button31.Visible = visible
        Button32.Visible = visible
        Button33.Visible = visible
        Button34.Visible = visible
        Button35.Visible = visible
        Button36.Visible = visible
        Button37.Visible = visible
        Button38.Visible = visible
        Button39.Visible = visible
        Button40.Visible = visible
        Button41.Visible = visible
        Button42.Visible = visible
        Button43.Visible = visible
        Button44.Visible = visible
        Button45.Visible = visible
        Button46.Visible = visible
        Button47.Visible = visible
        Button48.Visible = visible

        ' --- Kart modu kapatıldığında yardımcı kontrollerini temizle ---
        If Not visible Then

            If imgViewerPb IsNot Nothing Then
                ' Placed inside the If, but once reached it stays in effect for the rest of this
                ' method.
                On Error Resume Next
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
                If imgViewerPb.Image IsNot Nothing Then imgViewerPb.Image.Dispose()
                imgViewerPb = Nothing
                pinList.Clear()
                Label1.Visible = True
                Label3.Visible = True
                Label6.Visible = True
                Label8.Visible = True
                Label8.Location = New System.Drawing.Point(4, 25)
                ApplyFormSize()
            End If
        End If
        If gSecPanel IsNot Nothing Then Me.Controls.Remove(gSecPanel) : gSecPanel = Nothing

        ' Y 481 puts the three panels below the model buttons; Y 176 is the position without them.
        Dim panelY As Integer = If(visible, 481, 176)
        If wasVisible <> visible Then
            PanelVoltKal.Location = New System.Drawing.Point(4, panelY)
            PanelAyar.Location = New System.Drawing.Point(2, panelY)
            PanelDiyot.Location = New System.Drawing.Point(4, panelY)
            ApplyFormSize()
            Me.Invalidate()
            Me.Refresh()
        End If

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' KÜÇÜK EKRAN: gizli Button9 ile ayni is ($MK ve baslik degisimi)
        Button9_Click(sender, e)
    End Sub

End Class
