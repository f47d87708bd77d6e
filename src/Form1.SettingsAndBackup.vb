Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.IO

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Switches the UI to Turkish. The device report and the caption changes run only while gLang
    ''' is False, so clicking TR when Turkish is already active sends nothing and only repaints the
    ''' buttons. On Error Resume Next skips any statement that throws, including the HID write, and
    ''' the rest of the handler still runs.
    ''' </summary>
    Private Sub ButtonDilTR_Click(sender As Object, e As EventArgs)
        On Error Resume Next
        If Not gLang Then
            ' BufferOut is filled the same way by every sender in this file: index 0 is 0, index 1
            ' is &H24, index 2 differs per method and index 3 carries the value. Indexes 4 to 13
            ' are zeroed so no byte from an earlier report is left over.
            BufferOut(0) = 0
            BufferOut(1) = &H24
            BufferOut(2) = &H4C
            BufferOut(3) = &H30
            For i = 4 To 13
                BufferOut(i) = 0
            Next
            ' The language report is byte for byte the same in TR, EN and SetLanguage. Which
            ' language is active is tracked only by gLang on this side.
            hidWriteEx(VendorID, ProductID, BufferOut(0))
            gLang = True
            ' Label8 is rewritten only while it still shows the untouched prompt, so a mode name
            ' already shown there is kept.
            If Label8.Text = "Select Mode" Then Label8.Text = "Mod Secin"
            LabelDilTitle.Text = "DIL SECIMI"
            ButtonDilKapat.Text = "KAPAT"
        End If
        ' The chosen language button gets the passive amber colours and the other one gets the
        ' framed white style. This runs on every click, even when nothing was sent.
        ButtonDilTR.BackColor = Tema.AmberPasifZemin
        ButtonDilTR.ForeColor = Tema.AmberPasifYazi
        ButtonDilEN.BackColor = Tema.AmberEkranCerceve
        ButtonDilEN.ForeColor = Color.White
        ' Both refreshes read gLang, so they have to run after it has been updated above.
        GuncelleAnaMenuMetinleri()
        GuncelleToolTipler()
        ' click.wav from the mp3 folder under the program folder is played only when sound is
        ' enabled.
        If gSound Then SafePlay(Application.StartupPath & "\mp3\click.wav")
    End Sub

    ''' <summary>
    ''' Mirrors the TR handler. It acts only while gLang is True, then clears it and restores the
    ''' English captions.
    ''' </summary>
    Private Sub ButtonDilEN_Click(sender As Object, e As EventArgs)
        On Error Resume Next
        If gLang Then
            BufferOut(0) = 0
            BufferOut(1) = &H24
            BufferOut(2) = &H4C
            BufferOut(3) = &H30
            For i = 4 To 13
                BufferOut(i) = 0
            Next
            hidWriteEx(VendorID, ProductID, BufferOut(0))
            gLang = False
            If Label8.Text = "Mod Secin" Then Label8.Text = "Select Mode"
            LabelDilTitle.Text = "LANGUAGE"
            ButtonDilKapat.Text = "CLOSE"
        End If
        ButtonDilTR.BackColor = Tema.AmberEkranCerceve
        ButtonDilTR.ForeColor = Color.White
        ButtonDilEN.BackColor = Tema.AmberPasifZemin
        ButtonDilEN.ForeColor = Tema.AmberPasifYazi
        GuncelleAnaMenuMetinleri()
        GuncelleToolTipler()
        If gSound Then SafePlay(Application.StartupPath & "\mp3\click.wav")
    End Sub

    ''' <summary>
    ''' Hides the language panel and sends nothing to the device.
    ''' </summary>
    Private Sub ButtonDilKapat_Click(sender As Object, e As EventArgs)
        On Error Resume Next
        PanelDil.Visible = False
        If gSound Then SafePlay(Application.StartupPath & "\mp3\click.wav")
    End Sub

    ''' <summary>
    ''' Hides the settings panel and plays the same click sound.
    ''' </summary>
    Private Sub ButtonAyarKapat_Click(sender As Object, e As EventArgs)
        On Error Resume Next
        PanelAyar.Visible = False
        If gSound Then SafePlay(Application.StartupPath & "\mp3\click.wav")
    End Sub

    ''' <summary>
    ''' Takes a bare sound name, so "click" becomes StartupPath\mp3\click.wav.
    ''' </summary>
    Public Sub SafePlayPublic(dosya As String)
        On Error Resume Next
        SafePlay(Application.StartupPath & "\mp3\" & dosya & ".wav")
    End Sub

    Public Sub SendVoltOffset()
        On Error Resume Next
        ' The mask keeps the low eight bits, so a negative offset is sent in two's complement. For
        ' example, -3 And &HFF gives 253, and 300 gives 44.
        Dim offsetDeger As Integer = gVoltOffset And &HFF
        BufferOut(0) = 0
        BufferOut(1) = &H24 : BufferOut(2) = &H58 : BufferOut(3) = offsetDeger
        For i = 4 To 13 : BufferOut(i) = 0 : Next
        hidWriteEx(VendorID, ProductID, BufferOut(0))
    End Sub

    Public Sub SendDiyotOffset()
        On Error Resume Next
        ' Applies the same masking as the volt offset, with a different byte at index 2.
        Dim offsetDeger As Integer = gDiyotOffset And &HFF
        BufferOut(0) = 0
        BufferOut(1) = &H24 : BufferOut(2) = &H57 : BufferOut(3) = offsetDeger
        For i = 4 To 13 : BufferOut(i) = 0 : Next
        hidWriteEx(VendorID, ProductID, BufferOut(0))
    End Sub

    ''' <summary>
    ''' tabanX100 goes into index 3 without masking, so callers must pass a value that fits in a
    ''' BufferOut element.
    ''' </summary>
    Public Sub SendTabanValue(tabanX100 As Integer)
        On Error Resume Next
        BufferOut(0) = 0
        BufferOut(1) = &H24 : BufferOut(2) = &H54 : BufferOut(3) = tabanX100
        For i = 4 To 13 : BufferOut(i) = 0 : Next
        hidWriteEx(VendorID, ProductID, BufferOut(0))
    End Sub

    Public Sub SendBuzzerMute(muted As Boolean)
        On Error Resume Next
        BufferOut(0) = 0
        ' Muted sends &H31 and unmuted sends &H30. IIf returns Object, so CByte converts the
        ' result before it is stored.
        BufferOut(1) = &H24 : BufferOut(2) = &H5A : BufferOut(3) = CByte(IIf(muted, &H31, &H30))
        For i = 4 To 13 : BufferOut(i) = 0 : Next
        hidWriteEx(VendorID, ProductID, BufferOut(0))
    End Sub

    ''' <summary>
    ''' Unlike the TR and EN buttons, this sends the language report on every call, even when tr
    ''' equals the current gLang. It then rewrites the settings panel captions and the Button10 and
    ''' Button12 tooltips for the chosen language.
    ''' </summary>
    Public Sub SetLanguage(ByVal tr As Boolean)
        On Error Resume Next
        BufferOut(0) = 0
        BufferOut(1) = &H24 : BufferOut(2) = &H4C : BufferOut(3) = &H30
        For i As Integer = 4 To 13 : BufferOut(i) = 0 : Next
        hidWriteEx(VendorID, ProductID, BufferOut(0))
        gLang = tr        ' Form1 içindeki global değişkeni ayarla
        If gLang Then
            ' Türkçe
            If Label8.Text = "Select Mode" Then Label8.Text = "Mod Secin"
            ButtonAyarB4.Text = "Dil" & vbCrLf & "TR / EN"
            ButtonAyarDiyotKal.Text = "DIYOT" & vbCrLf & "KALIBRASYON"
            ButtonAyarVoltKal.Text = "VOLT" & vbCrLf & "KALIBRASYON"
            ButtonAyarOkumaModu.Text = "SES" & vbCrLf & "AYARLARI"
            ToolTip1.SetToolTip(Button10, "Ayarlar")
            ToolTip1.SetToolTip(Button12, "Ayarlar")
        Else
            ' English
            If Label8.Text = "Mod Secin" Then Label8.Text = "Select Mode"
            ButtonAyarB4.Text = "Lang" & vbCrLf & "ENG"
            ButtonAyarDiyotKal.Text = "DIODE" & vbCrLf & "CALIBRATION"
            ButtonAyarVoltKal.Text = "VOLT" & vbCrLf & "CALIBRATION"
            ButtonAyarOkumaModu.Text = "SOUND" & vbCrLf & "SETTINGS"
            ToolTip1.SetToolTip(Button10, "Settings")
            ToolTip1.SetToolTip(Button12, "Settings")
        End If
        ' These refreshes read gLang, so they run after it has been assigned.
        GuncelleAnaMenuMetinleri()
        GuncelleToolTipler()
    End Sub

    ''' <summary>
    ''' Recolours the display area. With gKaydetModu set, gLcdPanel (when it exists) and six labels
    ''' turn red (180,60,60), and Label8, Label1 and Label6 get white text. Otherwise everything
    ''' returns to the amber theme. Label2, Label7 and Label3 keep their text colour in both
    ''' branches.
    ''' </summary>
    Public Sub ApplyProgramlaGorunum()
        If gKaydetModu Then
            ' Kaydet modu: Kirmizi
            If gLcdPanel IsNot Nothing Then gLcdPanel.BackColor = Color.FromArgb(180, 60, 60)
            Label8.BackColor = Color.FromArgb(180, 60, 60)
            Label1.BackColor = Color.FromArgb(180, 60, 60)
            Label6.BackColor = Color.FromArgb(180, 60, 60)
            Label2.BackColor = Color.FromArgb(180, 60, 60)
            Label7.BackColor = Color.FromArgb(180, 60, 60)
            Label3.BackColor = Color.FromArgb(180, 60, 60)
            Label8.ForeColor = Color.White
            Label1.ForeColor = Color.White
            Label6.ForeColor = Color.White
        Else
            ' Normal mod: Amber ekran
            If gLcdPanel IsNot Nothing Then gLcdPanel.BackColor = Tema.AmberEkranZemin
            Label8.BackColor = Tema.AmberEkranZemin
            Label1.BackColor = Tema.AmberEkranZemin
            Label6.BackColor = Tema.AmberEkranZemin
            Label2.BackColor = Tema.AmberEkranZemin
            Label7.BackColor = Tema.AmberEkranZemin
            Label3.BackColor = Tema.AmberEkranZemin
            Label8.ForeColor = Tema.AmberEkranYazi
            Label1.ForeColor = Tema.AmberEkranAltYazi
            Label6.ForeColor = Tema.AmberEkranAltYazi
        End If
    End Sub

    ''' <summary>
    ''' Runs the ButtonAyarB5 click handler with this form as sender, so other code can trigger the
    ''' same action without a click.
    ''' </summary>
    Public Sub DoGuncelle()
        ButtonAyarB5_Click(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Returns True only after the downloaded setup program has been started. It returns False when
    ''' the user declines a repeat download, when the download fails, or when the program cannot be
    ''' started.
    ''' </summary>
    Public Function DoSesIndir() As Boolean
        Dim mp3Klasor As String = Application.StartupPath & "\mp3"
        ' Confirmation is asked only when the mp3 folder exists and holds at least one file. An
        ' empty or missing folder goes straight to the download.
        If Directory.Exists(mp3Klasor) Then
            If Directory.GetFiles(mp3Klasor).Length > 0 Then
                Dim yanit = MsgBox(IIf(gLang, _
                    "Ses dosyaları zaten yüklü." & vbCrLf & "Yine de indirilsin mi?", _
                    "Sound files are already installed." & vbCrLf & "Download again anyway?"), _
                    MsgBoxStyle.Question Or MsgBoxStyle.YesNo)
                If yanit <> MsgBoxResult.Yes Then Return False
            End If
        End If
        ' The download lands in the user temp folder under a fixed name, so each run overwrites
        ' the previous copy.
        Dim exePath As String = Path.Combine(Path.GetTempPath(), "Vobox2_mp3.exe")
        Try
            Dim wc As New System.Net.WebClient()
            ' Setting Proxy to Nothing makes the request bypass any system proxy.
            wc.Proxy = Nothing
            wc.DownloadFile("https://server.example/VOBOX2/Vobox2_mp3.exe", exePath)
        Catch ex As Exception
            MsgBox(IIf(gLang, "İndirme hatası: " & ex.Message, "Download error: " & ex.Message), MsgBoxStyle.Critical)
            Return False
        End Try
        Try
            Dim proc = System.Diagnostics.Process.Start(exePath)
            Try
                ' Waits up to 3 seconds for the setup window, then restores it and brings it to
                ' the front. WaitForInputIdle throws when the process has no GUI or has already
                ' exited. The empty inner Catch keeps that from being reported as a start failure.
                proc.WaitForInputIdle(3000)
                If proc.MainWindowHandle <> IntPtr.Zero Then
                    ShowWindow(proc.MainWindowHandle, SW_RESTORE)
                    SetForegroundWindow(proc.MainWindowHandle)
                End If
            Catch
            End Try
        Catch ex As Exception
            MsgBox(IIf(gLang, "Kurulum dosyasi baslatilamadi: " & ex.Message, "Could not start setup file: " & ex.Message), MsgBoxStyle.Critical)
            Return False
        End Try
        ' The function returns True right after this message and does not wait for the extraction
        ' to finish.
        MsgBox(IIf(gLang, "Açılan sayfada ""Ayıkla"" butonuna basınız.", "Please click the ""Extract"" button on the page that opens."), MsgBoxStyle.Information)
        Return True
    End Function

    ''' <summary>Kayit yapilan dosyanin yolunu degisen dosyalar listesine ekle (Kendi Menum modelleri).</summary>
    Private Sub MarkFileChanged(ByVal tamYol As String)
        ' Paths outside the KENDI_MENUM\MODELLER tree are ignored. For
        ' StartupPath\KENDI_MENUM\MODELLER\Marka\model.txt the stored entry is "Marka/model.txt";
        ' the +1 skips the backslash after the folder name.
        On Error Resume Next
        Dim kendiMenumYol As String = Application.StartupPath & "\KENDI_MENUM\MODELLER"
        If Not tamYol.StartsWith(kendiMenumYol) Then Exit Sub
        Dim goreliYol As String = tamYol.Substring(kendiMenumYol.Length + 1).Replace("\", "/")

        ' DegisenDosyalar is one "|"-separated string under the current user's registry key. An
        ' empty value starts a new list, and an entry already present is not added again, so each
        ' path appears once, in order of its first change.
        Dim mevcut As String = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\VoBox", "DegisenDosyalar", "")
        Dim liste As New List(Of String)
        If mevcut <> "" Then liste.AddRange(mevcut.Split("|"c))
        If Not liste.Contains(goreliYol) Then liste.Add(goreliYol)
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\VoBox", "DegisenDosyalar", String.Join("|", liste))
    End Sub

    ''' <summary>Turkce karakterleri sunucu ile uyumlu hale getir.</summary>
    Private Function SunucuIcinGuvenliAd(ByVal ad As String) As String
        ' Only these twelve Turkish letters are replaced; for example, "Kartış" becomes "Kartis".
        ' Every other character, including spaces and slashes, passes through, and the length
        ' never changes.
        Dim map As New Dictionary(Of Char, Char) From {
            {"ı"c, "i"c}, {"İ"c, "I"c}, {"ğ"c, "g"c}, {"Ğ"c, "G"c},
            {"ü"c, "u"c}, {"Ü"c, "U"c}, {"ş"c, "s"c}, {"Ş"c, "S"c},
            {"ö"c, "o"c}, {"Ö"c, "O"c}, {"ç"c, "c"c}, {"Ç"c, "C"c}
        }
        Dim sb As New Text.StringBuilder()
        For Each c As Char In ad
            If map.ContainsKey(c) Then sb.Append(map(c)) Else sb.Append(c)
        Next
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Re-sends every card folder under Atlas from a thread-pool task: each folder's pinler.txt
    ''' text and its foto.jpg, using the folder name as the card name. The Try covers only the
    ''' starting of the task. An exception inside the loop, such as a missing pinler.txt or Atlas
    ''' folder, ends the loop on the task without reaching this Catch.
    ''' </summary>
    Private Sub SunucuyaKartlariTazele()
        Try
            System.Threading.Tasks.Task.Run(Sub()
                For Each klasor In Directory.GetDirectories(Path.Combine(Application.StartupPath, "Atlas"))
                    ' Each call below starts its own background task, so uploads for different
                    ' cards can overlap.
                    UploadAtlasKarti(Path.GetFileName(klasor), File.ReadAllText(Path.Combine(klasor, "pinler.txt")))
                    UploadAtlasFoto(Path.GetFileName(klasor), Path.Combine(klasor, "foto.jpg"))
                Next
            End Sub)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Kart Adı/Pinler.txt dosyasını sunucudaki Atlas/{SeriNo}/{KartAdı}/Pinler.txt yoluna yükler.
    ''' </summary>
    Public Sub UploadAtlasKarti(kartAdi As String, pinlerTxtIcerik As String)
        ' Dogrudan o anki gReceivedSN okunur.
        Dim serial As String = gReceivedSN.Trim()
        ' The serial is read on the calling thread before the task starts, so the upload uses the
        ' value current at call time. Without a serial nothing is sent, and the skip is written to
        ' the Atlas log.
        If serial = "" Then
            AtlasYuklemeHatasiKaydet("Pinler.txt yuklemesi atlandi (" & kartAdi & "): cihaz bagli degil / seri no henuz okunmadi.")
            Return
        End If

        Try
            System.Threading.Tasks.Task.Run(Sub()
                Dim uploadUrl As String = "https://server.example/VOBOX2/upload_atlas_pinler.php"
                ' The server path is Atlas/<card name with Turkish letters replaced>/Pinler.txt,
                ' and the text is sent as UTF-8 bytes.
                HttpUploadDosyaBinary(uploadUrl, serial, "Atlas/" & SunucuIcinGuvenliAd(kartAdi) & "/Pinler.txt", System.Text.Encoding.UTF8.GetBytes(pinlerTxtIcerik), "Pinler.txt")
            End Sub)
        Catch
        End Try
    End Sub

    ''' <summary>Kart yedek PIN klasorunu sunucudan siler.</summary>
    Public Sub SilAtlasYedegi(kartAdi As String)
        ' Dogrudan o anki gReceivedSN okunur.
        Dim serial As String = gReceivedSN.Trim()
        ' Applies the same serial check and logging as the Pinler.txt upload.
        If serial = "" Then
            AtlasYuklemeHatasiKaydet("Silme atlandi (" & kartAdi & "): cihaz bagli degil / seri no henuz okunmadi.")
            Return
        End If
        Try
            System.Threading.Tasks.Task.Run(Sub()
                Dim deleteUrl As String = "https://server.example/VOBOX2/delete_atlas_kartlari.php"
                Dim deleteUrl2 As String = "https://server.example/VOBOX2/delete_atlas.php"
                ' One form body is built once and posted to both delete endpoints. Serial and card
                ' name are percent-encoded so characters such as & or spaces cannot split the
                ' fields.
                Dim postData As String = "anahtar=YOUR_API_KEY" & _
                    "&seriNo=" & Uri.EscapeDataString(serial) & _
                    "&kartAdi=" & Uri.EscapeDataString(SunucuIcinGuvenliAd(kartAdi))
                ' Each request has a 6-second timeout, and its response text is read and
                ' discarded. If this first request throws, the task ends and the second request is
                ' never sent.
                Dim request As System.Net.HttpWebRequest = CType(System.Net.WebRequest.Create(deleteUrl), System.Net.HttpWebRequest)
                request.Method = "POST"
                request.ContentType = "application/x-www-form-urlencoded"
                request.ContentLength = System.Text.Encoding.UTF8.GetByteCount(postData)
                request.Timeout = 6000
                request.Proxy = Nothing
                Using stream As System.IO.Stream = request.GetRequestStream()
                    stream.Write(System.Text.Encoding.UTF8.GetBytes(postData), 0, System.Text.Encoding.UTF8.GetByteCount(postData))
                End Using
                Using response As System.Net.HttpWebResponse = CType(request.GetResponse(), System.Net.HttpWebResponse)
                    Dim responseText As String = New System.IO.StreamReader(response.GetResponseStream()).ReadToEnd()
                End Using
                ' The second request is sent one second after the first response has been read.
                System.Threading.Thread.Sleep(1000)

                ' Ikinci silme istegi
                Dim request2 As System.Net.HttpWebRequest = CType(System.Net.WebRequest.Create(deleteUrl2), System.Net.HttpWebRequest)
                request2.Method = "POST"
                request2.ContentType = "application/x-www-form-urlencoded"
                request2.ContentLength = System.Text.Encoding.UTF8.GetByteCount(postData)
                request2.Timeout = 6000
                request2.Proxy = Nothing
                Using stream2 As System.IO.Stream = request2.GetRequestStream()
                    stream2.Write(System.Text.Encoding.UTF8.GetBytes(postData), 0, System.Text.Encoding.UTF8.GetByteCount(postData))
                End Using
                Using response2 As System.Net.HttpWebResponse = CType(request2.GetResponse(), System.Net.HttpWebResponse)
                    Dim responseText2 As String = New System.IO.StreamReader(response2.GetResponseStream()).ReadToEnd()
                End Using
            End Sub)
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Kart fotosunu sunucudaki Atlas/{SeriNo}/{KartAdı}/KartFoto.* yoluna yükler.
    ''' </summary>
    Public Sub UploadAtlasFoto(kartAdi As String, fotoYolu As String)
        ' Dogrudan o anki gReceivedSN okunur.
        Dim serial As String = gReceivedSN.Trim()
        ' Unlike UploadAtlasKarti, a missing serial returns here without a log entry.
        If serial = "" Then
            ' cihaz bagli degil -> fotoyu gonderme.
            Return
        End If

        ' A card without a photo file is skipped. The check runs before any task is started.
        If Not File.Exists(fotoYolu) Then Return

        Try
            System.Threading.Tasks.Task.Run(Sub()
                ' Scaling and re-encoding run inside the task, so the caller is not held up. The
                ' server always receives JPEG data named KartFoto.jpg, whatever the source format
                ' was.
                Dim veri = KucultVeSikistir(fotoYolu)
                Dim uploadUrl As String = "https://server.example/VOBOX2/upload_atlas_foto.php"
                HttpUploadDosyaBinary(uploadUrl, serial, "Atlas/" & SunucuIcinGuvenliAd(kartAdi) & "/KartFoto.jpg", veri, "KartFoto.jpg")
            End Sub)
        Catch
        End Try
    End Sub

    ''' <summary>Multipart form-data ile binary dosya yükle (farklı dosya adı destekler).</summary>
    Private Sub HttpUploadDosyaBinary(uploadUrl As String, seriNo As String, goreliYol As String, veri As Byte(), dosyaAdi As String)
        ' The boundary ends in a random GUID in hex, which makes a clash with the file bytes
        ' unlikely.
        Dim boundary As String = "----VboxSinir" & Guid.NewGuid().ToString("N")
        Dim crlf As String = vbCrLf

        ' The whole body is built in memory first so ContentLength can be set exactly before the
        ' request stream is opened.
        Using stream As New MemoryStream()
            Dim yaz = Sub(metin As String)
                          Dim bytes() As Byte = System.Text.Encoding.UTF8.GetBytes(metin)
                          stream.Write(bytes, 0, bytes.Length)
                      End Sub
            ' Each text field is written as a boundary line, a Content-Disposition header, a blank
            ' line, and then the value followed by CRLF.
            Dim parametre = Sub(ad As String, deger As String)
                                yaz("--" & boundary & crlf)
                                yaz("Content-Disposition: form-data; name=""" & ad & """" & crlf & crlf)
                                yaz(deger & crlf)
                            End Sub
            ' Fields go in this order: key, serial, relative path, and finally the file part. The
            ' server takes the target location from goreliYol.
            parametre("anahtar", "YOUR_API_KEY")
            parametre("seriNo", seriNo)
            parametre("goreliYol", goreliYol)

            yaz("--" & boundary & crlf)
            yaz("Content-Disposition: form-data; name=""dosya""; filename=""" & dosyaAdi & """" & crlf)
            yaz("Content-Type: application/octet-stream" & crlf & crlf)
            stream.Write(veri, 0, veri.Length)
            yaz(crlf)
            ' The closing boundary has "--" appended to mark the end of the body.
            yaz("--" & boundary & "--" & crlf)

            Dim postData() As Byte = stream.ToArray()
            Dim request As System.Net.HttpWebRequest = _
                CType(System.Net.WebRequest.Create(uploadUrl), System.Net.HttpWebRequest)
            request.Method = "POST"
            request.ContentType = "multipart/form-data; boundary=" & boundary
            request.ContentLength = postData.Length
            ' Allows 15 seconds, more than the 6 seconds used for the delete requests.
            request.Timeout = 15000
            request.Proxy = Nothing
            Using s As IO.Stream = request.GetRequestStream()
                s.Write(postData, 0, postData.Length)
            End Using
            ' The response is only disposed and never read. A non-success HTTP status makes
            ' GetResponse throw, and nothing here catches it, so the exception goes to the caller.
            Dim response As System.Net.HttpWebResponse = CType(request.GetResponse(), System.Net.HttpWebResponse)
            Using response
            End Using
        End Using
    End Sub

    ''' <summary>Metin dosyasini (Kendi Menum) ayni multipart yuklemeyle gonder.</summary>
    Private Sub HttpUploadFile(uploadUrl As String, seriNo As String, goreliYol As String, icerik As String)
        ' The multipart filename is the last segment of the relative path. Path.GetFileName also
        ' splits at "/", so "Marka/model.txt" is sent as "model.txt".
        HttpUploadDosyaBinary(uploadUrl, seriNo, goreliYol, System.Text.Encoding.UTF8.GetBytes(icerik), Path.GetFileName(goreliYol))
    End Sub

    ''' <summary>Atlas yukleme veya silme sirasinda meydana gelen hatalari uygulama klasorundeki Atlas\yukleme_hatalari.log dosyasina yaz.</summary>
    Private Sub AtlasYuklemeHatasiKaydet(mesaj As String)
        Try
            ' Each entry is one line: a local yyyy-MM-dd HH:mm:ss timestamp, " - " and the
            ' message. If the Atlas folder is missing, AppendAllText throws and the entry is
            ' dropped without notice.
            Dim logYolu As String = Application.StartupPath & "\Atlas\yukleme_hatalari.log"
            System.IO.File.AppendAllText(logYolu, System.DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & " - " & mesaj & System.Environment.NewLine)
        Catch
            ' log yazmak kritik degil; sessizce gec
        End Try
    End Sub

    ''' <summary>Fotografi en fazla 1280px genisliginde ve %70 JPEG kalitesinde sikistirip geri don.</summary>
    Private Function KucultVeSikistir(fotoYolu As String) As Byte()
        ' The loaded image is disposed when done. A 4000x3000 photo gives a ratio of 0.32 and
        ' comes out 1280x960. A 1000-pixel-wide photo keeps its size but is still re-encoded at
        ' quality 70.
        Using orijinal As Image = Tema.ResimYukle(fotoYolu)
            Dim w As Integer = orijinal.Width
            Dim h As Integer = orijinal.Height
            ' Cok genisse 1280px'e indir, orani koru
            If w > 1280 Then
                Dim ratio As Single = 1280.0F / w
                w = 1280
                h = CInt(h * ratio)
            End If
            Using kucuk As New Bitmap(w, h)
                Using g As Graphics = Graphics.FromImage(kucuk)
                    g.InterpolationMode = InterpolationMode.HighQualityBicubic
                    g.DrawImage(orijinal, 0, 0, w, h)
                End Using
                ' Kaliteyi %70 yaparak byte dizisi olustur
                Using ms As New MemoryStream()
                    ' First throws when no JPEG encoder is registered, and the exception reaches
                    ' the caller.
                    Dim jpegEncoder = System.Drawing.Imaging.ImageCodecInfo.GetImageEncoders().First(Function(e) e.MimeType = "image/jpeg")
                    Dim encoderParams As New System.Drawing.Imaging.EncoderParameters(1)
                    encoderParams.Param(0) = New System.Drawing.Imaging.EncoderParameter(System.Drawing.Imaging.Encoder.Quality, 70L)
                    kucuk.Save(ms, jpegEncoder, encoderParams)
                    Return ms.ToArray()
                End Using
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Uploads each file listed in DegisenDosyalar to upload.php as text. It runs only when there
    ''' is a serial, the model folder exists and the list is not empty.
    ''' </summary>
    Private Sub UploadKendiMenumVerileri()
        ' Seri no icin o anki okunabilir degeri al
        Dim serial As String = gReceivedSN.Trim()
        If serial = "" Then Exit Sub
        Dim modelKlasor As String = Application.StartupPath & "\KENDI_MENUM\MODELLER"
        If Not Directory.Exists(modelKlasor) Then Exit Sub

        ' Sadece degismis olan dosyalari yukle
        Dim degisenStr As String = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\VoBox", "DegisenDosyalar", "")
        If degisenStr = "" Then Exit Sub

        Dim degisenListesi() As String = degisenStr.Split("|"c)
        For Each goreliYol As String In degisenListesi
            ' Blank entries, such as those from a trailing "|", are skipped, as are entries whose
            ' files no longer exist.
            If goreliYol.Trim() = "" Then Continue For
            ' Each file has its own Try, so one failed upload does not stop the others.
            Try
                ' The stored forward slashes are turned back into backslashes to rebuild the local
                ' path under the model folder.
                Dim tamYol As String = modelKlasor & "\" & goreliYol.Replace("/", "\")
                If Not File.Exists(tamYol) Then Continue For
                Dim icerik As String = File.ReadAllText(tamYol)
                HttpUploadFile("https://server.example/VOBOX2/upload.php", serial, goreliYol, icerik)
            Catch
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Seri noya ait yedegi yuklemelerin gittigi sunucudan indirir: once dosya listesi (goreliYol
    ''' satirlari), sonra her dosya. Atlas/ ile baslayanlar Atlas klasorune, digerleri
    ''' KENDI_MENUM\MODELLER altina yazilir.
    ''' </summary>
    Public Sub RestoreBackupFromServer()
        ' One WebClient and one field collection serve every request. The first POST, without
        ' goreliYol, returns the file list. Each line is then fetched by setting goreliYol in the
        ' same collection, which overwrites the previous value.
        Try
            Dim wc As New System.Net.WebClient()
            wc.Proxy = Nothing
            Dim alanlar As New System.Collections.Specialized.NameValueCollection()
            alanlar("anahtar") = "YOUR_API_KEY"
            alanlar("seriNo") = gReceivedSN.Trim()
            Dim liste As String = System.Text.Encoding.UTF8.GetString(wc.UploadValues("https://server.example/VOBOX2/restore.php", alanlar))
            Dim sayi As Integer = 0
            ' Both CRLF and LF line endings are accepted, and blank lines are dropped.
            For Each goreliYol As String In liste.Split(New String() {vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
                alanlar("goreliYol") = goreliYol.Trim()
                Dim veri() As Byte = wc.UploadValues("https://server.example/VOBOX2/restore.php", alanlar)
                Dim hedef As String
                ' Atlas entries are mapped back to the local names used on upload:
                ' "Atlas/Kart/Pinler.txt" becomes StartupPath\Atlas\Kart\pinler.txt, and
                ' KartFoto.jpg becomes foto.jpg. Card folder names come back as stored on the
                ' server, with Turkish letters already replaced. All other entries go under
                ' KENDI_MENUM\MODELLER.
                If goreliYol.StartsWith("Atlas/") Then
                    hedef = Application.StartupPath & "\" & goreliYol.Trim().Replace("/Pinler.txt", "/pinler.txt").Replace("/KartFoto.jpg", "/foto.jpg").Replace("/", "\")
                Else
                    hedef = Application.StartupPath & "\KENDI_MENUM\MODELLER\" & goreliYol.Trim().Replace("/", "\")
                End If
                ' Missing folders are created, and existing files are overwritten.
                Directory.CreateDirectory(Path.GetDirectoryName(hedef))
                File.WriteAllBytes(hedef, veri)
                sayi += 1
            Next
            ' The count covers only the files written. An exception in the loop jumps to the error
            ' message, and files already written stay in place.
            MsgBox(IIf(gLang, "Yedek geri yüklendi: " & sayi & " dosya.", "Backup restored: " & sayi & " files."), MsgBoxStyle.Information)
        Catch ex As Exception
            MsgBox(IIf(gLang, "İndirme hatası: " & ex.Message, "Download error: " & ex.Message), MsgBoxStyle.Critical)
        End Try
    End Sub


    ''' <summary>
    ''' Starts the model upload in the background only when a network is available and the registry
    ''' flag MenuDegisti is "1". Any other value, including the default "0", does nothing.
    ''' </summary>
    Private Sub CheckAndUploadIfChanged()
        If Not My.Computer.Network.IsAvailable Then Exit Sub

        Dim changed As String = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\VoBox", "MenuDegisti", "0")
        If changed <> "1" Then Exit Sub

        Try
            Task.Run(Sub() UploadKendiMenumVerileri())
        Catch
        End Try
    End Sub

End Class
