' Processes one HID input report from the measuring device and reflects it on the form. OnRead
' reads the report into BufferIn, tracks the OLC button press, then dispatches on the record type
' byte BufferIn(2): "Y" calibration offsets, "N" serial number, "M" mode change, "4"/"5" sound and
' screen triggers, and "1" volt, "2" diode, "3" CIC, "8" short-killer measurements. Each record
' updates labels and shared flags such as DataReadyFlag, gLang, gCICOL and gTabanX100.
' SelectColorButton highlights the mode button for a key. The "Y", "N" and "M" records exit early,
' so the language byte and the overlay are handled only for the other records.
Imports System.Windows.Forms
Imports System.Drawing.Text
Imports System.Drawing
Imports System.Resources
Imports System.IO.Ports
Imports System.Threading.Thread
Imports System.Math
Imports Microsoft.VisualBasic
Imports System.Security.Cryptography
Imports Microsoft.Win32

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs once per incoming report and acts only when hidRead reports success. Byte 2 is the
    ''' record type, byte 3 is the language flag, byte 5 is a subtype or unit letter and bytes 6 to
    ''' 13 hold an 8-character value.
    ''' </summary>
    Public Sub OnRead(ByVal pHandle As Integer)
        ' Any runtime error, such as a control access failure, moves on to the next statement, so
        ' a report can leave the display partly updated instead of throwing.
        On Error Resume Next
        If hidRead(pHandle, BufferIn(0)) Then

            ' A value of 49 (ASCII "1") in the byte at BufferInSize means the OLC button is held.
            If BufferIn(BufferInSize) = 49 Then
                ' Edge detection: the event fires only on the 0-to-1 change, so holding the button
                ' does not repeat it. For button bytes 0, 49, 49, 0, 49 the event fires on the
                ' second and fifth reports.
                If lastOlcButonState = 0 Then ' Sadece basılma anında
                    RaiseEvent OlcButonBasildi()

                    ' Görsel gösterici açık ise OLC'ye basılınca kapat
                    If imgViewerOlc IsNot Nothing AndAlso imgViewerOlc.Visible AndAlso imgViewerOlc.Enabled Then
                        ImgOlc_Click(Nothing, Nothing)
                    End If
                End If
                lastOlcButonState = 1
            Else
                lastOlcButonState = 0
            End If


            If Chr(BufferIn(2)) = "Y" Then 'DC OFFSET
                Dim byte_VoltOffset, byte_DiyotOffset, byte_TabanX100, i As Integer
                byte_VoltOffset = BufferIn(3)
                byte_DiyotOffset = BufferIn(4)
                ' Reads the byte as a signed value: 250 becomes 250-256 = -6, and 100 stays 100.
                gVoltOffset = IIf(byte_VoltOffset > 127, byte_VoltOffset - 256, byte_VoltOffset)
                gDiyotOffset = IIf(byte_DiyotOffset > 127, byte_DiyotOffset - 256, byte_DiyotOffset)

                'TABAN CALIBRASYON
                byte_TabanX100 = BufferIn(5)
                ' A value outside 50 to 150 is ignored, and the previous gTabanX100 stays in
                ' force.
                If byte_TabanX100 >= 50 AndAlso byte_TabanX100 <= 150 Then gTabanX100 = byte_TabanX100
                ' Leaving here skips the language byte and the overlay update for calibration
                ' records.
                Exit Sub
            End If

            If Chr(BufferIn(2)) = "N" Then 'Seri Numarası Al
                Dim strReceivedSN As String = ""
                Dim asciiValue As Integer
                ' Bytes 3 to 7 give up to five characters. Non-printable bytes are dropped, so
                ' bytes "A","B",0,"1","2" produce "AB12".
                For i As Integer = 3 To 7
                    asciiValue = BufferIn(i)
                    If asciiValue >= 32 And asciiValue <= 126 Then
                        strReceivedSN += Chr(asciiValue)
                    End If
                Next
                gReceivedSN = strReceivedSN
                ' This is the byte that the mode "0" branch below checks. Until an "N" record
                ' arrives, it keeps whatever value it had before.
                gCihazAktivasyonByte = BufferIn(8)
                Me.Text = "Vo-Box v2.2 (" & gReceivedSN & ")"
                Label3.Text = "(" & gReceivedSN & ")"
                ' Seri numarası alındığında lisans kontrolü yap
                CheckLicenseSilent()
                ' Araçları bir kez güncelle ve getir
                If Not gAutoUploadDone Then
                    gAutoUploadDone = True
                    CheckAndUploadIfChanged()
                    SunucuyaKartlariTazele()
                End If
                Exit Sub
            End If
            'AKTİF BUTTON SECİMİ
            SelectColorButton(Chr(BufferIn(2)))

            'ESİTLİK
            If Chr(BufferIn(2)) = "0" Then
                ' Subtype "L" shows the four characters in bytes 6 to 9 and clears the other value
                ' labels.
                If Chr(BufferIn(5)) = "L" Then
                    Label6.Text = Chr(BufferIn(6)) & Chr(BufferIn(7)) & Chr(BufferIn(8)) & Chr(BufferIn(9))
                    Label1.Text = "MODE"
                    Label3.Text = ""
                    Label4.Text = ""
                    Label7.Text = ""
                End If
                If Chr(BufferIn(5)) = "E" Then
                    DataReadyFlag = False
                    Label6.Text = Chr(BufferIn(6)) & Chr(BufferIn(7)) & Chr(BufferIn(8)) & Chr(BufferIn(9))
                    If gLang = False Then
                        If gSound Then SafePlay(Application.StartupPath & "\mp3\EnYnlsKonum.wav")
                        Label1.Text = "Error"
                    Else
                        If gSound Then SafePlay(Application.StartupPath & "\mp3\ynlskonum.wav")
                        Label1.Text = "Hata"
                    End If
                    ' Waits about four seconds while pumping messages. Timer2Stat is set outside
                    ' this method. Because DoEvents runs during the wait, other handlers,
                    ' including further OnRead calls, can run re-entrantly.
                    Timer2.Interval = 4000
                    Timer2.Enabled = True
                    While (Timer2Stat = False)
                        Application.DoEvents()
                    End While
                    ' Resetting the flag and stopping the timer lets the next error wait start
                    ' from the beginning.
                    Timer2Stat = False
                    Timer2.Enabled = False
                End If
            End If

            'MODE
            If Chr(BufferIn(2)) = "M" Then
                ' Device mode digits do not match the button keys: "1" selects key "2" (diode),
                ' "2" selects "1" (volt), "3" selects "3", "4" selects "5" and "5" selects "8".
                Select Case Chr(BufferIn(5))
                    Case "0"
                        ' With no mode, all six mode buttons are painted passive, including
                        ' Button4 and Button12, which SelectColorButton never touches.
                        Button1.BackColor = Tema.AmberPasifZemin
                        Button1.ForeColor = Tema.AmberPasifYazi
                        Button2.BackColor = Tema.AmberPasifZemin
                        Button2.ForeColor = Tema.AmberPasifYazi
                        Button3.BackColor = Tema.AmberPasifZemin
                        Button3.ForeColor = Tema.AmberPasifYazi
                        Button4.BackColor = Tema.AmberPasifZemin
                        Button4.ForeColor = Tema.AmberPasifYazi
                        Button11.BackColor = Tema.AmberPasifZemin
                        Button11.ForeColor = Tema.AmberPasifYazi
                        Button12.BackColor = Tema.AmberPasifZemin
                        Button12.ForeColor = Tema.AmberPasifYazi
                        gSHK = False
                        Label1.Text = ""
                        Label3.Text = ""
                        Label4.Text = ""
                        Label6.Text = ""
                        Label7.Text = ""
                        If gLang Then Label8.Text = "Mod Secin" Else Label8.Text = "Select Mode"

                        ' *** LİSANS KONTROLÜ ***
                        If gCihazAktivasyonByte = 0 Then
                            HidConnected = False
                            If gLang Then
                                Label2.Text = "Satıcınızla irtibata geçin"
                            Else
                                Label2.Text = "Contact your dealer"
                            End If
                            Label2.ForeColor = Color.Red
                            Label2.Visible = True
                            Label2.BringToFront()

                            ' Sadece ilk kez göster
                            If Not gLisansUyariGosterildi Then
                                gLisansUyariGosterildi = True
                                MsgBox(IIf(gLang,
                   "Bu cihazın aktivasyonu iptal edilmiş." & vbCrLf & vbCrLf &
                   "Lütfen satıcınız ile irtibata geçin.",
                   "This device's activation has been revoked." & vbCrLf & vbCrLf &
                   "Please contact your dealer."), MsgBoxStyle.Exclamation, "VOBOX - LİSANS")
                            End If
                        End If
                        ' *** LİSANS KONTROLÜ SONU ***
                    Case "1" : SelectColorButton("2")
                        ' With gSMB set, the diode mode shows "OPEN" instead of the diode name.
                        If gSMB Then
                            Label8.Text = "OPEN" : Label4.Text = ""
                        ElseIf gLang Then
                            Label8.Text = "DIYOT"
                        Else
                            Label8.Text = "DIODE"
                        End If
                    Case "2" : SelectColorButton("1")
                        If gLang Then Label8.Text = "VOLT" Else Label8.Text = "VOLT"
                    Case "3" : SelectColorButton("3")
                        If gLang Then Label8.Text = "CIC" Else Label8.Text = "CIC"
                    Case "4" : SelectColorButton("5")
                        If gLang Then Label8.Text = "K.EKRAN" Else Label8.Text = "S.SCREEN"
                    Case "5" : SelectColorButton("8")
                        If gLang Then Label8.Text = "SHK" Else Label8.Text = "SHK"

                End Select : Exit Sub



            End If


            'PC SES/K.EKRAN TETIK
            If Chr(BufferIn(2)) = "4" Then
                ' Sound trigger: byte 4 equal to "1" shows on; any other value shows off.
                Label6.Text = ""
                If gLang Then
                    Label3.Text = "SES"
                    If Chr(BufferIn(4)) = "1" Then Label1.Text = "AÇIK" Else Label1.Text = "KAPA"
                Else
                    Label3.Text = "SOUND"
                    If Chr(BufferIn(4)) = "1" Then Label1.Text = "ON" Else Label1.Text = "OFF"
                End If
                Label4.Text = "-"
                DataReadyFlag = False
            ElseIf Chr(BufferIn(2)) = "5" Then 'PC K.EKRAN TETIK
                Label6.Text = ""
                ' In a screen trigger, byte 4 picks the unit: "D" mV, "V" volts, "C" none, and "K"
                ' clears the value. Any other letter takes bytes 6 to 13 as the value to show.
                If Chr(BufferIn(4)) = "D" Then
                    If gLang Then Label3.Text = "K.EKRAN" Else Label3.Text = "S.SCREEN"
                    Label4.Text = "mV"
                ElseIf Chr(BufferIn(4)) = "V" Then
                    If gLang Then Label3.Text = "K.EKRAN" Else Label3.Text = "S.SCREEN"
                    Label4.Text = "V"
                ElseIf Chr(BufferIn(4)) = "C" Then
                    If gLang Then Label3.Text = "K.EKRAN" Else Label3.Text = "S.SCREEN"
                    Label4.Text = " "
                ElseIf Chr(BufferIn(4)) = "K" Then
                    If gLang Then Label3.Text = "K.EKRAN" Else Label3.Text = "S.SCREEN"
                    Label1.Text = "----"
                    Label4.Text = " "
                    Label7.Text = " "
                    DataReadyFlag = False
                Else
                    Dim strDisplayData As String
                    strDisplayData = Chr(BufferIn(6)) & Chr(BufferIn(7)) & Chr(BufferIn(8)) & Chr(BufferIn(9)) & Chr(BufferIn(10)) & Chr(BufferIn(11)) & Chr(BufferIn(12)) & Chr(BufferIn(13))
                    If Chr(BufferIn(2)) <> "8" Then Label1.Text = strDisplayData
                    Label7.Text = " "
                    If Chr(BufferIn(2)) <> "8" Then DataReadyFlag = True
                    ' Label5 mirrors the main value only while DataProgress is False.
                    If DataProgress = False Then Label5.Text = Label1.Text
                End If

            Else
                'CIHAZDAN BİLGİ
                If ghold = False Then

                    If Chr(BufferIn(2)) = "0" Then
                    Else

                        Dim strDisplayData As String = Chr(BufferIn(6)) & Chr(BufferIn(7)) & Chr(BufferIn(8)) & Chr(BufferIn(9)) & Chr(BufferIn(10)) & Chr(BufferIn(11)) & Chr(BufferIn(12)) & Chr(BufferIn(13))
                        If Chr(BufferIn(2)) <> "8" Then Label1.Text = strDisplayData

                        '"OPEN." GÖSTERİM
                        If Chr(BufferIn(2)) = "2" Then
                            Label6.Text = ""
                            ' Val parses the leading number, and the Long conversion rounds it. A
                            ' diode text of "1450" gives 1450, which is above 1400 and is shown as
                            ' "OPEN.".
                            Dim myValue As Double = Val(Label1.Text)
                            Dim myValue2 As Long = myValue
                            If myValue2 > 1400 Then
                                Label1.Text = "OPEN."
                                DataReadyFlag = False
                            Else
                                If Chr(BufferIn(2)) <> "8" Then DataReadyFlag = True
                            End If
                        ElseIf Chr(BufferIn(2)) = "8" Then
                        Else
                            DataReadyFlag = True
                        End If

                        '"OPEN." GÖSTERİM
                        If Chr(BufferIn(2)) = "1" Then
                            Label6.Text = ""
                            Dim myValue As Double = Val(Label1.Text)
                            Dim myValue2 As Long = myValue
                            ' The volt open limit is inclusive: 22800 shows "OPEN." and clears
                            ' DataReadyFlag, while 22799 marks the data ready.
                            If myValue2 >= 22800 Then
                                Label1.Text = "OPEN."
                                DataReadyFlag = False
                            Else
                                DataReadyFlag = True
                            End If
                        Else
                            DataReadyFlag = True

                        End If
                        If DataProgress = False Then Label5.Text = Label1.Text
                    End If
                End If
            End If

            ' Byte 3 equal to "E" switches the interface to English (gLang False). Any other value
            ' switches it to Turkish. This runs for every record that gets this far.
            If Chr(BufferIn(3)) = "E" Then
                gLang = False
                Button5.Text = "TUR"
                ButtonAyarB4.Text = "Lang" & vbCrLf & "ENG"
                ButtonAyarDiyotKal.Text = "DIODE" & vbCrLf & "CALIBRATION"
                ButtonAyarVoltKal.Text = "VOLT" & vbCrLf & "CALIBRATION"
                ButtonAyarOkumaModu.Text = "SOUND" & vbCrLf & "SETTINGS"
                ToolTip1.SetToolTip(Button10, "Settings")
                ToolTip1.SetToolTip(Button12, "Settings")
            Else
                gLang = True
                Button5.Text = "ENG"
                ButtonAyarB4.Text = "Dil" & vbCrLf & "TR / EN"
                ButtonAyarDiyotKal.Text = "DIYOT" & vbCrLf & "KALIBRASYON"
                ButtonAyarVoltKal.Text = "VOLT" & vbCrLf & "KALIBRASYON"
                ButtonAyarOkumaModu.Text = "SES" & vbCrLf & "AYARLARI"
                ToolTip1.SetToolTip(Button10, "Ayarlar")
                ToolTip1.SetToolTip(Button12, "Ayarlar")
            End If

#Region "MODE5SHK"

            ' The short-killer layout is reapplied on every such record. Voltage goes in Label8 at
            ' (4,32) and current goes in Label6 at (4,84).
            If Chr(BufferIn(2)) = "8" Then
                Label3.Text = "SHORT KILLER"
                Label2.Visible = False
                Label4.Visible = False
                Label5.Visible = False
                Label7.Visible = False
                Label1.Visible = False
                Label8.Visible = True
                Label8.Location = New Point(4, 32)
                Label6.Font = fontMed
                Label6.Location = New Point(4, 84)
                Label6.Size = New Size(400, 32)
                ' "V" means a positive voltage and "W" a negative one. The magnitude is formatted
                ' to two decimals and any comma decimal separator becomes a dot. With "W" and
                ' "3.456" the label reads "-3.46 V".
                If Chr(BufferIn(5)) = "V" Or Chr(BufferIn(5)) = "W" Then
                    Dim strDisplayData As String = Chr(BufferIn(6)) & Chr(BufferIn(7)) & Chr(BufferIn(8)) & Chr(BufferIn(9)) & Chr(BufferIn(10)) & Chr(BufferIn(11)) & Chr(BufferIn(12)) & Chr(BufferIn(13))
                    Dim dbClearShortVoltage As Double = Val(strDisplayData)
                    Dim voltIsareti As String = ""
                    If Chr(BufferIn(5)) = "W" Then voltIsareti = "-"
                    Label8.Text = voltIsareti & Replace(Format(Math.Abs(dbClearShortVoltage), "0.00"), ",", ".") & " V"
                End If
                If Chr(BufferIn(5)) = "A" Then
                    Dim StrClearShortCurrent As String = ""
                    ' Zero bytes are skipped, so a value padded with nulls still parses.
                    For i As Integer = 6 To 13
                        If BufferIn(i) > 0 Then StrClearShortCurrent += Chr(BufferIn(i))
                    Next i
                    Dim dbClearShortCurrent As Double = Val(StrClearShortCurrent)
                    ' Current is capped at 9.99, so a reading of 12.5 shows "9.99 A".
                    If Math.Abs(dbClearShortCurrent) > 9.99 Then dbClearShortCurrent = 9.99
                    Label6.Text = Replace(Format(Math.Abs(dbClearShortCurrent), "0.00"), ",", ".") & " A"
                End If
            End If

#End Region

#Region "MODE1VOLT"

            'FILTER DIŞI VOLT KOLERİ 
            If Chr(BufferIn(2)) = "1" Then
                Label3.Text = "VOLT"
                Label2.Visible = False
                Label1.Visible = False
                Label4.Visible = False
                Label7.Visible = False
                ' The comparison is by reference, so once Label6 already uses fontMed (set here,
                ' by the SHK branch or by the CIC branch) the layout block is skipped and the
                ' earlier positions stay. Label8 is moved to y=25 unless it sits at y=44.
                If Label6.Font IsNot fontMed Then
                    Label8.Visible = True
                    If Label8.Location.Y <> 44 Then Label8.Location = New Point(4, 25)
                    Label6.Visible = True
                    Label6.Font = fontMed
                    Label6.Location = New Point(4, 85)
                    Label6.Size = New Size(400, 46)
                End If

                Dim strDisplayData As String = Chr(BufferIn(6)) & Chr(BufferIn(7)) & Chr(BufferIn(8)) & Chr(BufferIn(9)) & Chr(BufferIn(10)) & Chr(BufferIn(11)) & Chr(BufferIn(12)) & Chr(BufferIn(13))
                ' Null bytes become spaces and are trimmed, so Val sees only the number text.
                Dim strDisplayDataTrimmed As String = strDisplayData.Replace(Chr(0), " ").Trim

                'MİLİVOLT
                If Chr(BufferIn(5)) = "m" Or Chr(BufferIn(5)) = "n" Then
                    Label8.Text = Replace(Format(Val(strDisplayDataTrimmed), "0"), ",", ".")
                    Label6.Text = "mV"
                End If

                'VOLT
                If Chr(BufferIn(5)) = "V" Or Chr(BufferIn(5)) = "W" Then
                    Dim voltIsareti As String = ""
                    If Chr(BufferIn(5)) = "W" Then voltIsareti = "-"
                    Label8.Text = voltIsareti & Replace(Format(Math.Abs(Val(strDisplayDataTrimmed)), "0.00"), ",", ".")
                    Label6.Text = "V"
                End If

            End If

#End Region

#Region "MODE2DIYOT"
            'FİLTER DIŞI DİYOT KOLERİ
            If Chr(BufferIn(2)) = "2" Then

                ' Byte 3 equal to "E" selects the English caption, matching the language rule
                ' above.
                If Chr(BufferIn(3)) = "E" Then
                    Label3.Text = "DIODE"
                    Label2.Visible = False
                Else
                    Label3.Text = "DIYOT"
                End If
                Label1.Visible = False
                Label4.Visible = False
                Label7.Visible = False
                If Label6.Font IsNot fontMed Then
                    Label8.Visible = True
                    If Label8.Location.Y <> 44 Then Label8.Location = New Point(4, 25)
                    Label6.Visible = True
                    Label6.Font = fontMed
                    Label6.Location = New Point(4, 85)
                    Label6.Size = New Size(400, 46)
                End If

                Dim strDisplayData As String = Chr(BufferIn(6)) & Chr(BufferIn(7)) & Chr(BufferIn(8)) & Chr(BufferIn(9)) & Chr(BufferIn(10)) & Chr(BufferIn(11)) & Chr(BufferIn(12)) & Chr(BufferIn(13))
                ' Readings of 1500 or more, or the text "9999", show "OPEN" without a trailing
                ' dot. Zero shows "0000", and other values lose their padding, so "0512" becomes
                ' "512".
                If Val(strDisplayData) >= 1500 Or strDisplayData.Trim = "9999" Then
                    strDisplayData = "OPEN"
                Else
                    Dim myValue2 As Long = Val(strDisplayData)
                    If myValue2 = 0 Then
                        strDisplayData = "0000"
                    Else
                        strDisplayData = myValue2
                    End If
                End If
                ' The labels are reassigned only when the value changes, so a repeated reading
                ' leaves them untouched.
                If Label8.Text <> strDisplayData Then
                    Label8.Text = strDisplayData
                    Label6.Text = "mV"
                End If
            End If
#End Region

#Region "MODE3CIC"
            'CIC-2
            If Chr(BufferIn(2)) = "3" Then
                If gCIC2 Then
                    If gLang Then Label3.Text = "BOLGESEL CIC" Else Label3.Text = "REGIONAL CIC"
                    Label2.Visible = False
                Else
                    If gLang Then Label3.Text = "BOLGESEL CIC" Else Label3.Text = "REGIONAL CIC"
                    Label2.Visible = False
                End If
                Label1.Visible = False
                Label4.Visible = False
                Label5.Visible = False
                Label7.Visible = False
                Label8.Visible = True
                If Label8.Location.Y <> 44 Then Label8.Location = New Point(4, 25)
                Label6.Visible = True
                If Label6.Font IsNot fontMed Then
                    Label6.Font = fontMed
                    Label6.Location = New Point(4, 85)
                    Label6.Size = New Size(400, 46)
                End If
                ' Subtype "F" marks an open circuit: gCICOL is set and the bars drop to zero.
                If Chr(BufferIn(5)) = "F" Then
                    gCICOL = True
                    If Label8.Text <> "OPEN." Then Label8.Text = "OPEN."
                    If Label6.Text <> "" Then Label6.Text = ""
                    UpdateCICBars(0)
                Else
                    gCICOL = False
                    Dim strDisplayData As String = Chr(BufferIn(6)) & Chr(BufferIn(7)) & Chr(BufferIn(8)) & Chr(BufferIn(9)) & Chr(BufferIn(10)) & Chr(BufferIn(11)) & Chr(BufferIn(12)) & Chr(BufferIn(13))
                    ' Byte 14 is the raw level (0 to 255) that drives the bars. The text in bytes
                    ' 6 to 13 is only displayed.
                    Dim nRawVal As Integer = BufferIn(14)
                    ' When the text contains "CAL", a calibrate prompt in the current language
                    ' replaces the reading and the bars are zeroed.
                    If strDisplayData.Contains("CAL") Then
                        Dim strC As String = IIf(gLang, "KALİBRE", "CALIBRATE")
                        If Label8.Text <> strC Then Label8.Text = strC
                        If Label6.Text <> "" Then Label6.Text = ""
                        UpdateCICBars(0)
                    Else
                        Dim cleanVal As String = strDisplayData.Trim()
                        If Label8.Text <> cleanVal Then Label8.Text = cleanVal
                        If Label6.Text <> "" Then Label6.Text = ""
                        If cleanVal = "OPEN" Then
                            UpdateCICBars(0)
                        Else
                            UpdateCICBars(nRawVal)
                        End If
                    End If
                End If
            End If
            ' Any record other than CIC hides the bars, so they appear only while CIC data keeps
            ' arriving.
            If Chr(BufferIn(2)) <> "3" Then
                HideCICBars()
            End If
#End Region

            ' The overlay receives the same value and unit text as Label8 and Label6 at the end of
            ' each record that gets this far.
            If overlayForm IsNot Nothing AndAlso Not overlayForm.IsDisposed Then
                overlayForm.UpdateDisplay(Label8.Text, Label6.Text)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Cihazin kayit anahtarina gore mod butonunu Amber aktif renge boyar, digerlerini pasif yapar.
    ''' "2" diyot, "1" volt, "3" CIC, "5" kucuk ekran; "8" (SHK) butonsuz; baska anahtar dokunmaz.
    ''' </summary>
    Private Sub SelectColorButton(ByVal key As String)
        ' Mapping: "2" is Button1 (diode), "1" is Button3 (volt), "3" is Button11 (CIC) and "5" is
        ' Button2 (small screen).
        Dim aktifBtn As Button
        Select Case key
            Case "2" : aktifBtn = Button1
            Case "1" : aktifBtn = Button3
            Case "3" : aktifBtn = Button11
            Case "5" : aktifBtn = Button2
            ' Short killer has no button, so a Nothing target paints all four buttons passive.
            Case "8" : aktifBtn = Nothing
            Case Else : Exit Sub
        End Select
        ' Only these four buttons are repainted. Button4 and Button12 keep their current colours.
        For Each btn As Button In {Button1, Button3, Button11, Button2}
            ' The check is by reference: exactly the matched button gets the active colours and
            ' every other button gets the passive ones.
            btn.BackColor = If(btn Is aktifBtn, Tema.AmberAktifZemin, Tema.AmberPasifZemin)
            btn.ForeColor = If(btn Is aktifBtn, Tema.AmberAktifYazi, Tema.AmberPasifYazi)
        Next
    End Sub

End Class
