' J4, J5, J6, J7, J15 and the equality-error hold, through the stand-in meter (stubs/mcHID): reports
' go in as lines of the VOBOX_HID_IN file, written reports come back as lines of VOBOX_HID_OUT.
Public Class Form1Tests
    ''' <summary>
    ''' Folder of the test assembly, where the two report files live.
    ''' </summary>
    Shared ReadOnly Klasor As String = Path.GetDirectoryName(GetType(Form1Tests).Assembly.Location)
    Shared ReadOnly Giris As String = Path.Combine(Klasor, "form1-hid.in")
    Shared ReadOnly Cikis As String = Path.Combine(Klasor, "form1-hid.out")

    ' Main form with the meter attached anew (empty out file).
    Shared Function Takili() As WindowsApplication5.Form1
        Dim f = WindowsApplication5.My.MyProject.Forms.Form1
        ' The driver module reads both variables on every poll. They must be set before the form
        ' is shown.
        Environment.SetEnvironmentVariable("VOBOX_HID_IN", Giris)
        Environment.SetEnvironmentVariable("VOBOX_HID_OUT", Cikis)
        ' Removing the input file makes the driver see the meter as detached. The wait result is
        ' not asserted, since the label may already show it.
        File.Delete(Giris)
        f.Show()
        Ui.PumpUntil(Function() f.Label2.Text = "Cihaz yok!", 3000)
        ' The output file is removed while detached, so SonYazilan sees only what is written from
        ' this attach on.
        File.Delete(Cikis)
        ' An empty file is enough to count as attached. The driver resets its read offset and
        ' queue on plug, so only lines written later are delivered.
        File.WriteAllText(Giris, "")
        Assert.True(Ui.PumpUntil(Function() f.Label2.Text = "Baglandi", 3000))
        Return f
    End Function

    ' One report: [2] type, [3] 'T' (Turkish), [4], [5], [6..13] text.
    Shared Sub Besle(tip As Char, b4 As Byte, b5 As Char, metin As String, kosul As Func(Of Boolean))
        ' Six header bytes, eight space-padded text bytes and two zeros make the 16-byte input
        ' report. Text longer than eight characters would make the line longer, and the driver
        ' keeps only its first 16 bytes.
        Dim b As New List(Of Byte) From {0, 0, AscW(tip), AscW("T"c), b4, AscW(b5)}
        b.AddRange(Text.Encoding.ASCII.GetBytes(metin.PadRight(8)))
        b.AddRange({0, 0})
        ' The line must end in LF, because the driver queues only complete lines.
        File.AppendAllText(Giris, BitConverter.ToString(b.ToArray()).Replace("-", " ") & vbLf)
        ' Each report waits up to 4 s for its visible effect, which keeps the reports in order.
        Assert.True(Ui.PumpUntil(kosul, 4000))
    End Sub

    Shared Function SonYazilan() As String
        ' The first 11 characters are the first four bytes of the newest written report, such as
        ' 00 24 4D 44.
        Return File.ReadAllLines(Cikis).Last().Substring(0, 11)
    End Function

    Shared Sub Tikla(frm As Object, ParamArray adlar() As String)
        For Each ad In adlar
            DirectCast(Ui.Uye(frm, ad), Button).PerformClick()
            ' DoEvents after each click lets one button's panel change land before the next button
            ' is clicked.
            Application.DoEvents()
        Next
    End Sub

    <Fact>
    Public Sub J4_TimerAsksForTheWavOfEachReading()
        Dim mp3 As String = Path.Combine(Application.StartupPath, "mp3")
        ' Records whether the mp3 folder is created here, so cleanup removes only a folder it
        ' made.
        Dim yeni As Boolean = Not Directory.Exists(mp3)
        Dim adlar() As String = {"0550", "kisa", "eksi", "4512", "volt", "4", "nokta", "0007", "0000", "0917"}
        Directory.CreateDirectory(mp3)
        ' Empty WAVs: opened (access time moves) but nothing plays, also on Mono without a sound card.
        For Each ad In adlar
            File.WriteAllBytes(Path.Combine(mp3, ad & ".wav"), {})
            ' The access time is set back so that okundu can tell when the form later opens the
            ' file.
            File.SetLastAccessTime(Path.Combine(mp3, ad & ".wav"), New DateTime(2001, 1, 1))
        Next
        Dim okundu = Function(ad As String) File.GetLastAccessTime(Path.Combine(mp3, ad & ".wav")).Year > 2001
        Try
            Ui.Run(Sub()
                       Dim f = Takili()
                       f.gSound = True : f.gSurekliOku = True
                       Besle("2"c, 48, "m"c, "   0550", Function() okundu("0550"))
                       ' A reading of 0000 asks for kisa.wav, not a number file.
                       Besle("2"c, 48, "m"c, "   0000", Function() okundu("kisa"))
                       ' small screen: unit record, then the value record; integer now, point and decimal timed
                       Besle("5"c, AscW("V"c), "0"c, "", Function() f.Label3.Text = "K.EKRAN")
                       Besle("5"c, 48, "0"c, "    4.7", Function() okundu("4"))
                       ' Right after 4.7, only the integer part has been spoken. The point and the
                       ' decimal follow on the timer within 2 s.
                       Assert.False(okundu("nokta"))
                       Assert.True(Ui.PumpUntil(Function() okundu("nokta") AndAlso okundu("0007"), 2000))
                       ' a zero right after the point is spoken before the 7
                       Besle("5"c, 48, "0"c, "   4.07", Function() okundu("0000"))
                       ' negative volt: minus, number (x100 + 4000), unit once two ticks agree
                       Besle("1"c, 48, "W"c, "   5.12", Function() okundu("volt"))
                       ' The minus and the number must already have played by the time the unit
                       ' plays.
                       Assert.True(okundu("eksi") AndAlso okundu("4512"))
                       f.gSound = False
                       Besle("2"c, 48, "m"c, "   0917", Function() f.Label8.Text = "917")
                       Ui.Pump(3500)
                       ' With gSound off, the reading still reaches Label8, but no WAV is opened
                       ' during 3.5 s.
                       Assert.False(okundu("0917"))
                       f.gSound = True
                   End Sub)
        Finally
            For Each ad In adlar
                File.Delete(Path.Combine(mp3, ad & ".wav"))
            Next
            If yeni Then Directory.Delete(mp3)
        End Try
    End Sub

    <Fact>
    Public Sub J5_MenuButtonsWriteTheirCommandsAndAyarlarOpensSettings()
        Ui.Run(Sub()
                   Dim f = Takili()
                   f.Button1.PerformClick()
                   ' Each menu button writes one output report, checked here by its first four
                   ' bytes.
                   Assert.Equal("00 24 4D 44", SonYazilan())
                   f.Button3.PerformClick()
                   Assert.Equal("00 24 4D 56", SonYazilan())
                   f.Button11.PerformClick()
                   Assert.Equal("00 24 4D 43", SonYazilan())
                   f.Button2.PerformClick()
                   Assert.Equal("00 24 4D 4B", SonYazilan())
                   ' Button2 toggles its label between the two screen sizes on each press.
                   Assert.Equal("BÜYÜK EKRAN", f.Button2.Text)
                   f.Button2.PerformClick()
                   Assert.Equal("KÜÇÜK EKRAN", f.Button2.Text)
                   f.Button12.PerformClick()
                   Dim ayar = TryCast(Ui.Uye(f, "settingsForm"), WindowsApplication5.Form3)
                   Assert.True(ayar IsNot Nothing AndAlso ayar.Visible)
                   ayar.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub J6_DoubleClickOnReadingOpensOverlayAndItsDoubleClickCloses()
        Ui.Run(Sub()
                   Dim f = Takili()
                   Besle("2"c, 48, "m"c, "   0523", Function() f.Label8.Text = "523")
                   Dim tik As New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)
                   Ui.Uye(f.Label8, "OnMouseDown", tik)
                   ' Two MouseDowns in a row act as the double click that opens the overlay.
                   Ui.Uye(f.Label8, "OnMouseDown", tik)
                   Dim ov = DirectCast(Ui.Uye(f, "overlayForm"), WindowsApplication5.Form2)
                   Dim deger = DirectCast(Ui.Uye(ov, "lblValue"), Label)
                   Assert.True(ov.Visible)
                   Assert.Equal("523  mV", deger.Text)
                   ' The overlay keeps following live readings while it is open.
                   Besle("2"c, 48, "m"c, "   0611", Function() deger.Text = "611  mV")
                   Ui.Uye(deger, "OnDoubleClick", EventArgs.Empty)
                   Application.DoEvents()
                   Assert.True(ov.IsDisposed)
                   ' After the overlay is disposed, the main form is back to visible and Normal.
                   Assert.True(f.Visible AndAlso f.WindowState = FormWindowState.Normal)
               End Sub)
    End Sub

    <Fact>
    Public Sub J7_SettingsLanguageCalibrationToleranceSound()
        Ui.Run(Sub()
                   Dim f = Takili()
                   ' offsets from the meter: volt -3, diode +5
                   File.AppendAllText(Giris, "00 00 59 FD 05 5A 00 00 00 00 00 00 00 00 00 00" & vbLf)
                   ' Waits for the volt offset from the raw report to arrive before calibration
                   ' starts.
                   Ui.PumpUntil(Function() f.gVoltOffset = -3, 3000)
                   f.Button12.PerformClick()
                   Dim ayar = DirectCast(Ui.Uye(f, "settingsForm"), WindowsApplication5.Form3)
                   ' Switching to English writes a report and also relabels both the main form and
                   ' the settings form.
                   Tikla(ayar, "btnDil", "btnDilEN")
                   Assert.Equal("00 24 4C 30", SonYazilan())
                   Assert.Equal({"DIODE MODE", "Settings", "LANGUAGE"}, {f.Button1.Text, ayar.Text, DirectCast(Ui.Uye(ayar, "lblDilBaslik"), Label).Text})
                   Tikla(ayar, "btnDilTR", "btnDilKapat")
                   Assert.Equal({"DIYOT MODU", "Ayarlar"}, {f.Button1.Text, ayar.Text})
                   Tikla(ayar, "btnVoltKal", "btnVoltDown", "btnVoltSave")
                   ' One step down from the received volt offset is written when saved.
                   Assert.Equal("00 24 58 FC", SonYazilan())
                   Tikla(ayar, "btnDiyotKal", "btnDiyotUp", "btnDiyotSave")
                   ' One step up from the received diode offset is written when saved.
                   Assert.Equal("00 24 57 06", SonYazilan())
                   Tikla(ayar, "btnSoketTol")
                   For i = 1 To 25 : Tikla(ayar, "btnSoketTolUp") : Next
                   ' 25 presses up end at 25, and 25 presses down end at 5. Both ends hold no
                   ' matter how many extra presses follow.
                   Assert.Equal(25, f.gSoketTolerans)
                   For i = 1 To 25 : Tikla(ayar, "btnSoketTolDown") : Next
                   Assert.Equal(5, f.gSoketTolerans)
                   Tikla(ayar, "btnSoketTolKapat", "btnOkuma", "btnSesKapali")
                   Assert.False(f.gSound)
                   ' The sound choice is stored under HKCU\Software\VoBox as Ses, with 0 for off
                   ' and 1 for on.
                   Assert.Equal("0", My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\VoBox", "Ses", ""))
                   Tikla(ayar, "btnSesAcik", "btnOkumaKapat")
                   Assert.Equal("1", My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\VoBox", "Ses", ""))
                   ayar.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub J15_UnreachableServerAndMissingSerialAreReported()
        Dim atlas As String = Path.Combine(Application.StartupPath, "Atlas")
        Dim log As String = Path.Combine(atlas, "yukleme_hatalari.log")
        Dim yeni As Boolean = Not Directory.Exists(atlas)
        Dim kartlar() As String = {"KartJ15a", "KartJ15b"}
        For Each kart In kartlar
            Directory.CreateDirectory(Path.Combine(atlas, kart))
            File.WriteAllText(Path.Combine(atlas, kart, "pinler.txt"), "TP1~0.5~1-10-10-8-8")
        Next
        ' Skip lines of the log; the refresh writes them from its own task.
        Dim atlanan = Function()
                          Try
                              Return File.ReadAllLines(log).Where(Function(l) l.Contains("Pinler.txt yuklemesi atlandi (KartJ15")).ToList()
                          Catch ex As IOException
                              Return New List(Of String)
                          End Try
                      End Function
        Try
            Ui.Run(Sub()
                       Dim f = Takili()
                       ' card refresh on connect without a serial: one skipped upload per card
                       Ui.Uye(f, "gReceivedSN", "")
                       Ui.Uye(f, "SunucuyaKartlariTazele")
                       Assert.True(Ui.PumpUntil(Function() atlanan().Count >= 2, 3000))
                       ' The extra 300 ms catches late duplicates before the one-line-per-card
                       ' checks.
                       Ui.Pump(300)
                       For Each kart In kartlar
                           Assert.Single(atlanan(), Function(l) l.Contains("(" & kart & ")"))
                       Next
                       ' GÜNCELLE: the version check fails, so no download starts
                       f.Button12.PerformClick()
                       Dim ayar = DirectCast(Ui.Uye(f, "settingsForm"), WindowsApplication5.Form3)
                       Ui.Mesajlar.Clear()
                       Tikla(ayar, "btnGuncelle")
                       ' The message may be in either language, so both prefixes are accepted.
                       Assert.True(Ui.Mesajlar.Any(Function(m) m.StartsWith("İndirme hatası") OrElse m.StartsWith("Download error")))
                       ' After the failed check, the button is enabled again so the user can
                       ' retry.
                       Assert.True(DirectCast(Ui.Uye(ayar, "btnGuncelle"), Button).Enabled)
                       ayar.Close()
                       ' restore (behind the licence): download error reported
                       Ui.Uye(f, "gReceivedSN", "VB123")
                       Ui.Mesajlar.Clear()
                       ' With a serial set, the restore gets past the licence step and then fails
                       ' at the download.
                       f.RestoreBackupFromServer()
                       Assert.True(Ui.Mesajlar.Any(Function(m) m.StartsWith("İndirme hatası") OrElse m.StartsWith("Download error")))
                   End Sub)
        Finally
            If yeni Then
                Directory.Delete(atlas, True)
            Else
                File.Delete(log)
                For Each kart In kartlar
                    Directory.Delete(Path.Combine(atlas, kart), True)
                Next
            End If
        End Try
    End Sub

    <Fact>
    Public Sub EqualityErrorIsHeldFourSecondsThenReadingGoesOn()
        Ui.Run(Sub()
                   Dim f = Takili()
                   Dim sw = Diagnostics.Stopwatch.StartNew()
                   Besle("0"c, 48, "E"c, "AB12", Function() f.Label1.Text = "Hata")
                   ' The stopwatch covers the whole wait for Hata, so it measures the hold before
                   ' the error shows.
                   Assert.InRange(sw.ElapsedMilliseconds, 3500, 9000)
                   Assert.False(f.Timer2.Enabled)
                   ' Timer2 and its Timer2Stat flag are both off once the hold ends.
                   Assert.False(CBool(Ui.Uye(f, "Timer2Stat")))
                   ' An ordinary reading afterwards still reaches Label8, which shows that reading
                   ' resumed.
                   Besle("2"c, 48, "m"c, "   0480", Function() f.Label8.Text = "480")
               End Sub)
    End Sub
End Class
