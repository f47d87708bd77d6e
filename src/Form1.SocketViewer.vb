' Lets the user pick a socket from a panel drawn over the form, then steps through that socket's
' pins, showing a downloaded reference picture and playing spoken pin sounds for each one.
' ShowSelectionPanel fills gSecList and the gSecItemProgramli colour map, and SecList_DrawItem
' reads that map. Double-click and the SEC button both check licence and internet, clear the LEDs
' over HID and call ShowImageViewer. ShowImageViewer builds the viewer controls, parses the
' socket's TXT file from the startup folder into pinList and calls ImgLoad. ImgLoad shows the
' entry at imgViewerIndex, and for some entries it starts imgAutoTimer. The selected model in
' gSelectedIphoneModel drives the item colours, the image path and the TXT path, so it has to hold
' its value from the panel to the viewer.
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Runtime.CompilerServices
Imports System.IO
Imports System.Media
Imports System.Net
Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    ' SOKET LİSTESİ – programlı maddeler ayrı renkte gösterilir
    Private Sub ShowSelectionPanel(ByVal targetBtn As Button, ByVal items As String())
        ' The model has to survive here because the loop below uses it to colour items, and the
        ' select handlers use it to build the image and TXT paths.
        Dim savedSecim As String = gSelectedIphoneModel    ' CloseImgViewer sifirliyor; korur
        CloseImgViewer()
        gSelectedIphoneModel = savedSecim
        ' Passing Nothing leaves every model button as it is. Otherwise the given button is
        ' painted as active and remembered in gLastModelBtn.
        If targetBtn IsNot Nothing Then
            targetBtn.BackColor = Tema.AmberAktifZemin
            targetBtn.ForeColor = Color.White
            gLastModelBtn = targetBtn
        End If
        ' Any earlier panel is removed and disposed first, so repeated calls never stack two
        ' selection panels on the form.
        If gSecPanel IsNot Nothing Then
            Me.Controls.Remove(gSecPanel)
            gSecPanel.Dispose()
            gSecPanel = Nothing
        End If
        gSecPanel = New Panel()
        gSecPanel.Name = "PanelSecim"
        gSecPanel.BackColor = Tema.AmberPasifZemin
        gSecPanel.Size = New Size(416, 266)
        ' The panel spans 471 to 737 vertically, which is why ClientSize grows to 742 at the end
        ' of this method.
        gSecPanel.Location = New Point(2, 471)
        gSecPanel.BorderStyle = BorderStyle.None
        Dim baslik As New Label()
        baslik.Text = "SOKET SEC"
        baslik.ForeColor = Tema.AmberPasifYazi
        baslik.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.96, System.Drawing.FontStyle.Bold)
        baslik.Size = New Size(413, 26)
        baslik.Location = New Point(0, 5)
        baslik.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        gSecPanel.Controls.Add(baslik)
        gSecList = New ListBox()
        gSecList.Name = "lstSecim"
        gSecList.BackColor = Tema.AmberPasifZemin
        gSecList.ForeColor = Tema.AmberPasifYazi
        gSecList.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.96, System.Drawing.FontStyle.Bold)
        gSecList.Size = New Size(389, 182)
        gSecList.Location = New Point(12, 36)
        ' programlı maddeleri renkli göstermek için ListBox OwnerDrawFixed
        gSecList.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        ' Each row is the measured height of a sample string with an accent and a descender, plus
        ' 6 pixels, so owner-drawn text fits inside the fixed row.
        gSecList.ItemHeight = TextRenderer.MeasureText("Ağ", gSecList.Font).Height + 6
        ' The map is keyed by item text, so duplicate items in the array share one entry. It is
        ' rebuilt for the current model each time the panel is shown.
        gSecItemProgramli.Clear()
        For Each itm In items
            gSecList.Items.Add(itm)
            gSecItemProgramli(itm) = SoketProgramliMi(gSelectedIphoneModel, itm)
        Next
        ' Double-click and the SEC button run the same checks and the same path into the viewer.
        AddHandler gSecList.DoubleClick, AddressOf SecList_DoubleClick
        AddHandler gSecList.DrawItem, AddressOf SecList_DrawItem
        gSecPanel.Controls.Add(gSecList)

        Dim secBtn As New Button()
        secBtn.Text = "SEC"
        secBtn.BackColor = Tema.AmberAktifZemin
        secBtn.ForeColor = Tema.AmberAktifYazi
        secBtn.FlatStyle = FlatStyle.Flat
        secBtn.Size = New Size(186, 34)
        secBtn.Location = New Point(12, 218)
        secBtn.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.52, System.Drawing.FontStyle.Bold)
        AddHandler secBtn.Click, AddressOf SecBtn_Click
        gSecPanel.Controls.Add(secBtn)

        Dim kapatBtn As New Button()
        kapatBtn.Text = "KAPAT"
        kapatBtn.BackColor = Color.FromArgb(60, 60, 80)
        kapatBtn.ForeColor = Color.White
        kapatBtn.FlatStyle = FlatStyle.Flat
        kapatBtn.Size = New Size(186, 34)
        kapatBtn.Location = New Point(215, 218)
        kapatBtn.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.52, System.Drawing.FontStyle.Bold)
        AddHandler kapatBtn.Click, AddressOf SecKapat_Click
        gSecPanel.Controls.Add(kapatBtn)

        Me.Controls.Add(gSecPanel)
        gSecPanel.BringToFront()
        Me.ClientSize = New Size(420, 742)
    End Sub
    Private Sub Button46_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)


    End Sub
    Private Sub Button47_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)


    End Sub
    Private Sub Button48_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
    Private Sub SecList_DrawItem(ByVal sender As Object, ByVal e As DrawItemEventArgs)
        ' DrawItem can be raised with Index -1, for example when the list has no items, and there
        ' is nothing to draw then.
        If e.Index < 0 Then Exit Sub
        e.DrawBackground()
        Dim txt As String = gSecList.Items(e.Index).ToString()
        Dim programli As Boolean = False
        ' An item missing from the map leaves programli False, so it is drawn in the unprogrammed
        ' colour.
        gSecItemProgramli.TryGetValue(txt, programli)
        Dim renk As Color = If(programli, renkSoketProgramli, renkSoketProgramsiz)
        Dim sf As New StringFormat()
        sf.LineAlignment = StringAlignment.Center
        sf.Alignment = StringAlignment.Near
        ' The text is inset 3 pixels from the left and centred vertically in the row.
        Dim bounds As New Rectangle(e.Bounds.X + 3, e.Bounds.Y, e.Bounds.Width - 3, e.Bounds.Height)
        Using b As New SolidBrush(renk)
            e.Graphics.DrawString(txt, e.Font, b, bounds, sf)
        End Using
        ' Drawing the focus rectangle keeps a keyboard-focus cue visible, since owner drawing
        ' replaces the default rendering.
        e.DrawFocusRectangle()
    End Sub
    ' İnternet yoksa uyarı göster
    Private Function ResimlerIcinInternetVarMi() As Boolean
        ' Only the cached result of an earlier internet check is read here, and no new connection
        ' attempt is made. gLang True picks the Turkish text.
        If gSonInternetErisimBasarili Then Return True
        MsgBox(IIf(gLang, "Bu özellik internet olmadan kullanılamaz." & vbCrLf & vbCrLf & _
            "Lütfen internet bağlantınızı kontrol edin.",
            "This feature cannot be used without an internet connection." & vbCrLf & vbCrLf & _
            "Please check your internet connection."), _
            vbExclamation, "VOBOX - İNTERNET")
        Return False
    End Function

    ''' <summary>
    ''' The checks run in order: a selection exists, the licence passes, internet is available. If
    ''' any one fails, the handler returns and the panel stays open.
    ''' </summary>
    Private Sub SecList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        If gSecList Is Nothing OrElse gSecList.SelectedIndex < 0 Then Exit Sub
        If Not CheckLicenseForSocket() Then Exit Sub
        If Not ResimlerIcinInternetVarMi() Then Exit Sub
        Dim secim As String = gSecList.SelectedItem.ToString()
        gImgSoketAdi = secim
        ' The panel is taken off the form and the reference dropped before the viewer is built in
        ' the same area.
        Me.Controls.Remove(gSecPanel)
        gSecPanel = Nothing
        ' LED temizle
        BufferOut(0) = &H0 : BufferOut(1) = &H24 : BufferOut(2) = Asc("M") : BufferOut(3) = Asc("D")
        For i As Integer = 4 To 13
            BufferOut(i) = &H0
        Next
        HIDDLLInterface.hidWriteEx(VendorID, ProductID, BufferOut(0))
        If gSelectedIphoneModel <> "" Then
            ' With a model, the socket folder sits under the model's SOKET folder, except for
            ' IPHONE13MINI, where it follows the model directly. The trailing slash is trimmed
            ' later in ShowImageViewer, which then takes the last segment as the socket name.
            ShowImageViewer(("https://parts-images.example/VOBOX2/MODELLER/" & gSelectedIphoneModel & IIf(gSelectedIphoneModel = "IPHONE13MINI", "/", "/SOKET/")) & secim & "/")
        Else
            ShowImageViewer("https://parts-images.example/11/soket/" & secim & "/")
        End If
    End Sub
    ''' <summary>
    ''' This handler mirrors SecList_DoubleClick step for step, so a change to one normally belongs
    ''' in both.
    ''' </summary>
    Private Sub SecBtn_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If gSecList Is Nothing OrElse gSecList.SelectedIndex < 0 Then Exit Sub
        If Not CheckLicenseForSocket() Then Exit Sub
        If Not ResimlerIcinInternetVarMi() Then Exit Sub
        Dim secim As String = gSecList.SelectedItem.ToString()
        gImgSoketAdi = secim
        Me.Controls.Remove(gSecPanel)
        gSecPanel = Nothing
        BufferOut(0) = &H0 : BufferOut(1) = &H24 : BufferOut(2) = Asc("M") : BufferOut(3) = Asc("D")
        For i As Integer = 4 To 13
            BufferOut(i) = &H0
        Next
        HIDDLLInterface.hidWriteEx(VendorID, ProductID, BufferOut(0))
        If gSelectedIphoneModel <> "" Then
            ShowImageViewer(("https://parts-images.example/VOBOX2/MODELLER/" & gSelectedIphoneModel & IIf(gSelectedIphoneModel = "IPHONE13MINI", "/", "/SOKET/")) & secim & "/")
        Else
            ShowImageViewer("https://parts-images.example/11/soket/" & secim & "/")
        End If
    End Sub
    Private Sub SecKapat_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' On Error Resume Next lets the later reset steps still run if an earlier one throws.
        On Error Resume Next
        ' Clearing the model means a later selection panel colours its items and builds its paths
        ' without a model.
        gSelectedIphoneModel = ""
        If gSecPanel IsNot Nothing Then
            Me.Controls.Remove(gSecPanel)
            gSecPanel.Dispose()
            gSecPanel = Nothing
        End If
        ResetModelButtons()
        ApplyFormSize()
        GoToSTHome()
    End Sub
    Private Sub ShowImageViewer(ByVal url As String)
        ' TXT dosyasından referans pin listesi yükle (indirme yok)
        imgViewerUrl = url
        gHataliPinler.Clear()
        ' The last URL segment names the socket. A URL ending in "/SOKET/J1/" gives "J1".
        gTestSoketAdi = url.TrimEnd("/"c).Split("/"c).Last()
        Me.ClientSize = New Size(420, 662)
        Label1.Visible = False
        Label2.Visible = False
        Label3.Visible = False
        Label4.Visible = False
        Label6.Visible = False
        Label7.Visible = False
        Label8.Visible = True
        Label8.Location = New System.Drawing.Point(4, 25)
        ' A new PictureBox and buttons are created on every call and added to the form.
        imgViewerPb = New PictureBox()
        imgViewerPb.Name = "imgViewerPb"
        imgViewerPb.Size = New Size(416, 161)
        imgViewerPb.Location = New Point(2, 473)
        imgViewerPb.SizeMode = PictureBoxSizeMode.Zoom
        imgViewerPb.BackColor = Color.White
        Me.Controls.Add(imgViewerPb)
        ' The picture is first sent behind everything. The BringToFront calls further down then
        ' restack it and the buttons above the other form controls.
        imgViewerPb.SendToBack()
        AddHandler imgViewerPb.DoubleClick, AddressOf ImgPb_DoubleClick
        ' This label is 1x1 and hidden, so status and error texts written to it are never
        ' displayed.
        imgViewerSonuc = New Label()
        imgViewerSonuc.Size = New Size(1, 1)
        imgViewerSonuc.Location = New Point(0, 0)
        imgViewerSonuc.Visible = False
        imgViewerSonuc.Text = ""
        Me.Controls.Add(imgViewerSonuc)
        imgViewerPrev = New Button()
        imgViewerPrev.Text = "◄"
        imgViewerPrev.Size = New Size(68, 28)
        imgViewerPrev.Location = New Point(2, 634)
        imgViewerPrev.FlatStyle = FlatStyle.Flat
        imgViewerPrev.FlatAppearance.BorderSize = 0
        imgViewerPrev.BackColor = Tema.AmberPasifZemin
        imgViewerPrev.ForeColor = Color.White
        imgViewerPrev.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Controls.Add(imgViewerPrev)
        imgViewerOlc = New Button()
        imgViewerOlc.Text = "OLC"
        imgViewerOlc.Size = New Size(206, 28)
        imgViewerOlc.Location = New Point(72, 634)
        imgViewerOlc.FlatStyle = FlatStyle.Flat
        imgViewerOlc.FlatAppearance.BorderSize = 0
        imgViewerOlc.BackColor = Color.FromArgb(255, 180, 120)
        imgViewerOlc.ForeColor = Color.Black
        imgViewerOlc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        imgViewerOlc.UseVisualStyleBackColor = False
        Me.Controls.Add(imgViewerOlc)
        imgViewerBasaDon = New Button()
        imgViewerBasaDon.Text = "BAŞA" & vbCrLf & "DÖN"
        imgViewerBasaDon.Size = New Size(68, 28)
        imgViewerBasaDon.Location = New Point(280, 634)
        imgViewerBasaDon.FlatStyle = FlatStyle.Flat
        imgViewerBasaDon.FlatAppearance.BorderSize = 0
        imgViewerBasaDon.BackColor = Color.FromArgb(120, 120, 120)
        imgViewerBasaDon.ForeColor = Color.White
        imgViewerBasaDon.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Bold)
        imgViewerBasaDon.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        imgViewerBasaDon.Padding = New Padding(0)
        imgViewerBasaDon.UseVisualStyleBackColor = False
        Me.Controls.Add(imgViewerBasaDon)
        imgViewerNext = New Button()
        imgViewerNext.Text = "►"
        imgViewerNext.Size = New Size(68, 28)
        imgViewerNext.Location = New Point(350, 634)
        imgViewerNext.FlatStyle = FlatStyle.Flat
        imgViewerNext.FlatAppearance.BorderSize = 0
        imgViewerNext.BackColor = Tema.AmberPasifZemin
        imgViewerNext.ForeColor = Color.White
        imgViewerNext.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Controls.Add(imgViewerNext)
        imgViewerInfo = New Label()
        imgViewerInfo.Size = New Size(1, 1)
        imgViewerInfo.Visible = False
        Me.Controls.Add(imgViewerInfo)
        imgViewerPb.BringToFront()
        imgViewerSonuc.BringToFront()
        imgViewerPrev.BringToFront()
        imgViewerNext.BringToFront()
        imgViewerOlc.BringToFront()
        imgViewerBasaDon.BringToFront()
        AddHandler imgViewerPrev.Click, AddressOf ImgPrev_Click
        AddHandler imgViewerNext.Click, AddressOf ImgNext_Click
        AddHandler imgViewerBasaDon.Click, AddressOf ImgBasaDon_Click
        AddHandler imgViewerOlc.Click, AddressOf ImgOlc_Click
        Try
            Dim urlParts() As String = url.TrimEnd("/"c).Split("/"c)
            ' This is the same last segment as gTestSoketAdi.
            Dim name As String = urlParts(url.TrimEnd("/"c).Split("/"c).Length - 1)
            Dim txtPath As String = ""
            ' TXT dosyasından pin-text yükle
            Dim lines() As String
            ' Without a model, txtPath stays empty. The missing-file branch then reports and
            ' returns before pinList is cleared, the index is reset or ImgLoad runs.
            If gSelectedIphoneModel <> "" Then
                txtPath = System.Windows.Forms.Application.StartupPath & "\KENDI_MENUM\MODELLER\" & gSelectedIphoneModel & "\SOKET\" & name & "\" & name & ".txt"
            End If
            If txtPath <> "" AndAlso System.IO.File.Exists(txtPath) Then
                lines = System.IO.File.ReadAllLines(txtPath)
                gKendiMenumTxtPath = txtPath  ' Kaydet için dosya yolunu sakla
            Else
                gKendiMenumTxtPath = ""  ' Dosya bulunamazsa sıfırla
                MsgBox("TXT dosyasi bulunamadi:" & vbCrLf & txtPath, vbExclamation, "KENDI MENUM")
                Exit Sub
            End If
            ' Each line is split at its first two dashes into pin name, colour and text.
            ' "A12-RED-x-y" gives {"A12", "RED", "x-y"}, so later dashes stay in the text. An
            ' empty colour, as in "0--x", marks a reference entry in ImgLoad.
            pinList.Clear()
            For Each ln As String In lines
                If ln.Trim = "" Then Continue For
                If ln.TrimStart().StartsWith("#") Then Continue For
                Dim firstDash As Integer = ln.IndexOf("-")
                Dim secondDash As Integer = ln.IndexOf("-", firstDash + 1)
                ' Lines with fewer than two dashes are skipped, as are blank lines and lines
                ' starting with "#".
                If firstDash < 0 OrElse secondDash < 0 Then Continue For
                Dim pinAdi As String = ln.Substring(0, firstDash)
                Dim stColor As String = ln.Substring(firstDash + 1, secondDash - firstDash - 1)
                Dim pText As String = ln.Substring(secondDash + 1).Trim()
                pinList.Add({pinAdi, stColor, pText})
            Next
        Catch ex As Exception
            If imgViewerSonuc IsNot Nothing AndAlso imgViewerSonuc IsNot Nothing Then imgViewerSonuc.Text = "TXT HATASI: " & ex.Message
        End Try
        ' Showing a socket always starts from its first entry, with the test marked unfinished.
        imgViewerIndex = 0
        gTestBitti = False
        ImgLoad()
    End Sub
    Private Sub ImgLoad()
        ' LED açma YAPILMAZ — sadece referans resmi ve ses gösterir
        If pinList.Count = 0 OrElse imgViewerIndex >= pinList.Count Then Exit Sub
        Try
            Dim entry() As String = pinList(imgViewerIndex)
            Dim pText As String = entry(2)
            Dim stColor As String = entry(1)
            If imgViewerSonuc IsNot Nothing AndAlso imgViewerSonuc IsNot Nothing Then imgViewerSonuc.Text = "Yukleniyor..."
            imgViewerOlc.Enabled = True
            ' A tick-count parameter makes every request URL unique. "a.png" becomes
            ' "a.png?t=<ticks>", and "a.png?id=3" gets "&t=<ticks>" instead.
            Dim sep As String = IIf(pText.Contains("?"), "&", "?")
            Dim link As String = pText & sep & "t=" & DateTime.Now.Ticks.ToString()
            ' Cache bypass: WebClient kullan
            Dim wc As New WebClient()
            ' The no-cache policy and headers keep both the local cache and any intermediate cache
            ' from serving an older copy of the picture.
            wc.CachePolicy = New System.Net.Cache.RequestCachePolicy(System.Net.Cache.RequestCacheLevel.NoCacheNoStore)
            wc.Headers.Add("Cache-Control", "no-cache, no-store, must-revalidate")
            wc.Headers.Add("Pragma", "no-cache")
            ' The client disposes itself in its own completion handler. An error, a cancellation
            ' or an empty result leaves the previous picture in place.
            AddHandler wc.DownloadDataCompleted, New System.Net.DownloadDataCompletedEventHandler(
                Sub(sender2 As Object, args As System.Net.DownloadDataCompletedEventArgs)
                    wc.Dispose()
                    If args.Error IsNot Nothing OrElse args.Cancelled OrElse args.Result Is Nothing Then
                        Return
                    End If
                    ' İndirilen resmi kutuya koy (görüntüleyici bu arada kapandıysa atla)
                    If imgViewerPb Is Nothing Then Return
                    imgViewerPb.Image = Image.FromStream(New MemoryStream(args.Result))
                End Sub)
            ' The download runs in the background. The sound and button updates below run without
            ' waiting for it.
            wc.DownloadDataAsync(New Uri(link))

            ' Referans sesini çal: harf varsa önce harf wav, sonra pin wav çal
            If gSound OrElse gKaydetModu Then
                If stColor <> "" AndAlso entry(0) <> "0" Then

                    Dim harfWav As String = ""

                    Dim wav As String = ""

                    Dim pinAdi As String = entry(0).Trim()

                    Dim Harf As String = ""

                    Dim Sayi As String = pinAdi

                    ' A leading letter is split off. "A12" gives Harf "A" and Sayi "12".
                    If pinAdi.Length > 0 AndAlso Not Char.IsDigit(pinAdi(0)) Then

                        Harf = pinAdi.Substring(0, 1).ToUpper()

                        Sayi = pinAdi.Substring(1)

                    End If

                    ' Val reads the leading number, and text with no leading digits gives 0. In
                    ' English mode, 2000 is added, so "A7" plays 0007.wav in Turkish and 2007.wav
                    ' in English.
                    Dim pinNo As Integer = Val(Sayi)

                    If Not gLang Then pinNo += 2000

                    Dim wavName As String = ""

                    ' The file name is padded to four digits: 7 gives "0007" and 45 gives "0045".
                    ' Values of 1000 or more, including every English-mode number, are used as
                    ' they stand.
                    If pinNo < 10 Then

                        wavName = "000" & pinNo.ToString()

                    ElseIf pinNo < 100 Then

                        wavName = "00" & pinNo.ToString()

                    ElseIf pinNo < 1000 Then

                        wavName = "0" & pinNo.ToString()

                    Else

                        wavName = pinNo.ToString()

                    End If

                    wav = Application.StartupPath & "\mp3\" & wavName & ".wav"

                    ' With a letter, the letter clip plays first and the number clip starts 450 ms
                    ' later. The one-shot timer stops and disposes itself on its first tick.
                    If Harf <> "" Then

                        harfWav = Application.StartupPath & "\mp3\" & Harf & ".wav"

                        SafePlay(harfWav)

                        Dim t As New Timer()

                        t.Interval = 450

                        AddHandler t.Tick, Sub(s2 As Object, ev2 As EventArgs)

                                                t.Stop() : t.Dispose()

                                                If My.Computer.FileSystem.FileExists(wav) Then

                                                    SafePlay(wav)

                                                End If

                                            End Sub

                        t.Start()

                    ElseIf My.Computer.FileSystem.FileExists(wav) Then

                        SafePlay(wav)

                    End If

                End If

            End If

            ' OLC butonu her zaman turuncu + referans yazisi
            If imgViewerOlc IsNot Nothing Then
                imgViewerOlc.BackColor = Color.FromArgb(255, 180, 120)
                imgViewerOlc.ForeColor = Color.Black

                ' An empty colour marks a reference entry. Pin "0" stops auto-advance so the
                ' board-position step waits for the user. Any other reference entry starts a fresh
                ' 2000 ms timer that calls ImgAutoTimer_Tick.
                If stColor = "" Then
                    If entry(0) = "0" Then
                        ' Pin 0: "BOARD DURUŞ POZİSYONU (DEVAM)" yaz
                        imgViewerOlc.Text = "BOARD DURUŞ POZİSYONU" & vbCrLf & "(DEVAM)"
                        imgViewerOlc.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Bold)
                        imgViewerOlc.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                        imgViewerOlc.Padding = New Padding(0)
                        imgViewerOlc.Size = New Size(206, 28)
                        imgViewerOlc.Location = New Point(72, 634)
                        ' Timer var ise durdur
                        If imgAutoTimer IsNot Nothing Then
                            imgAutoTimer.Stop()
                            imgAutoTimer.Dispose()
                            imgAutoTimer = Nothing
                        End If
                    Else
                        imgViewerOlc.Text = (IIf(gImgSoketAdi <> "", gImgSoketAdi & " ", "")) & "PIN " & entry(0) & " - REFERANS"
                        imgViewerOlc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
                        imgViewerOlc.Padding = New Padding(0)
                        imgViewerOlc.Size = New Size(206, 28)
                        imgViewerOlc.Location = New Point(72, 634)
                        ' Any running timer is stopped and disposed before the replacement is
                        ' made, so only one auto-advance timer ticks at a time.
                        If imgAutoTimer IsNot Nothing Then
                            imgAutoTimer.Stop()
                            imgAutoTimer.Dispose()
                        End If
                        imgAutoTimer = New Timer()
                        imgAutoTimer.Interval = 2000
                        AddHandler imgAutoTimer.Tick, AddressOf ImgAutoTimer_Tick
                        imgAutoTimer.Start()
                    End If
                Else
                    imgViewerOlc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
                    imgViewerOlc.Padding = New Padding(0)
                    imgViewerOlc.Size = New Size(206, 28)
                    imgViewerOlc.Location = New Point(72, 634)
                    ' The last entry in pinList gets "(SON)" after its colour, marking the end of
                    ' the sequence.
                    If imgViewerIndex = pinList.Count - 1 Then
                        imgViewerOlc.Text = (IIf(gImgSoketAdi <> "", gImgSoketAdi & " ", "")) & "PIN " & entry(0) & " - " & stColor & "  (SON)"
                    Else
                        imgViewerOlc.Text = (IIf(gImgSoketAdi <> "", gImgSoketAdi & " ", "")) & "PIN " & entry(0) & " - " & stColor
                    End If
                End If
            End If
            ' Prev is disabled only on the first entry. Next stays enabled even on the last entry.
            imgViewerPrev.Enabled = imgViewerIndex > 0
            imgViewerNext.Enabled = True
        Catch ex As Exception
            ' An exception here only updates the status label, and the viewer stays open.
            If imgViewerSonuc IsNot Nothing Then imgViewerSonuc.Text = "HATA: " & ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' WAV dosyasini beklemeden calar. Dosya yoksa ya da makinede ses yoksa sessizce gecer (Mono'da
    ''' eksik dosya arka planda hata atar, bu yuzden once varligina bakilir).
    ''' </summary>
    Friend Sub SafePlay(ByVal path As String)
        Try
            ' Each call creates its own SoundPlayer, and Play returns at once without waiting for
            ' the clip to end.
            If File.Exists(path) Then
                Dim sp As New SoundPlayer(path)
                sp.Play()
            End If
        Catch
        End Try
    End Sub

End Class
