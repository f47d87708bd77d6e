' Socket tester: socket list (J8), pin test viewer (J9), programming a socket (J10).
' Pin pictures are served on loopback by the test; the viewer is started behind the licence.
Public Class ViewerTests
    Private Shared Function Frm() As WindowsApplication5.Form1
        Dim f = WindowsApplication5.My.MyProject.Forms.Form1
        If Not f.Visible Then f.Show() : Ui.Pump(300)
        Return f
    End Function

    ' Socket TXT at the path the program builds (MONO_IOMAP maps the backslashes).
    Private Shared Function SoketYaz(model As String, s As String, satirlar As String()) As String
        Dim p = Application.StartupPath & "\KENDI_MENUM\MODELLER\" & model & "\SOKET\" & s & "\" & s & ".txt"
        Directory.CreateDirectory(Path.GetDirectoryName(p.Replace("\", "/")))
        File.WriteAllLines(p, satirlar)
        Return p
    End Function

    ' Serves a 40x20 PNG for every request; returns the base URL.
    Private Shared Function ResimSunucu() As String
        Dim tl As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        tl.Start() : Dim port = CType(tl.LocalEndpoint, Net.IPEndPoint).Port : tl.Stop()
        Dim png As Byte()
        Using bmp As New Bitmap(40, 20), ms As New MemoryStream()
            bmp.Save(ms, Imaging.ImageFormat.Png) : png = ms.ToArray()
        End Using
        Dim hl As New Net.HttpListener()
        hl.Prefixes.Add("http://127.0.0.1:" & port & "/")
        hl.Start()
        Dim th As New Threading.Thread(Sub()
                                           Try
                                               Do
                                                   Dim c = hl.GetContext()
                                                   c.Response.ContentType = "image/png"
                                                   c.Response.OutputStream.Write(png, 0, png.Length)
                                                   c.Response.Close()
                                               Loop
                                           Catch
                                           End Try
                                       End Sub)
        th.IsBackground = True : th.Start()
        Return "http://127.0.0.1:" & port & "/"
    End Function

    ' The code that runs after CheckLicenseForSocket passes (SecBtn_Click).
    Private Shared Sub Ac(f As Object, model As String, s As String)
        Ui.Uye(f, "gSelectedIphoneModel", model)
        Ui.Uye(f, "gImgSoketAdi", s)
        Ui.Uye(f, "ShowImageViewer", "https://parts-images.example/VOBOX2/MODELLER/" & model & "/SOKET/" & s & "/")
    End Sub

    Private Shared Function OlcBtn(f As Object) As Button
        Return CType(Ui.Uye(f, "imgViewerOlc"), Button)
    End Function

    ' Live reading as OnRead shows it, then OLC; waits for the next pin to load.
    Private Shared Function Olc(f As WindowsApplication5.Form1, okunan As String) As String
        f.Label8.Text = okunan
        Dim onceki = CInt(Ui.Uye(f, "imgViewerIndex"))
        OlcBtn(f).PerformClick()
        Dim sonuc = OlcBtn(f).Text
        Ui.PumpUntil(Function() Ui.Uye(f, "gTestBitti") OrElse OlcBtn(f).Text.Contains("PIN " & (onceki + 2) & " "), 3000)
        Return sonuc
    End Function

    <Fact>
    Public Sub J8_SocketListMarksProgrammedSocketAndSecChecksLicence()
        Dim p = SoketYaz("IPHONE16", "J10200", {"1-500-x", "#PROGRAMLANDI:2024-01-01 10:00:00"})
        Try
            Ui.Run(Sub()
                       Dim f = Frm()
                       If Not f.Button37.Visible Then CType(Ui.Uye(f, "gBtnST"), Button).PerformClick()
                       Assert.True(f.Button37.Visible)
                       f.Button37.PerformClick()
                       Dim harita = CType(Ui.Uye(f, "gSecItemProgramli"), Dictionary(Of String, Boolean))
                       Dim liste = CType(Ui.Uye(f, "gSecList"), ListBox)
                       Assert.Equal(14, liste.Items.Count)
                       Assert.True(harita("J10200"))
                       Assert.False(harita("J10300"))
                       ' SEC checks the licence first: no device here, the list stays open
                       liste.SelectedItem = "J10200"
                       Ui.Mesajlar.Clear()
                       Ui.Uye(f, "SecBtn_Click", f, EventArgs.Empty)
                       Assert.NotEmpty(Ui.Mesajlar)
                       Assert.NotNull(Ui.Uye(f, "gSecPanel"))
                       Ui.Uye(f, "SecKapat_Click", f, EventArgs.Empty)
                       Assert.Null(Ui.Uye(f, "gSecPanel"))
                   End Sub)
        Finally
            Directory.Delete(Application.StartupPath & "/KENDI_MENUM/MODELLER/IPHONE16", True)
        End Try
    End Sub

    <Fact>
    Public Sub J9_PinTestJudgesPinsReportsAndNavigates()
        Dim url = ResimSunucu()
        Dim p = SoketYaz("VIEWERTEST", "JV1", {"1-500-" & url & "a.png", "2-500-" & url & "b.png", "3-OPEN-" & url & "c.png", "4-GND-" & url & "d.png"})
        Try
            Ui.Run(Sub()
                       Dim f = Frm()
                       f.gSound = False : f.gKendiMenum = False : f.gKaydetModu = False : f.gSoketTolerans = 10
                       Ac(f, "VIEWERTEST", "JV1")
                       Dim pb = CType(Ui.Uye(f, "imgViewerPb"), PictureBox)
                       Assert.True(Ui.PumpUntil(Function() pb.Image IsNot Nothing, 5000), "picture did not arrive")
                       Assert.Equal(40, pb.Image.Width)
                       Assert.Contains("PIN 1 - 500", OlcBtn(f).Text)
                       ' in tolerance; a second press before pin 2 shows judges nothing
                       f.Label8.Text = "540" : OlcBtn(f).PerformClick()
                       f.Label8.Text = "600" : OlcBtn(f).PerformClick()
                       Assert.Equal("DOGRU", OlcBtn(f).Text)
                       Assert.Equal(1, Ui.Uye(f, "imgViewerIndex"))
                       Assert.True(Ui.PumpUntil(Function() OlcBtn(f).Text.Contains("PIN 2 "), 3000))
                       ' out of tolerance / OPEN / GND pin read open
                       Assert.Equal("HATALI", Olc(f, "600"))
                       Assert.Equal("DOGRU", Olc(f, "OPEN."))
                       Assert.Equal("HATALI", Olc(f, "OPEN"))
                       Dim rapor As Form = Nothing
                       Assert.True(Ui.PumpUntil(Function()
                                                    rapor = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.Text = "JV1 - TEST RAPORU")
                                                    Return rapor IsNot Nothing
                                                End Function, 4000))
                       Dim dgw = rapor.Controls.OfType(Of DataGridView).First()
                       Assert.Equal({"2", "4"}, dgw.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value)))
                       rapor.Close()
                       ' BAŞA DÖN: first pin, fresh test
                       CType(Ui.Uye(f, "imgViewerBasaDon"), Button).PerformClick()
                       Dim prev = CType(Ui.Uye(f, "imgViewerPrev"), Button)
                       Dim nxt = CType(Ui.Uye(f, "imgViewerNext"), Button)
                       Assert.Equal(0, Ui.Uye(f, "imgViewerIndex"))
                       Assert.False(Ui.Uye(f, "gTestBitti"))
                       Assert.Empty(f.gHataliPinler)
                       Assert.False(prev.Enabled)
                       nxt.PerformClick()
                       Assert.Contains("PIN 2 - 500", OlcBtn(f).Text)
                       prev.PerformClick()
                       Assert.Contains("PIN 1 - 500", OlcBtn(f).Text)
                       ' double-click: large viewer with the picture and its own buttons
                       Ui.Uye(f, "ImgPb_DoubleClick", pb, EventArgs.Empty)
                       Ui.Pump(400)
                       Dim buyuk = Application.OpenForms.Cast(Of Form).First(Function(x) x.Text = "JV1")
                       Assert.Equal(New Size(840, 370), buyuk.ClientSize)
                       Assert.Same(pb.Image, buyuk.Controls.OfType(Of PictureBox).First().Image)
                       Assert.True(Application.OpenForms.OfType(Of WindowsApplication5.Form2).Any(Function(o) o.Visible))
                       Dim bBtn = buyuk.Controls.OfType(Of Button).ToList()
                       Dim bPrev = bBtn.First(Function(b) b.Text = "◄")
                       Assert.False(bPrev.Enabled)
                       bBtn.First(Function(b) b.Text = "►").PerformClick()
                       Assert.Equal(1, Ui.Uye(f, "imgViewerIndex"))
                       Assert.True(Ui.PumpUntil(Function() bPrev.Enabled, 1000))
                       f.Label8.Text = "500"
                       Dim bOlc = bBtn.First(Function(b) b.Text <> "►" AndAlso b.Text <> "◄")
                       bOlc.PerformClick()
                       Assert.Equal("DOGRU", bOlc.Text)
                       Assert.True(Ui.PumpUntil(Function() OlcBtn(f).Text.Contains("PIN 3 "), 3000))
                       ' Next on the last pin closes the viewer, the large one follows
                       nxt.PerformClick() : nxt.PerformClick()
                       Assert.Null(Ui.Uye(f, "imgViewerPb"))
                       Assert.True(Ui.PumpUntil(Function() buyuk.IsDisposed, 2000))
                   End Sub)
        Finally
            Directory.Delete(Application.StartupPath & "/KENDI_MENUM/MODELLER/VIEWERTEST", True)
        End Try
    End Sub

    <Fact>
    Public Sub J10_ProgrammingWritesReadingsAndMarksSocket()
        Const K = "HKEY_CURRENT_USER\Software\VoBox"
        Dim eskiD = Microsoft.Win32.Registry.GetValue(K, "DegisenDosyalar", "")
        Dim eskiM = Microsoft.Win32.Registry.GetValue(K, "MenuDegisti", "0")
        Dim p = SoketYaz("VIEWERTEST", "JV2", {"1-000-http://127.0.0.1:1/a.png", "2-000-http://127.0.0.1:1/b.png"})
        Try
            Ui.Run(Sub()
                       Dim f = Frm()
                       f.gSound = False : f.gKendiMenum = True : f.gKaydetModu = True
                       Ac(f, "VIEWERTEST", "JV2")
                       ' a TXT that can't be written: the error is shown, the pin stays unsaved
                       f.Label8.Text = "512"
                       Using kilit As New FileStream(p, FileMode.Open, FileAccess.Read, FileShare.None)
                           Ui.Mesajlar.Clear()
                           OlcBtn(f).PerformClick()
                       End Using
                       Assert.Contains(Ui.Mesajlar, Function(m) m.StartsWith("Kaydedilemedi"))
                       Assert.DoesNotContain("KAYDEDILDI", OlcBtn(f).Text)
                       Assert.Equal(0, Ui.Uye(f, "imgViewerIndex"))
                       OlcBtn(f).PerformClick()
                       Assert.Contains("KAYDEDILDI: 512", OlcBtn(f).Text)
                       Assert.True(Ui.PumpUntil(Function() OlcBtn(f).Text.Contains("PIN 2 "), 3000))
                       f.Label8.Text = "0000"
                       OlcBtn(f).PerformClick()
                       Assert.Contains("KAYDEDILDI: 000", OlcBtn(f).Text)
                       Dim satir = File.ReadAllLines(p)
                       Assert.Equal("1-512-http://127.0.0.1:1/a.png", satir(0))
                       Assert.Equal("2-000-http://127.0.0.1:1/b.png", satir(1))
                       Assert.StartsWith("#PROGRAMLANDI:", satir(2))
                       Assert.Contains("VIEWERTEST/SOKET/JV2/JV2.txt", CStr(Microsoft.Win32.Registry.GetValue(K, "DegisenDosyalar", "")))
                       f.gKendiMenum = False : f.gKaydetModu = False
                       Ui.Uye(f, "CloseImgViewer")
                       Ui.Pump(2200)
                   End Sub)
        Finally
            Directory.Delete(Application.StartupPath & "/KENDI_MENUM/MODELLER/VIEWERTEST", True)
            Microsoft.Win32.Registry.SetValue(K, "DegisenDosyalar", eskiD)
            Microsoft.Win32.Registry.SetValue(K, "MenuDegisti", eskiM)
        End Try
    End Sub
End Class
