Imports System.Drawing.Drawing2D
Imports System.Math
Imports System.Threading
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography
Imports System.Text
Imports System.Net
Imports System.ComponentModel

Partial Public Class Form1
    Inherits Form

    ''' <summary>
    ''' Starts up and shuts down the main form, and keeps its USB HID device and license state in
    ''' step. Form1_Load reads saved settings from the registry and refuses a second instance. It
    ''' then sends the device its start commands, builds the two-column main menu and the LCD panel,
    ''' and sizes the form. Form1_FormClosed writes the settings back and sends one last command,
    ''' while OnPlugged, OnUnplugged and OnChanged react to device arrival, removal and change.
    ''' CheckLicenseSilent reads a serial list over HTTPS, or a local cache file when offline, and
    ''' sets the shared gSerialOK, gSocketOK and gKartOK flags, which the two CheckLicenseFor
    ''' functions read right after calling it. Every HID write reuses the shared BufferOut array, so
    ''' each sender rewrites the bytes it depends on first.
    ''' </summary>
    Const VendorID As Integer = 1240
    ''' <summary>
    ''' Together with VendorID, this picks the device for every hidWriteEx call and filters plug and
    ''' unplug events, so other HID devices are ignored.
    ''' </summary>
    Const ProductID As Integer = 32

    ''' <summary>
    ''' Settings are read first so that gLang is set before any text or tooltip is built; the
    ''' single-instance check, the HID handshake and the layout follow in that order.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        DoubleBuffered = True

        Text = "Vo-Box v2.2"

        ' From here on, a statement that throws just falls through to the next one, so a failed
        ' registry read, HID write or layout step never stops the form from loading.
        On Error Resume Next

        ' Sets the process-wide protocol used by the later HttpWebRequest calls for the version
        ' file and the serial list.
        ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12

        ' --- Okunan Ayarlar (Registry) ---
        Dim dilValue As String
        ' GetValue returns the given default when the value name is absent, but returns Nothing
        ' when the whole VoBox key is missing. VB compares Nothing as equal to an empty string, so
        ' the If guards below then leave the globals at their initial values.
        dilValue = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\VoBox", "Dil", "TR")
        Dim kendiMenumValue As String
        kendiMenumValue = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\VoBox", "KendiMenum", "0")
        gKendiMenum = True
        gSerialOK = False
        gSocketOK = False

        ' Any stored value other than TR, such as the EN written on close, makes gLang False and
        ' selects English.
        If dilValue <> "" Then gLang = (dilValue = "TR")

        Dim okumaModuValue As String
        okumaModuValue = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\VoBox", "OkumaModu", "1")
        If okumaModuValue <> "" Then gSurekliOku = (okumaModuValue = "1")

        Dim sesValue As String
        sesValue = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\VoBox", "Ses", "1")
        If sesValue <> "" Then gSound = (sesValue = "1")

        Dim toleransValue As String
        toleransValue = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\VoBox", "SoketTolerans", "5")

        If toleransValue <> "" Then
            ' Val reads leading digits, so "12" gives 12 and "abc" gives 0; only 5 to 25 inclusive
            ' is accepted, otherwise gSoketTolerans keeps its current value.
            Dim soketToleransValue As Integer = Val(toleransValue)
            If soketToleransValue >= 5 And soketToleransValue <= 25 Then gSoketTolerans = soketToleransValue
        End If


        ' More than one process with this executable's name means another copy is running; End
        ' then stops everything before any device command is sent.
        If Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName).Length > 1 Then
            MsgBox("Program zaten çalışıyor! Application is already running!")
            End
        End If

        ButtonAyarDiyotKal.Text = "DIYOT" & vbNewLine & "KALIBRASYON"
        ButtonAyarVoltKal.Text = "VOLT" & vbNewLine & "KALIBRASYON"
        ButtonAyarB4.Text = "DIL" & vbNewLine & "SECIMI"

        ButtonAyarOkumaModu.Text = "SES" & vbNewLine & "AYARLARI"

        ' Tooltips appear after 100 ms and hide after 2 s, and they show even while the form is
        ' not active.
        ToolTip1.AutoPopDelay = 2000

        ToolTip1.InitialDelay = 100

        ToolTip1.ReshowDelay = 500

        ToolTip1.ShowAlways = True

        ' Called here for the designer controls, and called again near the end once the code-built
        ' menu buttons exist.
        GuncelleToolTipler()


        Timer1.Interval = 1500
        ghold = False
        ConnectToHID(Me)
        ' HidConnected is tested right after ConnectToHID(Me), so the start commands go out only
        ' if the device was found at load time.
        If HidConnected = True Then

            ' Report layout used by every write in this file: byte 0 is 0, byte 1 is 36, byte 2 is
            ' the command, byte 3 is its argument, and bytes 4 to 13 are zero.
            BufferOut(0) = 0
            BufferOut(1) = 36
            BufferOut(2) = &H45
            BufferOut(3) = &H30 'kapali acilis suresi


            For i As Integer = 4 To 13
                BufferOut(i) = 0
            Next i

            ' The same command goes out twice, first with &H30 and then with &H31 after a 1500 ms
            ' pause; together with the 300 ms sleep, load blocks for about 1.8 s here.
            Call hidWriteEx(VendorID, ProductID, BufferOut(0))
            Thread.Sleep(1500)
            BufferOut(3) = &H31 'aktif
            Call hidWriteEx(VendorID, ProductID, BufferOut(0))
            Thread.Sleep(300)


        End If


        If HidConnected = True Then


            BufferOut(0) = 0
            BufferOut(1) = 36
            BufferOut(2) = &H4C
            BufferOut(3) = &H30 '0: eng tr, 1: eng en, 2: eng ge, 3: eng fr, 4: eng sp,  5:tr, 6:en, 7: ge, 8: fr, 9: sp
            For i As Integer = 4 To 13
                BufferOut(i) = 0
            Next i

            Call hidWriteEx(VendorID, ProductID, BufferOut(0))

            ' When gLang is False (English), the language command is sent a second time after 100
            ' ms.
            If gLang = 0 Then
                Thread.Sleep(100)
                Call hidWriteEx(VendorID, ProductID, BufferOut(0))
            End If

        End If


        ' Without a device, the status label shows a red no-device text and the reading labels are
        ' blanked, which is the same label reset that OnUnplugged performs.
        If HidConnected = True Then
            Label2.Visible = False
        Else
            Label2.Text = "Cihaz yok!"
            Label2.ForeColor = Color.Red
            Label2.Visible = True
            Label2.BringToFront()
            Label1.Text = ""
            Label3.Text = ""
            Label4.Text = ""
            Label6.Text = ""

            Label7.Text = ""
        End If




        ' Handlers are attached with AddHandler, and each call adds another subscription, so this
        ' block must run only once per form.
        AddHandler Label8.MouseDown, AddressOf Label8_MouseDown

        AddHandler Me.Resize, AddressOf MainForm_Resize

        ' ── Soket tester (S.T) butonu artık menünün parçası ──────────────────
        gBtnST = New Button()
        ' gBtnST is built in code so that it can take a cell in the menu grid; its position and
        ' size come from the layout loop below.
        gBtnST.Text = "S.T"
        gBtnST.Font = Button11.Font
        gBtnST.BackColor = Tema.AmberPasifZemin
        gBtnST.ForeColor = Tema.AmberPasifYazi

        ToolTip1.SetToolTip(gBtnST, IIf(gLang, "Soket Tester - iPhone model menüsünü aç", "Socket Tester - Open iPhone model menu"))
        AddHandler gBtnST.Click, AddressOf btnST_Click

        Me.Controls.Add(gBtnST)
        gBtnST.BringToFront()

        ' ── 8. boş yer tutucu ──
        gBtnBos = New Button()
        ' A disabled, blank button fills one cell, so the eight entries form a complete
        ' two-by-four grid.
        gBtnBos.Text = ""
        gBtnBos.BackColor = Tema.AmberPasifZemin
        gBtnBos.ForeColor = Tema.AmberPasifYazi
        gBtnBos.Enabled = False
        Me.Controls.Add(gBtnBos)
        gBtnBos.BringToFront()

        ' ── Ana menü butonlarını konumlandır ─────────────────────────────────────
        Dim menuButonlari As Button() = {Button1, Button3, Button11, gBtnST, Button4, Button2, gBtnBos, Button12}

        ' The grid runs from Button1.Left to the same margin on the right, in two equal columns
        ' with no gap. For example, a client width of 420 with Left 2 gives a width of 416 and
        ' columns of 208 px.
        Dim menuSolX As Integer = Button1.Left
        Dim menuSagX As Integer = ClientSize.Width - menuSolX
        Dim menuUstY As Integer = Button1.Top
        Dim menuGenisligi As Integer = menuSagX - menuSolX
        Dim butonArasi As Integer = 0
        Dim menuButonGenisligi As Integer = (menuGenisligi - butonArasi) \ 2
        Dim menuButonYuksekligi As Integer = 42
        Dim menuSatirArasi As Integer = butonArasi

        Dim menuFont As Font = New Font(Button1.Font.FontFamily, 10, FontStyle.Bold)

        gAnaMenuButonlari = menuButonlari

        ' Entry i goes to row i \ 2 and column i Mod 2, so the array reads left to right, then top
        ' to bottom. Index 5 (Button2) lands in the third row, right column, at menuUstY + 2 * 42.
        For i As Integer = 0 To menuButonlari.Length - 1
            Dim btn As Button = menuButonlari(i)
            Dim satir As Integer = i \ 2
            Dim sutun As Integer = i Mod 2
            btn.AutoSize = False
            btn.Location = New Point(menuSolX + sutun * (menuButonGenisligi + butonArasi),
                                     menuUstY + satir * (menuButonYuksekligi + menuSatirArasi))
            btn.Size = New Size(menuButonGenisligi, menuButonYuksekligi)
            btn.Font = menuFont
            Tema.AmberButonKur(btn, 12, Nothing)
            btn.Visible = True
        Next

        ' Every menu button is painted passive first, and then Button1 alone is marked active.
        For Each btn As Button In menuButonlari
            btn.BackColor = Tema.AmberPasifZemin
            btn.ForeColor = Tema.AmberPasifYazi
        Next
        Button1.BackColor = Tema.AmberAktifZemin
        Button1.ForeColor = Tema.AmberAktifYazi

        Me.BackColor = Tema.AmberSayfaZemin

        ' ── LCD paneli hazırla ────────────────────────────────────────────
        gLcdPanel = New Panel()
        With gLcdPanel
            .Location = New Point(2, 2)
            ' The panel reaches 4 px below the menu top and is sent to the back, so the labels
            ' recoloured below stay drawn over it.
            .Size = New Size(416, menuUstY + 4)
            .BackColor = Tema.AmberEkranZemin
            Me.Controls.Add(gLcdPanel)
            .SendToBack()
        End With

        ' ── Label'ları LCD içine al ──────────────────────────────────────────────
        Label1.ForeColor = Tema.AmberEkranAltYazi
        Label1.BackColor = Tema.AmberEkranZemin

        Label2.ForeColor = Tema.AmberEkranAltYazi
        Label2.BackColor = Tema.AmberEkranZemin
        Label2.Width = 400

        Label6.ForeColor = Tema.AmberEkranAltYazi
        Label6.BackColor = Tema.AmberEkranZemin

        Label8.ForeColor = Tema.AmberEkranYazi
        Label8.BackColor = Tema.AmberEkranZemin
        Label8.Width = 400
        Label3.BackColor = Tema.AmberEkranZemin
        Label7.BackColor = Tema.AmberEkranZemin
        Label1.BringToFront()
        Label6.BringToFront()
        Label8.BringToFront()
        Label2.BringToFront()

        ' ── Butonlara ikon ekle ─────────────────────────────────────────────────
        Tema.AmberButonKur(Button1, 12, Tema.IkonDiyot(Tema.AmberPasifYazi, 20))
        Tema.AmberButonKur(Button3, 12, Tema.IkonVoltmetre(Tema.AmberPasifYazi, 20))

        Tema.AmberButonKur(gBtnST, 12, Tema.IkonCic(Tema.AmberPasifYazi, 20))

        Tema.AmberButonKur(Button11, 12, Tema.IkonSoket(Tema.AmberPasifYazi, 20))
        Tema.AmberButonKur(Button4, 12, Tema.IkonPcbAtlas(Tema.AmberPasifYazi, 20))
        Tema.AmberButonKur(Button2, 12, Tema.IkonEkran(Tema.AmberPasifYazi, 20))
        Tema.AmberButonKur(Button12, 12, Tema.IkonDisli(Tema.AmberPasifYazi, 20))

        ' ── Kompakt/Genişletilmiş yükseklik ve büyüme ────────────────────────────
        Dim kompaktBottom As Integer = (menuUstY + 4 * menuButonYuksekligi + 3 * menuSatirArasi + butonArasi)
        Dim digerlerininOrtakUst As Integer = Button13.Top
        ' Offset that moves the remaining buttons from Button13's designed top to just under the
        ' menu; it is negative when they were placed lower than the menu end.
        Dim smbKayma As Integer = kompaktBottom - digerlerininOrtakUst


        Dim enAltNokta As Integer = 0
        For Each ctrl As Control In Me.Controls
            ' Any button starting at or below Button13's top, with 2 px of slack, counts as a
            ' lower button unless it belongs to the main menu grid.
            If TypeOf ctrl Is Button AndAlso ctrl.Top >= digerlerininOrtakUst - 2 Then
                If Not gAnaMenuButonlari.Contains(CType(ctrl, Button)) Then
                    ctrl.Top += smbKayma
                    ctrl.AutoSize = False
                    ctrl.Size = Button13.Size
                    ctrl.BackColor = Tema.AmberPasifZemin
                    ctrl.ForeColor = Tema.AmberPasifYazi
                    Tema.AmberButonKur(CType(ctrl, Button), 8, Nothing)
                    If ctrl.Bottom > enAltNokta Then
                        enAltNokta = ctrl.Bottom
                    End If
                End If
            End If
        Next


        ' gGenisYukseklik ends 4 px below the lowest shifted button; if no button was shifted,
        ' enAltNokta stays 0 and this height is just 4.
        gSMB = True
        gKompaktYukseklik = kompaktBottom
        gGenisYukseklik = enAltNokta + butonArasi + 4

        ' Records the cell that the layout loop gave the S.T button.
        gSTOrijinalKonum = gBtnST.Location
        gSTOrijinalBoyut = gBtnST.Size

        GuncelleAnaMenuMetinleri()
        GuncelleToolTipler()

        ' ── iPhone butonlarını başlangıçta gizle (ST menüsü açılmadan görünmesin) ──
        ShowIphoneButtons(False)
        Button13.Visible = False

        ' ── Önce formu nihai boyuta getir, sonra görünür et ──────────────────────
        ApplyFormSize()
        Label1.Visible = True
        Label3.Visible = True
        Label6.Visible = True
        Label8.Visible = True

    End Sub


    ' Sunucudaki surum dosyasini oku (sessiz kontrol ve Ayarlar GÜNCELLE ikisi de kullanir)
    Private Function UzakSurumOku() As String
        ' Returns the whole response body with whitespace trimmed. A network error, an HTTP error
        ' or the 8 s timeout surfaces as an exception, which both callers catch, and BypassCache
        ' forces a fresh copy on every call.
        Dim req = CType(WebRequest.Create("https://updates.example/VOBOX2/version.txt"), HttpWebRequest)
        req.Method = "GET" : req.Timeout = 8000
        req.CachePolicy = New System.Net.Cache.RequestCachePolicy(System.Net.Cache.RequestCacheLevel.BypassCache)
        Using resp As WebResponse = req.GetResponse()
            Return New System.IO.StreamReader(resp.GetResponseStream(), System.Text.Encoding.UTF8).ReadToEnd().Trim()
        End Using
    End Function

    Private Sub CheckForUpdateSilently()
        ' The UI context is captured before Task.Run so the download link can be opened by posting
        ' back to it. The fetch and the prompt run on a pool thread, and every error is swallowed,
        ' so going offline shows nothing.
        Dim Ctx = SynchronizationContext.Current
        Task.Run(Sub()
            Try
                Dim remoteVer As String = UzakSurumOku()
                ' Any difference from Application.ProductVersion, older or newer, triggers the
                ' prompt.
                If remoteVer <> Application.ProductVersion Then
                    Dim cevap As DialogResult
                    If gLang Then
                        cevap = MsgBox("Yeni VOBOX sürümü (" & remoteVer & ") mevcut. Basın «Evet» indirilsin mi?", MsgBoxStyle.YesNo, "Sürüm Güncelleme")
                    Else
                        cevap = MsgBox("New VOBOX version (" & remoteVer & ") available. Click «Yes» to download.", MsgBoxStyle.YesNo, "Software Update")
                    End If
                    If cevap = DialogResult.Yes Then Ctx.Post(Sub() Process.Start("https://updates.example/download/VoboxKurulum.msi"), Nothing)
                End If
            Catch
            End Try
        End Sub)
    End Sub

    ' Ayarlar GÜNCELLE: surum dosyasini oku; ayni surumse bildir, degilse indirme onayi sor
    Public Function CheckUpdateAndConfirm() As Boolean
        ' Returns True only when the versions differ and the user answers Yes. Equal versions show
        ' an info box and return False, and a failed fetch shows the error text and returns False;
        ' the download itself is left to the caller.
        Try
            Dim remoteVer As String = UzakSurumOku()
            If remoteVer = APP_VERSION Then
                MsgBox(IIf(gLang, "VOBOX güncel (" & APP_VERSION & ").", "VOBOX is up to date (" & APP_VERSION & ")."), MsgBoxStyle.Information)
                Return False
            End If
            If gLang Then
                Return MsgBox("Yeni VOBOX sürümü (" & remoteVer & ") mevcut. İndirilsin mi?", MsgBoxStyle.YesNo, "Sürüm Güncelleme") = MsgBoxResult.Yes
            Else
                Return MsgBox("New VOBOX version (" & remoteVer & ") available. Download?", MsgBoxStyle.YesNo, "Software Update") = MsgBoxResult.Yes
            End If
        Catch ex As Exception
            MsgBox(IIf(gLang, "İndirme hatası: " & ex.Message, "Download error: " & ex.Message), MsgBoxStyle.Critical)
            Return False
        End Try
    End Function

    ' ── Lisans cache ──────────────────────────────────────────────────────────────
    Private Function LicenseCachePath() As String
        ' The cache file sits next to the executable and holds one serial token, with the same
        ' trailing + marks as the server list.
        Return IO.Path.Combine(Application.StartupPath, "lisans.dat")
    End Function


    Private Sub CheckLicenseSilent()
        ' Without a serial from the device, every license flag is cleared and no request is made.
        If gReceivedSN = "" Then
            gSerialOK = False
            gSocketOK = False
            gKartOK = False
            Exit Sub
        End If

        Dim response As String = ""
        Try
            ' Proxy is set to Nothing so the request goes out directly, and it gives up after 5 s.
            Dim req As HttpWebRequest = CType(WebRequest.Create("https://updates.example/VOBOX2/sn.txt"), HttpWebRequest)
            req.Method = "GET"
            req.Proxy = Nothing
            req.Timeout = 5000
            req.CachePolicy = New System.Net.Cache.RequestCachePolicy(System.Net.Cache.RequestCacheLevel.BypassCache)

            Dim resp As HttpWebResponse = CType(req.GetResponse(), HttpWebResponse)
            Dim sr As New IO.StreamReader(resp.GetResponseStream(), System.Text.Encoding.UTF8)
            response = sr.ReadToEnd()
            sr.Close()
            resp.Close()

        Catch
            ' ✅ İNTERNET YOK — önbelleğe bak
            gInternetVarKontrolEdildi = True
            ' The internet flags are set on this failure path too, so callers can tell that a
            ' check ran but the server could not be reached.
            gSonInternetErisimBasarili = False
            Try
                ' Offline, the cache decides. Trailing + marks are stripped before comparing, so
                ' ABC++ matched against serial ABC sets serial, socket and card; ABC+ sets serial
                ' and socket; plain ABC sets serial only.
                If IO.File.Exists(LicenseCachePath()) Then
                    Dim cachedLine As String = IO.File.ReadAllText(LicenseCachePath()).Trim()
                    If cachedLine.TrimEnd("+"c) = gReceivedSN.Trim() Then
                        gSerialOK = True
                        gSocketOK = cachedLine.EndsWith("+")
                        gKartOK = cachedLine.EndsWith("++")
                        gLisansBelirsizInternetYok = False      ' ✅ internet yok ama cache→kesin
                    Else
                        gSerialOK = False : gSocketOK = False : gKartOK = False
                        ' gLisansBelirsizInternetYok True means the license could not be verified,
                        ' not that it was refused; the CheckLicenseFor functions word their
                        ' message on this flag.
                        gLisansBelirsizInternetYok = True       ' cache eşleşmedi
                    End If
                Else
                    gSerialOK = False : gSocketOK = False : gKartOK = False
                    gLisansBelirsizInternetYok = True           ' cache yok + internet yok
                End If
            Catch
                gSerialOK = False : gSocketOK = False : gKartOK = False
                gLisansBelirsizInternetYok = True
            End Try
            ' Returning here skips the activation update and the settings refresh below, so an
            ' offline check never changes what the device was last sent.
            Exit Sub
        End Try

        ' ── Internet VAR ─────────────────────────────────────────────────────────
        gInternetVarKontrolEdildi = True
        gSonInternetErisimBasarili = True
        gLisansBelirsizInternetYok = False      ' ✅ internet var → normal akış
        ' Flags are cleared before the scan, so a serial missing from the list ends up unlicensed,
        ' and the cache file is left as it was.
        gSerialOK = False : gKartOK = False : gSocketOK = False

        ' Splitting on CRLF, LF and CR, with empty entries dropped, accepts any line ending. Only
        ' the first space- or tab-separated token of each line is compared, and the rest of the
        ' line is ignored.
        For Each rawLine As String In response.Split(New String() {vbNewLine, vbLf, vbCr}, StringSplitOptions.RemoveEmptyEntries)
            Dim line As String = rawLine.Trim()
            Dim num As String = line.Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries).FirstOrDefault()
            If num Is Nothing Then Continue For

            ' A token ending in * revokes: if it matches, the cache file is deleted and the scan
            ' stops with all flags False. The first matching line wins, so a * entry above a +
            ' entry for the same serial takes effect.
            If num.EndsWith("*") Then
                If num.TrimEnd("*"c) = gReceivedSN.Trim() Then
                    Try
                        If IO.File.Exists(LicenseCachePath()) Then IO.File.Delete(LicenseCachePath())
                    Catch
                    End Try
                    Exit For
                End If
            Else
                ' One trailing + enables the socket feature and two enable the card feature as
                ' well. The matched token is cached for offline use, and the silent update check
                ' starts only on this licensed path.
                If num.TrimEnd("+"c) = gReceivedSN.Trim() Then
                    gSerialOK = True
                    gSocketOK = num.EndsWith("+")
                    gKartOK = num.EndsWith("++")
                    Try : IO.File.WriteAllText(LicenseCachePath(), num) : Catch : End Try
                    CheckForUpdateSilently()
                    Exit For
                End If
            End If
        Next

        ' ── Pic'i sessizce güncelle (sadece değiştiyse) ──────────────────────────
        Dim newPicVal As Integer = If(gSerialOK, 1, 0)
        If newPicVal <> gCihazAktivasyonByte Then
            PicAktivasyonGuncelle(newPicVal)
            gCihazAktivasyonByte = newPicVal
        End If

        Try
            ' Lets an open settings window redraw its license buttons; any error there is ignored.
            If settingsForm IsNot Nothing AndAlso Not settingsForm.IsDisposed Then
                settingsForm.RefreshLicenseButtons()
            End If
        Catch : End Try

    End Sub

    ' Pic aktivasyon byte'ını sessizce gönder (sonuç yok, log yok)
    Private Sub PicAktivasyonGuncelle(durum As Integer)
        ' Sends command &H55 with the state as byte 3. Bytes 4 onward are not rewritten here and
        ' keep what the previous write left in BufferOut, and a CByte overflow is swallowed by the
        ' Catch.
        Try
            BufferOut(0) = 0
            BufferOut(1) = 36
            BufferOut(2) = &H55
            BufferOut(3) = CByte(durum)
            Call hidWriteEx(VendorID, ProductID, BufferOut(0))
        Catch : End Try
    End Sub

    ' Lisans kontrolü: sadece Soket tester butonuna tıklandığında kullanılır
    Private Function CheckLicenseForSocket() As Boolean
        If gReceivedSN = "" Then
            MsgBox(IIf(gLang, "Cihaz bağlı değil veya seri no alınamadı!",
                          "Device not connected or serial not received!"),
                  MsgBoxStyle.Exclamation, "VOBOX")
            Return False
        End If

        ' A fresh online check runs on every call, so the caller can wait up to the 5 s request
        ' timeout.
        CheckLicenseSilent()

        If gSocketOK Then Return True

        Dim msg As String
        ' The cannot-verify-offline case asks the user to connect. An online miss, or a cached
        ' serial without +, gets the no-license text instead.
        If gLisansBelirsizInternetYok Then
            msg = If(gLang,
                "Soket Tester özelliğini doğrulamak için internet bağlantısı gerekiyor." & vbCrLf & vbCrLf &
                "Lütfen internete bağlanıp tekrar deneyin." & vbCrLf & vbCrLf &
                "Seri No: " & gReceivedSN,
                "An internet connection is required to verify the Socket Tester feature." & vbCrLf & vbCrLf &
                "Please connect to the internet and try again." & vbCrLf & vbCrLf &
                "Serial No: " & gReceivedSN)
        Else
            msg = If(gLang,
                "Soket Tester özelliğini kullanmak için lisans kaydınız bulunmuyor!" & vbCrLf & vbCrLf &
                "Seri No: " & gReceivedSN & vbCrLf & vbCrLf &
                "Lisans için WhatsApp:" & vbCrLf & "0500 000 00 00",
                "You do not have a license to use the Socket Tester feature!" & vbCrLf & vbCrLf &
                "Serial No: " & gReceivedSN & vbCrLf & vbCrLf &
                "For license, WhatsApp:" & vbCrLf & "0500 000 00 00")
        End If
        MsgBox(msg, MsgBoxStyle.Exclamation, "VOBOX - LİSANS")
        Return False
    End Function

    ' Lisans kontrolü: sadece KART aktivasyonu gerektiğinde kullanılır
    Private Function CheckLicenseForKart() As Boolean
        If gReceivedSN = "" Then
            MsgBox(IIf(gLang, "Cihaz bağlı değil veya seri no alınamadı!",
                          "Device not connected or serial not received!"),
                  MsgBoxStyle.Exclamation, "VOBOX")
            Return False
        End If

        ' Mirrors the socket check, but passes only on gKartOK, which needs the double ++ mark in
        ' the list or the cache.
        CheckLicenseSilent()

        If gKartOK Then Return True

        Dim msg As String
        If gLisansBelirsizInternetYok Then
            msg = If(gLang,
                "Bu özelliği doğrulamak için internet bağlantısı gerekiyor." & vbCrLf & vbCrLf &
                "Lütfen internete bağlanıp tekrar deneyin." & vbCrLf & vbCrLf &
                "Seri No: " & gReceivedSN,
                "An internet connection is required to verify this feature." & vbCrLf & vbCrLf &
                "Please connect to the internet and try again." & vbCrLf & vbCrLf &
                "Serial No: " & gReceivedSN)
        Else
            msg = If(gLang,
                "Bu özellik ekstra aktivasyona bağlıdır." & vbCrLf & vbCrLf &
                "Lütfen satıcınızla iletişime geçin." & vbCrLf & vbCrLf &
                "Seri No: " & gReceivedSN & vbCrLf & vbCrLf &
                "WhatsApp: 0500 000 00 00",
                "This feature depends on extra activation." & vbCrLf & vbCrLf &
                "Please contact your dealer." & vbCrLf & vbCrLf &
                "Serial No: " & gReceivedSN & vbCrLf & vbCrLf & "WhatsApp: 0500 000 00 00")
        End If
        MsgBox(msg, MsgBoxStyle.Exclamation, "VOBOX - LİSANS")
        Return False
    End Function

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        ' The frame is drawn only while imgViewerPb exists: a top line at y 471 and two side lines
        ' from there to the bottom, inset 1 px by Inflate(-1, -1).
        On Error Resume Next
        MyBase.OnPaint(e)
        Dim rect As Rectangle = Me.ClientRectangle
        rect.Inflate(-1, -1)
        If imgViewerPb IsNot Nothing Then
            e.Graphics.DrawLine(penCerceve, rect.Left, 471, rect.Left, rect.Bottom)  ' Sol kenar
            e.Graphics.DrawLine(penCerceve, rect.Right, 471, rect.Right, rect.Bottom)  ' Sağ kenar
            e.Graphics.DrawLine(penCerceve, rect.Left, 471, rect.Right, 471)
        End If
    End Sub

    Private Sub Form1_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        On Error Resume Next
        ' Values are saved as TR/EN and 1/0, the same forms Form1_Load parses; On Error Resume
        ' Next lets the device command and disconnect run even if a write fails.
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\VoBox", "Dil", IIf(gLang, "TR", "EN"))
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\VoBox", "OkumaModu", IIf(gSurekliOku, "1", "0"))
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\VoBox", "SoketTolerans", gSoketTolerans.ToString())


        ' Same command and argument as the first write in Form1_Load, sent before the device is
        ' disconnected.
        BufferOut(0) = 0
        BufferOut(1) = 36
        BufferOut(2) = &H45
        BufferOut(3) = &H30 'kapali acilis suresi
        BufferOut(4) = 0
        BufferOut(5) = 0
        BufferOut(6) = 0
        BufferOut(7) = 0
        BufferOut(8) = 0
        BufferOut(9) = 0
        BufferOut(10) = 0
        BufferOut(11) = 0
        BufferOut(12) = 0
        BufferOut(13) = 0

        Call hidWriteEx(VendorID, ProductID, BufferOut(0))
        SafePlay(Application.StartupPath & "\mp3\click.wav")

        DisconnectFromHID()
    End Sub

    Public Sub OnPlugged(ByVal pHandle As Integer)
        ' The status timer fields and gSerialOK are reset only when the plugged handle matches
        ' both IDs (1240 and 32), and BeginProg then replays the start commands.
        If hidGetVendorID(pHandle) = VendorID And hidGetProductID(pHandle) = ProductID Then
            HidConnected = True
            If gLang Then
                Label2.Text = "Baglandi"
            Else
                Label2.Text = "Connected"

            End If

            Label2.ForeColor = Color.White
            Label2.Visible = 1 'True
            Label2.BringToFront()
            If gLang Then
                Label8.Text = ""
            Else
                Label8.Text = ""
            End If

            Label8.Visible = 1 'True

            ' Label8 keeps its place if it sits at y 44; anywhere else it is moved to (4, 25).
            If Label8.Location.Y = 44 Then
            Else
                Label8.Location = New Point(4, 25)
            End If
            gLabel2Timer = 0
            gLabel2StartTime = DateTime.Now

            ' Reset license state
            gSerialOK = False

            BeginProg()


        End If
    End Sub

    ' Takilan cihazi baslat: acilistaki gibi $E0, $E1 (aktif) ve $L0
    Private Sub BeginProg()
        ' Same sequence as Form1_Load (&H45 with &H30, then &H31, then &H4C with &H30) but without
        ' the sleeps or the repeated language write. Bytes 4 to 13 are zeroed once and reused for
        ' all three writes.
        BufferOut(0) = 0
        BufferOut(1) = 36
        BufferOut(2) = &H45
        BufferOut(3) = &H30 'kapali acilis suresi
        For i As Integer = 4 To 13
            BufferOut(i) = 0
        Next i
        Call hidWriteEx(VendorID, ProductID, BufferOut(0))
        BufferOut(3) = &H31 'aktif
        Call hidWriteEx(VendorID, ProductID, BufferOut(0))

        BufferOut(2) = &H4C
        BufferOut(3) = &H30
        Call hidWriteEx(VendorID, ProductID, BufferOut(0))
    End Sub

    Public Sub OnUnplugged(ByVal pHandle As Integer)
        If hidGetVendorID(pHandle) = VendorID And hidGetProductID(pHandle) = ProductID Then
            ' Read notification is switched off before the device is marked disconnected; the
            ' labels then get the localized no-device text, and the reading labels are blanked.
            Call hidSetReadNotify(hidGetHandle(VendorID, ProductID), False)
            HidConnected = False
            If gLang Then
                Label2.Text = "Cihaz yok!"
            Else
                Label2.Text = "No device!"

            End If

            Label2.ForeColor = Color.Red
            Label2.Visible = 1 'True
            Label2.BringToFront()
            Label1.Text = ""
            Label3.Text = ""
            Label4.Text = ""
            Label6.Text = ""

            Label7.Text = ""

        End If
    End Sub

    Public Sub OnChanged()


        Dim handle As Integer = hidGetHandle(VendorID, ProductID)
        ' Switches read notification back on for the matching device, the reverse of what
        ' OnUnplugged does.
        Call hidSetReadNotify(hidGetHandle(VendorID, ProductID), True)
    End Sub


    ' ── CIC barı: 13 segmentli çubuk ─────────────
    Private Sub EnsureCICBarPanel()
        ' The bar is built once on first use, and later calls return at once, so the 13 segments
        ' are never duplicated.
        If cicBarContainer IsNot Nothing Then Return

        cicBarContainer = New Panel()
        With cicBarContainer
            .Location = New Point(10, 98)
            .Size = New Size(395, 25)
            .BackColor = Color.Black
        End With
        Me.Controls.Add(cicBarContainer)
        cicBarContainer.BringToFront()

        ' 13 segment
        ReDim cicBarSegments(12)
        ' Each segment is 28 px wide with a 2 px gap, so segment i starts at i * 30; the last one,
        ' i = 12, ends at 388, inside the 395 px container.
        Dim segW As Integer = 28
        Dim gap As Integer = 2
        For i As Integer = 0 To 12
            Dim seg As New Panel()
            seg.Location = New Point(i * (segW + gap), 0)
            seg.Size = New Size(segW, 25)
            seg.BackColor = Color.DimGray
            cicBarContainer.Controls.Add(seg)
            cicBarSegments(i) = seg
        Next
    End Sub

    Private Sub UpdateCICBars(ByVal bars As Integer)
        EnsureCICBarPanel()
        cicBarContainer.Visible = True
        ' bars is clamped to 0..13 before the first bars segments are lit orange; for example, 5
        ' lights segments 0 to 4, and -3 lights none.
        If bars < 0 Then bars = 0
        If bars > 13 Then bars = 13
        For i As Integer = 0 To 12
            cicBarSegments(i).BackColor = If(i < bars, Color.Orange, Color.DimGray)
        Next
    End Sub

    Private Sub HideCICBars()
        ' Only hides the bar; its segments stay in place for the next UpdateCICBars call.
        If cicBarContainer IsNot Nothing Then
            cicBarContainer.Visible = False
        End If
    End Sub

End Class
