' Walks a user through measuring the test points of one board: it loads the board photo and the
' active points from pinler.txt in the card's folder, sorts them by TP number and draws them over
' the zoomable photo. The current point is held in index, and each measurement, from the main
' form's OlcButonBasildi event or btnOlc_Click, compares the main form's Label8 text with the
' point's reference value. After a 1600 ms pause the next unmeasured point is chosen, and once
' olculenIndeksler covers every point, TestiTamamla opens a report of the mismatches held in
' hataliTPler. Point rectangles are kept in original image pixels, and painting, hit testing,
' label placement and scroll centering all multiply them by the shared zoomFactor. Several
' WinForms timers order the steps: a 150 ms live reading, a 2 s delayed auto zoom per point, the
' advance pause, the result sound delay and the report delay.
Partial Public Class FormOlcumYap
    Inherits FormOzel

    ''' <summary>
    ''' May be Nothing; every use below checks both Nothing and IsDisposed before touching the main
    ''' form.
    ''' </summary>
    Private ReadOnly anaForm As Form1
    Private ReadOnly fotoYolu As String
    Private ReadOnly pinlerYolu As String

    Private scrollPanel As Panel
    Private pic As PictureBox
    ''' <summary>
    ''' Stays Nothing when foto.jpg is missing, so the zoom and sizing code checks for it and skips.
    ''' </summary>
    Private orijinalResim As Image

    ''' <summary>
    ''' Holds only rows whose active flag is "1", sorted by TP number, and is filled only in Yukle.
    ''' Every later change to index stays in 0 to Count-1, so tpler(index) is valid whenever Count
    ''' is above zero.
    ''' </summary>
    Private tpler As New List(Of TPKaydi)
    ''' <summary>
    ''' Position of the current point in tpler, not its TP number.
    ''' </summary>
    Private index As Integer = 0
    Private kartAdiAlan As String = ""

    Private sagTikMenu As ContextMenuStrip
    ''' <summary>
    ''' Flipped by OlcumTimer_Tick to make the arrow blink; pic_Paint draws the arrow only while
    ''' this is True.
    ''' </summary>
    Private okGoster As Boolean = True
    Private okYanipSonmeSayaci As Integer = 0
    ''' <summary>
    ''' Screen pixels per original image pixel. The wheel keeps it between 0.2 and 6 and auto zoom
    ''' caps it at 6, but the fit value from HesaplaFitZoom is used as it comes.
    ''' </summary>
    Private zoomFactor As Single = 1.0F

    Private lblCanliOlcum As Label
    Private olcumTimer As Timer
    Private bildirimEtiketi As Label
    Private bildirimTimer As Timer

    ' Test akisi
    Private olculenIndeksler As New HashSet(Of Integer)
    ''' <summary>
    ''' Each entry is {name, reference, reading}. btnOlc_Click removes earlier entries with the same
    ''' name first, so a point appears at most once.
    ''' </summary>
    Private hataliTPler As New List(Of String())
    ''' <summary>
    ''' Once True, measurements are ignored and the arrow is hidden until TumOlcumuBastanAl clears
    ''' it.
    ''' </summary>
    Private testBittiMi As Boolean = False
    Private gecisTimer As Timer
    Private sesTimer As Timer
    Private raporTimer As Timer
    ' Her TP icin bir kerelik, adim adim otomatik zoom yaptirir.
    Private baslangicZoomTimer As Timer
    Private ReadOnly ZOOM_ADIM_SAYISI As Integer = 10
    ' 1.075^10 ~ 2.0x (yaklasik iki kat buyutme)
    Private ReadOnly OTOMATIK_ZOOM_ADIM_ORANI As Single = 1.075F

    ''' <summary>
    ''' X and Y give the top-left and W and H the size of the point's bounding box, all in original
    ''' image pixels, exactly as read from pinler.txt.
    ''' </summary>
    Private Class TPKaydi
        Public Ad As String
        Public Deger As String
        Public X As Integer
        Public Y As Integer
        Public W As Integer
        Public H As Integer
    End Class

    ''' <summary>
    ''' Construction order matters: the panel, picture box and label must exist before Yukle and
    ''' OverlayGuncelle, because Yukle reads scrollPanel's size and sets pic.Image, and
    ''' OverlayGuncelle positions lblCanliOlcum. Files are looked up as
    ''' kartlarKlasoru\kartAdi\foto.jpg and pinler.txt.
    ''' </summary>
    Public Sub New(kartAdi As String, kartlarKlasoru As String, Optional anaFormParam As Form1 = Nothing)
        MyBase.New(kartAdi & " - OLCUM")
        BaslikRenkleriniAyarla(Tema.AmberPasifZemin, Color.Black)
        anaForm = anaFormParam
        kartAdiAlan = kartAdi

        Dim yol As String = IO.Path.Combine(kartlarKlasoru, kartAdi)
        fotoYolu = IO.Path.Combine(yol, "foto.jpg")
        pinlerYolu = IO.Path.Combine(yol, "pinler.txt")

        Me.ClientSize = New Size(1120, 890)

        scrollPanel = New Panel()
        scrollPanel.Dock = DockStyle.Fill
        scrollPanel.BackColor = Color.FromArgb(14, 15, 18)
        scrollPanel.AutoScroll = True
        IcerikAlani.Controls.Add(scrollPanel)
        scrollPanel.BringToFront()

        pic = New PictureBox()
        pic.SizeMode = PictureBoxSizeMode.StretchImage
        pic.BackColor = Color.FromArgb(14, 15, 18)
        ' TabStop'u acarak picture box'un klavye odagini alabilmesini sagliyoruz.
        pic.TabStop = True
        ' pic gets two MouseDown and two MouseUp handlers, and each returns early for buttons it
        ' does not handle: left click selects a point, middle drag pans and right button release
        ' shows the menu.
        AddHandler pic.MouseDown, AddressOf pic_MouseDown
        AddHandler pic.MouseWheel, AddressOf pic_MouseWheel
        ' Orta tus (tekerlek tiklama) ile elle kaydirma.
        AddHandler pic.MouseDown, AddressOf pic_MouseDownOrta
        AddHandler pic.MouseMove, AddressOf pic_MouseMoveOrta
        AddHandler pic.MouseUp, AddressOf pic_MouseUpOrta
        AddHandler pic.MouseUp, AddressOf pic_MouseUp
        ' Mouse wheel events go to the focused control, so focusing on enter lets the wheel zoom
        ' without a click first.
        AddHandler pic.MouseEnter, Sub() pic.Focus()
        AddHandler pic.Paint, AddressOf pic_Paint
        scrollPanel.Controls.Add(pic)

        ' Its items are rebuilt in SagTikMenu_Opening each time it opens.
        sagTikMenu = New ContextMenuStrip()
        AddHandler sagTikMenu.Opening, AddressOf SagTikMenu_Opening
        pic.ContextMenuStrip = sagTikMenu

        ' Canli olcum gostergesi (etiket)
        lblCanliOlcum = New Label()
        lblCanliOlcum.AutoSize = True
        lblCanliOlcum.BackColor = Color.White
        lblCanliOlcum.ForeColor = Color.Black
        lblCanliOlcum.Font = New Font("Consolas", 18, FontStyle.Bold)
        lblCanliOlcum.BorderStyle = BorderStyle.FixedSingle
        ' The label is a child of pic, so its Location is in zoomed image coordinates, the same
        ' space that EkranaOrijindenCevir returns.
        pic.Controls.Add(lblCanliOlcum)
        lblCanliOlcum.BringToFront()

        ' Etiket uzerindeyken referans degerini duzenleyebilmek icin
        ' ayri bir sag tik menusu atiyoruz.
        Dim sagTikOverlayMenu As New ContextMenuStrip()
        ' This menu belongs only to the label, so right-clicking the label offers editing instead
        ' of the navigation menu.
        Dim miDuzenle As ToolStripItem = sagTikOverlayMenu.Items.Add("Referans Degerini Duzenle")
        AddHandler miDuzenle.Click, AddressOf ReferansDegeriniDuzenle
        lblCanliOlcum.ContextMenuStrip = sagTikOverlayMenu

        Yukle()

        ' Cihazi diyot moduna al ve fiziksel olc butonunu bagla.
        If anaForm IsNot Nothing AndAlso Not anaForm.IsDisposed Then
            ' Called once, on opening, and only when a main form was passed in.
            anaForm.GonderDiyotModuKomutu()
            ' The subscription is removed in TestiTamamla and on closing, and TumOlcumuBastanAl
            ' removes it before adding it again, so a restart does not subscribe twice.
            AddHandler anaForm.OlcButonBasildi, AddressOf FizikselOlcButonu_Basildi
        End If

        ' Timer uzerinden canli veri gostergesi
        olcumTimer = New Timer()
        ' Every tick copies the latest reading into the label and advances the arrow blink
        ' counter.
        olcumTimer.Interval = 150
        AddHandler olcumTimer.Tick, AddressOf OlcumTimer_Tick
        olcumTimer.Start()

        AddHandler Me.FormClosing, AddressOf FormOlcumYap_FormClosing

        ' True makes the main form announce the first point's number.
        OverlayGuncelle(True)
        ' Form acildiktan sonra ilk TP'ye odaklanan zoom'u baslat.
        BaslangicOdakliZoomBaslat()
    End Sub

    ''' <summary>
    ''' Bir sure bekledikten sonra mevcut index'teki TP'ye dogru
    ''' ZOOM_ADIM_SAYISI kadar yakinlastirir.
    ''' </summary>
    Private Sub BaslangicOdakliZoomBaslat()
        ' Stopping the old timer first means only the latest request zooms, so quick moves between
        ' points do not stack several zooms.
        If baslangicZoomTimer IsNot Nothing Then
            baslangicZoomTimer.Stop()
            baslangicZoomTimer = Nothing
        End If
        baslangicZoomTimer = New Timer()
        ' The zoom starts 2000 ms after the request, so the user first sees the whole board at fit
        ' zoom.
        baslangicZoomTimer.Interval = 2000
        AddHandler baslangicZoomTimer.Tick, AddressOf BaslangicZoomTimer_Tick
        baslangicZoomTimer.Start()
    End Sub

    Private Sub BaslangicZoomTimer_Tick(sender As Object, e As EventArgs)
        ' Stopped and unhooked at once so the zoom runs a single time per request.
        baslangicZoomTimer.Stop()
        RemoveHandler baslangicZoomTimer.Tick, AddressOf BaslangicZoomTimer_Tick
        baslangicZoomTimer = Nothing

        ' All ten steps run inside this one tick. From a fit zoom of 0.5 the result is 0.5 ×
        ' 1.075^10, about 1.03, and the cap in each step stops it at 6.
        For adim As Integer = 1 To ZOOM_ADIM_SAYISI
            TekerlekAdimiUygulaOdakli()
        Next
    End Sub

    ''' <summary>
    ''' Tek bir zoom adimini uygular. Fare konumuna bakmadan her zaman
    ''' mevcut index'teki TP'nin merkezine odaklanir.
    ''' </summary>
    Private Sub TekerlekAdimiUygulaOdakli()
        ' Called from the timer tick, so it must tolerate a board with no photo or no active
        ' points.
        If orijinalResim Is Nothing OrElse tpler.Count = 0 Then Return

        ' Each step only enlarges, so only the upper cap of 6 is needed here.
        zoomFactor = Math.Min(6.0F, zoomFactor * OTOMATIK_ZOOM_ADIM_ORANI)

        pic.Size = New Size(CInt(orijinalResim.Width * zoomFactor), CInt(orijinalResim.Height * zoomFactor))

        ' Odak her zaman mevcut TP'nin merkezi
        Dim wk As TPKaydi = tpler(index)
        ' Example: a point with X=400 and W=40 has center 420. At zoom 2 that is 840, and with an
        ' 800-pixel panel the scroll X becomes 840 - 400 = 440, which puts the point in the middle
        ' of the view.
        Dim mevcutMerkezX As Integer = wk.X + (wk.W \ 2)
        Dim mevcutMerkezY As Integer = wk.Y + (wk.H \ 2)
        Dim tpEkranMerkezi As New Point(CInt(mevcutMerkezX * zoomFactor), CInt(mevcutMerkezY * zoomFactor))

        ' Math.Max keeps the target non-negative for points near the top or left edge, where the
        ' image cannot scroll further.
        Dim hedefScrollX As Integer = Math.Max(0, tpEkranMerkezi.X - (scrollPanel.ClientSize.Width \ 2))
        Dim hedefScrollY As Integer = Math.Max(0, tpEkranMerkezi.Y - (scrollPanel.ClientSize.Height \ 2))
        scrollPanel.AutoScrollPosition = New Point(hedefScrollX, hedefScrollY)
        ' False: the zoom steps reposition the label without announcing the point again.
        OverlayGuncelle(False)
        pic.Invalidate()
    End Sub

    ''' <summary>
    ''' Each non-blank line is split by PinSatiriBol. The first part is a "~" header of name,
    ''' reference and active flag, and the next four parts are X, Y, W and H. Lines with fewer than
    ''' five parts or a flag other than "1" are skipped. CInt on a non-numeric coordinate throws,
    ''' and nothing in this method catches it.
    ''' </summary>
    Private Sub Yukle()
        If IO.File.Exists(fotoYolu) Then
            orijinalResim = Tema.ResimYukle(fotoYolu)
        End If

        tpler.Clear()
        If IO.File.Exists(pinlerYolu) Then
            For Each satir In IO.File.ReadAllLines(pinlerYolu)
                If satir.Trim() = "" Then Continue For
                Dim ana = PinSatiriBol(satir)
                If ana.Length >= 5 Then
                    ' Example: "TP12~0.54~1" gives Ad "TP12", Deger "0.54" and is kept; "TP3~0.6"
                    ' has no flag and is skipped.
                    Dim baslik = ana(0).Split("~"c)
                    Dim aktifMi As Boolean = (baslik.Length > 2 AndAlso baslik(2) = "1")
                    If Not aktifMi Then Continue For

                    Dim r As New TPKaydi()
                    r.Ad = baslik(0)
                    r.Deger = If(baslik.Length > 1, baslik(1), "")
                    r.X = CInt(ana(1))
                    r.Y = CInt(ana(2))
                    r.W = CInt(ana(3))
                    r.H = CInt(ana(4))
                    tpler.Add(r)
                End If
            Next
        End If

        ' Names without a parsable number sort as 0, ahead of every numbered point. List.Sort is
        ' not stable, so points with equal numbers may come out in any order.
        tpler.Sort(Function(a, b) TPNumarasi(a.Ad).CompareTo(TPNumarasi(b.Ad)))

        If orijinalResim IsNot Nothing Then
            ' A new board opens at fit zoom with the picture at the panel's top-left corner.
            zoomFactor = HesaplaFitZoom()
            pic.Image = orijinalResim
            pic.Size = New Size(CInt(orijinalResim.Width * zoomFactor), CInt(orijinalResim.Height * zoomFactor))
            pic.Location = New Point(0, 0)
        End If
    End Sub

    ''' <summary>
    ''' The smaller of the two ratios makes the whole image fit. Example: a 1100x850 panel and a
    ''' 2200x1000 image give min(0.5, 0.85) = 0.5.
    ''' </summary>
    Private Function HesaplaFitZoom() As Single
        If orijinalResim Is Nothing Then Return 1.0F
        Return Math.Min(CSng(scrollPanel.Width) / CSng(orijinalResim.Width), CSng(scrollPanel.Height) / CSng(orijinalResim.Height))
    End Function

    ''' <summary>
    ''' Every "TP" in the name is removed before parsing: "TP12" gives 12. "TP" or "X5" fail to
    ''' parse, and 0 is returned.
    ''' </summary>
    Private Function TPNumarasi(ad As String) As Integer
        Dim x As Integer
        Integer.TryParse(ad.Replace("TP", ""), x)
        Return x
    End Function

    ''' <summary>
    ''' Orijinal resim koordinatini zoom faktoru ile orantili ekran
    ''' koordinatina cevirir. Pic'in (0,0)'da oldugu varsayilir.
    ''' </summary>
    Private Function EkranaOrijindenCevir(orX As Integer, orY As Integer, orW As Integer, orH As Integer) As Rectangle
        ' Each value is rounded on its own with CInt, which rounds half to even: X=101 at zoom 0.5
        ' gives 50.5, stored as 50.
        Return New Rectangle(
            CInt(orX * zoomFactor),
            CInt(orY * zoomFactor),
            CInt(orW * zoomFactor),
            CInt(orH * zoomFactor))
    End Function

    ''' <summary>
    ''' Mouse tekerlegi ile zoom yapar; odak mevcut TP'nin merkezidir.
    ''' </summary>
    Private Sub pic_MouseWheel(sender As Object, e As MouseEventArgs)
        ' Each wheel event changes the zoom by one 1.15 step whatever the size of Delta, and the
        ' view stays centered on the current point, not on the cursor.
        If orijinalResim Is Nothing Then Return

        ' Her bir tekerlek adimi icin zoom orani artiyor/azaliyor.
        If e.Delta > 0 Then
            ' Example: from 1.0 one notch up gives 1.15, a second 1.3225; one notch down from 1.0
            ' gives about 0.87.
            zoomFactor = Math.Min(6.0F, zoomFactor * 1.15F)
        Else
            zoomFactor = Math.Max(0.2F, zoomFactor / 1.15F)
        End If

        pic.Size = New Size(CInt(orijinalResim.Width * zoomFactor), CInt(orijinalResim.Height * zoomFactor))

        ' With no points the picture is resized but the scroll position is left as it is.
        If tpler.Count > 0 Then
            ' Odak her zaman mevcut TP'nin merkezi
            Dim wk As TPKaydi = tpler(index)
            Dim mevcutMerkezX As Integer = wk.X + (wk.W \ 2)
            Dim mevcutMerkezY As Integer = wk.Y + (wk.H \ 2)
            Dim tpEkranMerkezi As New Point(CInt(mevcutMerkezX * zoomFactor), CInt(mevcutMerkezY * zoomFactor))
            Dim hedefScrollX As Integer = Math.Max(0, tpEkranMerkezi.X - (scrollPanel.ClientSize.Width \ 2))
            Dim hedefScrollY As Integer = Math.Max(0, tpEkranMerkezi.Y - (scrollPanel.ClientSize.Height \ 2))
            ' The scroll, label move and repaint are queued to run after the current wheel event
            ' has been handled, not inside it.
            BeginInvoke(Sub()
                            scrollPanel.AutoScrollPosition = New Point(hedefScrollX, hedefScrollY)
                            OverlayGuncelle(False)
                            pic.Invalidate()
                        End Sub)
        End If
    End Sub

    ' Orta tus ile kaydirma icin imlecin baslangic konumu ve o anda
    ' scrollPanel'in konumu hatirlaniyor.
    Private mausOrtaSurukluyor As Boolean = False
    ''' <summary>
    ''' The start position is kept in screen coordinates, because e.Location is relative to pic, and
    ''' pic moves under the cursor as the panel scrolls.
    ''' </summary>
    Private mausOrtaBaslangicMouse As Point
    Private mausOrtaBaslangicScrollX As Integer
    Private mausOrtaBaslangicScrollY As Integer

    ''' <summary>
    ''' Tekerlegin ortasina basildiginda fare hareketine gore kaydirma yapar;
    ''' fare hareket farki dogrudan scrollPanel'in AutoScrollPosition'una
    ''' yansitilir.
    ''' </summary>
    Private Sub pic_MouseDownOrta(sender As Object, e As MouseEventArgs)
        If e.Button <> MouseButtons.Middle Then Return
        mausOrtaSurukluyor = True
        mausOrtaBaslangicMouse = Cursor.Position
        ' AutoScrollPosition reads back as negative offsets, so Abs turns them into the positive
        ' values the setter expects.
        mausOrtaBaslangicScrollX = Math.Abs(scrollPanel.AutoScrollPosition.X)
        mausOrtaBaslangicScrollY = Math.Abs(scrollPanel.AutoScrollPosition.Y)
        pic.Cursor = Cursors.SizeAll
    End Sub

    Private Sub pic_MouseMoveOrta(sender As Object, e As MouseEventArgs)
        If Not mausOrtaSurukluyor Then Return
        Dim su = Cursor.Position
        Dim dx = su.X - mausOrtaBaslangicMouse.X
        Dim dy = su.Y - mausOrtaBaslangicMouse.Y
        ' Example: the scroll starts at X=200 and the cursor moves 30 pixels right, giving 170, so
        ' the image follows the cursor. Math.Max stops at the left edge.
        Dim yeniX As Integer = Math.Max(0, mausOrtaBaslangicScrollX - dx)
        Dim yeniY As Integer = Math.Max(0, mausOrtaBaslangicScrollY - dy)
        scrollPanel.AutoScrollPosition = New Point(yeniX, yeniY)
    End Sub

    Private Sub pic_MouseUpOrta(sender As Object, e As MouseEventArgs)
        If e.Button <> MouseButtons.Middle Then Return
        mausOrtaSurukluyor = False
        pic.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Every point is drawn in red; only the outline width, 4 against 2.5, marks the current one.
    ''' </summary>
    Private Sub pic_Paint(sender As Object, e As PaintEventArgs)
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

        ' One font is made per paint and disposed after the loop.
        Dim yaziFont As New Font(Tema.YaziKucuk.FontFamily, 13.1F, FontStyle.Regular)

        For i = 0 To tpler.Count - 1
            Dim t = tpler(i)

            ' Koordinatlari orijinal resim -> ekran donusumu (zoom faktoru ile)
            Dim r = EkranaOrijindenCevir(t.X, t.Y, t.W, t.H)

            Dim mevcutMi = (i = index)
            Dim renk = Color.Red

            Using dolguFirca = New SolidBrush(Color.FromArgb(90, renk))
                e.Graphics.FillEllipse(dolguFirca, r)
            End Using

            Using cerceveKalem = New Pen(renk, If(mevcutMi, 4.0F, 2.5F))
                e.Graphics.DrawEllipse(cerceveKalem, r)
            End Using

            ' Arti (crosshair) isareti ile hedef noktayi belirt.
            Dim cx As Integer = r.X + r.Width \ 2
            Dim cy As Integer = r.Y + r.Height \ 2
            ' The crosshair arm is a quarter of the drawn width, at least 4: a 40-pixel wide
            ' ellipse gets 10-pixel arms, a 10-pixel one gets 4.
            Dim artiBoyu As Integer = Math.Max(4, r.Width \ 4)
            Using penCrosshair = New Pen(Color.White, 2)
                e.Graphics.DrawLine(penCrosshair, cx - artiBoyu, cy, cx + artiBoyu, cy)
                e.Graphics.DrawLine(penCrosshair, cx, cy - artiBoyu, cx, cy + artiBoyu)
            End Using

            Dim yazi = t.Ad
            Dim ySize = e.Graphics.MeasureString(yazi, yaziFont)
            ' TP adinin arkasina, dairenin hemen ustune bir kutu ciz.
            Using ybBrush = New SolidBrush(Color.FromArgb(200, Tema.AmberSayfaZemin))
                ' The name box sits just above the ellipse's top edge, measured from the string,
                ' with 6 pixels of extra width for padding.
                e.Graphics.FillRectangle(ybBrush, CSng(r.X), r.Y - ySize.Height - 4, ySize.Width + 6, ySize.Height + 4)
            End Using
            Using yaziFirca = New SolidBrush(Color.FromArgb(60, 140, 255))
                e.Graphics.DrawString(yazi, yaziFont, yaziFirca, CSng(r.X + 3), r.Y - ySize.Height - 2)
            End Using
        Next
        yaziFont.Dispose()

        ' Yanip sonen ok: test tamamlandiktan sonra gosterilmez.
        If okGoster AndAlso Not testBittiMi AndAlso tpler.Count > 0 Then
            Dim t = tpler(index)
            Dim r = EkranaOrijindenCevir(t.X, t.Y, t.W, t.H)

            ' Only the vertical visible bounds matter, because only the arrow's vertical direction
            ' is chosen here.
            Dim gorunurAlanUst As Integer = Math.Abs(scrollPanel.AutoScrollPosition.Y)
            Dim gorunurAlanAlt As Integer = gorunurAlanUst + scrollPanel.ClientSize.Height
            Dim disBosluk As Integer = 70

            ' Ok yonu: mevcut TP'nin gorunur alandaki konumuna gore
            ' - alt kenara yakinsa: TP'nin ustunde, asagi baksin
            ' - ust kenara yakinsa: TP'nin altinda, yukari baksin
            ' - aksi halde: TP'nin solunda, saga baksin
            If r.Bottom + disBosluk > gorunurAlanAlt Then
                OkCiz(e.Graphics, r.X + r.Width \ 2, r.Top, "asagi")
            ElseIf r.Top - disBosluk < gorunurAlanUst Then
                OkCiz(e.Graphics, r.X + r.Width \ 2, r.Bottom, "yukari")
            Else
                OkCiz(e.Graphics, r.Left, r.Y + r.Height \ 2, "sag")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Etiket metnini ve yerini gunceller; aktif TP degistigi zaman cagrilir.
    ''' seslendir=True iken TP numarasi seslendirilir.
    ''' </summary>
    Private Sub OverlayGuncelle(Optional seslendir As Boolean = True)
        ' With no points the label is hidden and nothing is announced.
        If tpler.Count = 0 Then
            lblCanliOlcum.Visible = False
            Return
        End If

        ' Resets the green or red result colors left by btnOlc_Click.
        lblCanliOlcum.BackColor = Color.White
        lblCanliOlcum.ForeColor = Color.Black

        Dim tp = tpler(index)
        Dim r = EkranaOrijindenCevir(tp.X, tp.Y, tp.W, tp.H)

        ' "--" stays only until the next OlcumTimer_Tick writes the live reading in its place.
        lblCanliOlcum.Text = " " & tp.Ad & " | ref:" & tp.Deger & " | -- "

        ' The preferred size is read for the text just set, so placement uses the new label size.
        Dim lw As Integer = lblCanliOlcum.PreferredWidth
        Dim lh As Integer = lblCanliOlcum.PreferredHeight

        ' Gorunur alanin sinirlari
        Dim gorunurAlanSol As Integer = Math.Abs(scrollPanel.AutoScrollPosition.X)
        Dim gorunurAlanSag As Integer = gorunurAlanSol + scrollPanel.ClientSize.Width
        Dim gorunurAlanUst As Integer = Math.Abs(scrollPanel.AutoScrollPosition.Y)
        Dim gorunurAlanAlt As Integer = gorunurAlanUst + scrollPanel.ClientSize.Height

        ' Okun kapladigi dikey alan; etiket bu alanla kesismesin.
        Dim okDikeyPayi As Integer = 62
        ' The arrow band is 62 pixels above and below the point's center; the left-side placements
        ' keep the label clear of it.
        Dim okUstY As Integer = r.Y + r.Height \ 2 - okDikeyPayi
        Dim okAltY As Integer = r.Y + r.Height \ 2 + okDikeyPayi

        ' Etiketi gorunur alan icinde, TP'nin yakinina yerlestir.
        Dim solX As Integer
        Dim topY As Integer
        ' Placements are tried in order: right of the point, above it, below it, then left above
        ' or left below the arrow band, and finally against the right edge of the view. Example:
        ' r.Right = 1000, lw = 300 and a view ending at 1100 give 1306 > 1100, so the label goes
        ' above if there is room.
        If r.Right + 6 + lw <= gorunurAlanSag Then
            solX = r.Right + 6
            topY = Math.Max(gorunurAlanUst, Math.Min(gorunurAlanAlt - lh, r.Y - 4))
        ElseIf r.Y - lh - 6 >= gorunurAlanUst Then
            solX = Math.Max(gorunurAlanSol, Math.Min(gorunurAlanSag - lw, r.X + r.Width \ 2 - lw \ 2))
            topY = r.Y - lh - 6
        ElseIf r.Bottom + 6 + lh <= gorunurAlanAlt Then
            solX = Math.Max(gorunurAlanSol, Math.Min(gorunurAlanSag - lw, r.X + r.Width \ 2 - lw \ 2))
            topY = r.Bottom + 6
        ElseIf okUstY - lh - 4 >= gorunurAlanUst Then
            solX = Math.Max(gorunurAlanSol, r.X - lw - 6)
            topY = okUstY - lh - 4
        ElseIf okAltY + 4 + lh <= gorunurAlanAlt Then
            solX = Math.Max(gorunurAlanSol, r.X - lw - 6)
            topY = okAltY + 4
        Else
            solX = Math.Max(gorunurAlanSol, gorunurAlanSag - lw - 4)
            topY = Math.Max(gorunurAlanUst, Math.Min(gorunurAlanAlt - lh, r.Y - 4))
        End If

        lblCanliOlcum.Location = New Point(solX, topY)
        lblCanliOlcum.Visible = True
        pic.Invalidate()
        ' Her TP secildiginde numarasi seslendirilir.
        If seslendir AndAlso anaForm IsNot Nothing AndAlso Not anaForm.IsDisposed Then
            ' The number comes from TPNumarasi, so a name without a number is announced as 0.
            anaForm.SeslendirPinNumarasi(TPNumarasi(tp.Ad))
        End If
    End Sub

    ''' <summary>
    ''' Timer tarafindan tetiklenir; aktif TP + etiket icerigi guncellenir
    ''' (veri Form1'deki Label8 uzerinden geliyor) ve ok yanip sonme efekti
    ''' surdurulur.
    ''' </summary>
    Private Sub OlcumTimer_Tick(sender As Object, e As EventArgs)
        If tpler.Count = 0 Then Return
        ' Without a main form there is no reading to show and the arrow does not blink.
        If anaForm Is Nothing OrElse anaForm.IsDisposed Then Return

        Dim tp = tpler(index)
        ' The text is rewritten every 150 ms, except while the pause after OLC shows the result.
        ' The blink toggles every third tick, about every 450 ms.
        If gecisTimer Is Nothing OrElse Not gecisTimer.Enabled Then lblCanliOlcum.Text = " " & tp.Ad & " | ref:" & tp.Deger & " | " & anaForm.Label8.Text & " "
        ' The counter runs on every tick, so blinking goes on during the result pause.
        okYanipSonmeSayaci += 1
        If okYanipSonmeSayaci >= 3 Then
            okYanipSonmeSayaci = 0
            okGoster = Not okGoster
            pic.Invalidate()
        End If
    End Sub

    Private Sub pic_MouseUp(sender As Object, e As MouseEventArgs)
        ' Opens the menu at the click point only when it is not already open.
        If e.Button = MouseButtons.Right AndAlso Not sagTikMenu.Visible Then
            sagTikMenu.Show(pic, e.Location)
        End If
    End Sub

    Private Sub pic_MouseDown(sender As Object, e As MouseEventArgs)
        ' Hit testing uses the bounding rectangle, not the ellipse, and the first match in sorted
        ' order wins when points overlap. Selecting by click does not reset the zoom or start the
        ' auto zoom.
        If e.Button <> MouseButtons.Left Then Return

        For i = 0 To tpler.Count - 1
            Dim r = EkranaOrijindenCevir(tpler(i).X, tpler(i).Y, tpler(i).W, tpler(i).H)
            If r.Contains(e.Location) Then
                index = i
                OverlayGuncelle(True)
                Exit For
            End If
        Next
    End Sub

    ' Sag tiklandiginda menuyu dinamik olusturur: bir sonrakine/oncekine
    ' gecme, olcumu bastan alma ve cikis.
    Private Sub SagTikMenu_Opening(sender As Object, e As ComponentModel.CancelEventArgs)
        ' Items are cleared and rebuilt on every opening, so each lambda belongs to one opening
        ' and handlers do not pile up. With no points the menu stays empty.
        Dim menu = DirectCast(sender, ContextMenuStrip)
        menu.Items.Clear()

        If tpler.Count = 0 Then Return

        Dim miSonrakine As ToolStripItem = menu.Items.Add("Bir Sonrakine Gec (olcmeden)")
        AddHandler miSonrakine.Click, Sub() ManuelGecis(1)
        Dim miOncekine As ToolStripItem = menu.Items.Add("Bir Oncekine Don")
        AddHandler miOncekine.Click, Sub() ManuelGecis(-1)
        menu.Items.Add(New ToolStripSeparator())
        Dim miBastan As ToolStripItem = menu.Items.Add("Tum Olcumu Bastan Al")
        AddHandler miBastan.Click, AddressOf TumOlcumuBastanAl
        menu.Items.Add(New ToolStripSeparator())
        Dim miCikis As ToolStripItem = menu.Items.Add("Cikis")
        AddHandler miCikis.Click, Sub() Me.Close()
    End Sub

    ''' <summary>
    ''' Kullaniciya referans degeri duzenleme imkani verir. Bir InputBox acar
    ''' ve sonucu hem bellekteki TP'ye hem de pinler.txt dosyasina yansitir.
    ''' </summary>
    Private Sub ReferansDegeriniDuzenle(sender As Object, e As EventArgs)
        ' Changes only the current point, on disk first and in memory after.
        If tpler.Count = 0 Then Return

        Dim tp = tpler(index)
        Dim eskiDeger = tp.Deger
        Dim yeniDeger = InputBox(tp.Ad & " icin yeni referans degerini gir:", "Referans Degerini Duzenle", eskiDeger)
        ' A cancelled dialog or a blank entry leaves everything as it was.
        If yeniDeger Is Nothing OrElse yeniDeger.Trim() = "" Then Return
        yeniDeger = yeniDeger.Trim()

        ' Dosyayi oku, aktif TP satirini tp adiyla bul ve referans degerini guncelle.
        Try
            If Not IO.File.Exists(pinlerYolu) Then Return
            Dim satirlar = IO.File.ReadAllLines(pinlerYolu)
            Dim bulunduMu As Boolean = False
            For i = 0 To satirlar.Length - 1
                If satirlar(i).Trim() = "" Then Continue For
                Dim ana = PinSatiriBol(satirlar(i))
                If ana.Length < 5 Then Continue For
                Dim anaBaslik = ana(0).Split("~"c)
                ' The first active line with the same name is rewritten, the one Yukle read.
                If anaBaslik.Length < 3 OrElse anaBaslik(0) <> tp.Ad OrElse anaBaslik(2) <> "1" Then Continue For

                ' 3. parametre aktiflik bayragidir; varsa korunsun, yoksa "1" ver.
                Dim aktifBayragi As String = If(anaBaslik.Length >= 3, anaBaslik(2), "1")
                ' Example: header "TP5~0.50~1" with parts 120, 80, 30 and 30 is rewritten as
                ' "TP5~0.62~1-120-80-30-30", joining the parts with "-".
                Dim yeniBaslik As String = tp.Ad & "~" & yeniDeger & "~" & aktifBayragi
                Dim yeniSatir As String = yeniBaslik
                For j = 1 To ana.Length - 1
                    yeniSatir = yeniSatir & "-" & ana(j)
                Next
                satirlar(i) = yeniSatir
                bulunduMu = True
                Exit For
            Next
            If Not bulunduMu Then
                MsgBox("Bu TP'nin satiri dosyada bulunamadi, degisiklik yapilmadi.", MsgBoxStyle.Exclamation)
                Return
            End If
            ' The file is written before the in-memory value and the upload change. If reading or
            ' writing throws, the error is shown and tp.Deger keeps its old value.
            IO.File.WriteAllLines(pinlerYolu, satirlar)
            tp.Deger = yeniDeger

            ' Kartin guncel icerigini ana forma da gonder.
            If anaForm IsNot Nothing AndAlso Not anaForm.IsDisposed Then
                ' The whole edited file is sent as one string, lines joined by
                ' Environment.NewLine.
                anaForm.UploadAtlasKarti(kartAdiAlan, String.Join(Environment.NewLine, satirlar))
            End If
        Catch ex As Exception
            MsgBox("Kaydedilemedi: " & ex.Message, MsgBoxStyle.Critical)
        End Try

        ' Deger degistigi icin etiketi yenileyelim.
        OverlayGuncelle(False)
    End Sub

    ''' <summary>
    ''' Tum olcum sureci sifirlanir ve test en bastan baslar.
    ''' </summary>
    Private Sub TumOlcumuBastanAl(sender As Object, e As EventArgs)
        ' Clears all progress and mismatches and returns to the first point at fit zoom.
        olculenIndeksler.Clear()
        hataliTPler.Clear()
        testBittiMi = False
        index = 0
        zoomFactor = HesaplaFitZoom()
        If orijinalResim IsNot Nothing Then pic.Size = New Size(CInt(orijinalResim.Width * zoomFactor), CInt(orijinalResim.Height * zoomFactor))
        If anaForm IsNot Nothing AndAlso Not anaForm.IsDisposed Then
            ' TestiTamamla unsubscribes, so a restart after the test ends must subscribe again;
            ' removing first avoids a double subscription on a restart during the test.
            RemoveHandler anaForm.OlcButonBasildi, AddressOf FizikselOlcButonu_Basildi
            AddHandler anaForm.OlcButonBasildi, AddressOf FizikselOlcButonu_Basildi
        End If
        OverlayGuncelle(True)
        BaslangicOdakliZoomBaslat()
    End Sub

    Private Sub ManuelGecis(yon As Integer)
        If tpler.Count = 0 Then Return
        ' Wraps both ways, because VB Mod keeps the dividend's sign. Example: index 0, yon -1 and
        ' 5 points give ((-1 Mod 5) + 5) Mod 5 = 4.
        index = ((index + yon) Mod tpler.Count + tpler.Count) Mod tpler.Count
        ' The zoom returns to fit before the delayed auto zoom, so every point's zoom starts from
        ' the same scale. A manual move does not mark any point as measured.
        zoomFactor = HesaplaFitZoom()
        If orijinalResim IsNot Nothing Then pic.Size = New Size(CInt(orijinalResim.Width * zoomFactor), CInt(orijinalResim.Height * zoomFactor))
        OverlayGuncelle(True)
        ' Her yeni TP icin yeniden baslangic zoom yap.
        BaslangicOdakliZoomBaslat()
    End Sub

    Private Sub FizikselOlcButonu_Basildi()
        ' The physical button uses the same path as a click, with no sender.
        btnOlc_Click(Nothing, EventArgs.Empty)
    End Sub

    Private Sub btnOlc_Click(sender As Object, e As EventArgs)
        If tpler.Count = 0 Then Return
        If testBittiMi Then Return
        If anaForm Is Nothing OrElse anaForm.IsDisposed Then
            MsgBox("Cihaz baglantisi yok.", MsgBoxStyle.Exclamation)
            Return
        End If

        Dim tp = tpler(index)
        ' The reading is taken once, at the moment of the press.
        Dim okunanDeger As String = anaForm.Label8.Text
        Dim uygunMu As Boolean = KarsilastirDegerleri(tp.Deger, okunanDeger)

        ' Bu TP'yi olculmus sete ekliyoruz - test ilerlemesi icin.
        olculenIndeksler.Add(index)
        ' Tekrarli olcumde onceki hata kaydi silinir, sonuc yeniden degerlendirilir.
        hataliTPler.RemoveAll(Function(h) h(0) = tp.Ad)
        If Not uygunMu Then hataliTPler.Add({tp.Ad, tp.Deger, okunanDeger})

        ' Sonucu etikette renkli goster
        If uygunMu Then
            lblCanliOlcum.BackColor = Color.FromArgb(20, 150, 20)
            lblCanliOlcum.ForeColor = Color.White
            lblCanliOlcum.Text = " " & tp.Ad & ": " & okunanDeger & " (ref " & tp.Deger & ") - DOGRU "
        Else
            lblCanliOlcum.BackColor = Color.FromArgb(200, 30, 30)
            lblCanliOlcum.ForeColor = Color.White
            lblCanliOlcum.Text = " " & tp.Ad & ": " & okunanDeger & " (ref " & tp.Deger & ") - YANLIS "
        End If
        ' Okunan diyot degeri (Label8.Text) ve sonuc seslendirilir.
        SeslendirSonuc(okunanDeger, uygunMu)

        ' Bir sonraki TP'ye gecmeden once sonucu gormek icin kisa bir bekleme.
        If gecisTimer IsNot Nothing Then gecisTimer.Stop() : gecisTimer.Dispose()
        gecisTimer = New Timer()
        gecisTimer.Interval = 1600
        AddHandler gecisTimer.Tick, Sub()
                                        gecisTimer.Stop()
                                        SonrakiTPyeGec()
                                    End Sub
        gecisTimer.Start()
    End Sub

    Private Sub SeslendirSonuc(okunan As String, uygunMu As Boolean)
        ' The diode value is spoken at once and the verdict 550 ms later.
        If anaForm Is Nothing OrElse anaForm.IsDisposed Then Return
        anaForm.SeslendirDiyotDegeri(okunan)
        ' A newer measurement cancels an unspoken verdict from the one before.
        If sesTimer IsNot Nothing Then sesTimer.Stop() : sesTimer.Dispose()
        sesTimer = New Timer()
        sesTimer.Interval = 550
        AddHandler sesTimer.Tick, Sub()
                                      sesTimer.Stop()
                                      anaForm.SeslendirSonucVOBOX(uygunMu)
                                  End Sub
        sesTimer.Start()
    End Sub

    ''' <summary>
    ''' Olcumu bekleyen bir sonraki TP'ye gecer. Zaten tum TP'ler olculduyse testi
    ''' bitirir.
    ''' </summary>
    Private Sub SonrakiTPyeGec()
        ' Ends the test only when every index has been measured.
        If olculenIndeksler.Count >= tpler.Count Then
            TestiTamamla()
            Return
        End If

        ' Sonraki olculmemis index'i ara.
        Dim yeniIndex As Integer = index
        ' Searches forward from index+1 and wraps. Since fewer than tpler.Count indexes are
        ' measured, an unmeasured one is always found. Example: 4 points, index 2, measured {0, 1,
        ' 2} gives 3.
        For i = 1 To tpler.Count
            Dim aday = (index + i) Mod tpler.Count
            If Not olculenIndeksler.Contains(aday) Then
                yeniIndex = aday
                Exit For
            End If
        Next
        index = yeniIndex
        zoomFactor = HesaplaFitZoom()
        If orijinalResim IsNot Nothing Then pic.Size = New Size(CInt(orijinalResim.Width * zoomFactor), CInt(orijinalResim.Height * zoomFactor))
        OverlayGuncelle(True)
        ' Her yeni TP kendi zoom animasyonuna baslasin.
        BaslangicOdakliZoomBaslat()
    End Sub

    Private Sub TestiTamamla()
        ' Guards against a second call finishing the test twice.
        If testBittiMi Then Return
        testBittiMi = True
        lblCanliOlcum.Visible = False
        pic.Invalidate()
        ' Bekleyen zoom'u durdur ve fiziksel olc butonunu ayir.
        If baslangicZoomTimer IsNot Nothing Then
            baslangicZoomTimer.Stop()
            RemoveHandler baslangicZoomTimer.Tick, AddressOf BaslangicZoomTimer_Tick
            baslangicZoomTimer = Nothing
        End If
        If anaForm IsNot Nothing AndAlso Not anaForm.IsDisposed Then
            RemoveHandler anaForm.OlcButonBasildi, AddressOf FizikselOlcButonu_Basildi
        End If

        ' Zoom'u sifirla.
        zoomFactor = HesaplaFitZoom()
        ' The finished board is shown whole at fit zoom.
        If orijinalResim IsNot Nothing Then pic.Size = New Size(CInt(orijinalResim.Width * zoomFactor), CInt(orijinalResim.Height * zoomFactor))

        ' Bitis sesi
        If anaForm IsNot Nothing AndAlso Not anaForm.IsDisposed AndAlso anaForm.gSound Then anaForm.SafePlayPublic(If(anaForm.gLang, "son", "enson"))

        raporTimer = New Timer()
        ' The report opens 900 ms later.
        raporTimer.Interval = 900
        AddHandler raporTimer.Tick, Sub()
                                        raporTimer.Stop()
                                        GosterRapor()
                                    End Sub
        raporTimer.Start()
    End Sub

    ''' <summary>
    ''' Opens a separate, non-modal window that stays on top and closes when its own surface is
    ''' clicked.
    ''' </summary>
    Private Sub GosterRapor()
        Dim rapor As New Form()
        rapor.Text = "TEST RAPORU"
        rapor.BackColor = Color.FromArgb(30, 30, 30)
        rapor.ForeColor = Color.White

        ' Form yuksekligi hatali satir sayisina gore belirlenir.
        Dim etiketYuksekligi As Integer = 40
        Dim satirYuksekligi As Integer = 23
        Dim baslikPayi As Integer = 28
        ' Example: 3 mismatches give a grid of 3×23+28 = 97 and a form of 40+97+30 = 167. With
        ' none the form is 93, raised to 120. From 27 mismatches on, the form stops at 700.
        Dim gridYuksekligi As Integer = If(hataliTPler.Count = 0, satirYuksekligi, hataliTPler.Count * satirYuksekligi + baslikPayi)
        Dim formYuksekligi As Integer = etiketYuksekligi + gridYuksekligi + 30
        formYuksekligi = Math.Max(formYuksekligi, 120)
        formYuksekligi = Math.Min(formYuksekligi, 700)

        rapor.FormBorderStyle = FormBorderStyle.FixedSingle
        rapor.Size = New Size(420, formYuksekligi)
        rapor.StartPosition = FormStartPosition.CenterScreen
        rapor.TopMost = True

        Dim lblSonuc As New Label()
        lblSonuc.Dock = DockStyle.Top
        lblSonuc.Height = etiketYuksekligi
        lblSonuc.TextAlign = ContentAlignment.MiddleCenter
        lblSonuc.Font = New Font("Microsoft Sans Serif", 11, FontStyle.Bold)
        lblSonuc.ForeColor = Color.White

        Dim gridBody As New DataGridView()
        gridBody.Dock = DockStyle.Fill
        gridBody.BackgroundColor = Color.FromArgb(20, 20, 20)
        gridBody.ForeColor = Color.White
        gridBody.GridColor = Color.Gray
        gridBody.DefaultCellStyle.BackColor = Color.FromArgb(40, 40, 40)
        gridBody.DefaultCellStyle.ForeColor = Color.White
        gridBody.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(40, 40, 40)
        gridBody.AlternatingRowsDefaultCellStyle.ForeColor = Color.White
        gridBody.EnableHeadersVisualStyles = False
        gridBody.RowsDefaultCellStyle.SelectionBackColor = Color.FromArgb(60, 60, 90)
        gridBody.RowsDefaultCellStyle.SelectionForeColor = Color.White
        gridBody.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10)
        gridBody.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(60, 60, 80)
        gridBody.ColumnHeadersDefaultCellStyle.ForeColor = Color.White
        gridBody.ColumnHeadersDefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Bold)

        gridBody.RowHeadersVisible = False
        gridBody.AllowUserToAddRows = False
        gridBody.ReadOnly = True
        gridBody.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        gridBody.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill

        gridBody.Columns.Add("tp", "TP")
        gridBody.Columns.Add("ref", "BEKLENEN")
        gridBody.Columns.Add("okunan", "OLCULEN")
        gridBody.Columns("tp").FillWeight = 20
        gridBody.Columns("ref").FillWeight = 40
        gridBody.Columns("okunan").FillWeight = 40

        If hataliTPler.Count = 0 Then
            lblSonuc.Text = "✔ TUM TEST NOKTALARI DOGRU"
            lblSonuc.ForeColor = Color.FromArgb(80, 200, 100)
        Else
            lblSonuc.Text = hataliTPler.Count & " YANLIS TEST NOKTASI"
            lblSonuc.ForeColor = Color.FromArgb(220, 80, 80)
            For Each h In hataliTPler
                Dim ri As Integer = gridBody.Rows.Add()
                gridBody.Rows(ri).Cells("tp").Value = h(0)
                gridBody.Rows(ri).Cells("ref").Value = h(1)
                gridBody.Rows(ri).Cells("okunan").Value = h(2)
                gridBody.Rows(ri).DefaultCellStyle.BackColor = Color.FromArgb(80, 30, 30)
                gridBody.Rows(ri).DefaultCellStyle.SelectionBackColor = Color.FromArgb(110, 40, 40)
                gridBody.Rows(ri).DefaultCellStyle.SelectionForeColor = Color.White
            Next
        End If

        ' The grid is added before the label so that the Fill grid takes the space left below the
        ' label docked at the top.
        rapor.Controls.Add(gridBody)
        rapor.Controls.Add(lblSonuc)

        AddHandler rapor.Click, Sub(s, ev) rapor.Close()
        rapor.Show()
    End Sub

    ''' <summary>
    ''' When both values parse as numbers, the allowed gap is a percent of the reference. The
    ''' percent is gSoketTolerans from the main form, or 10 without one. Example: reference 0.500
    ''' and 10 percent give 0.05, so 0.540 passes and 0.560 fails. A reference of 0 passes only a
    ''' reading of 0.
    ''' </summary>
    Private Function KarsilastirDegerleri(referans As String, okunan As String) As Boolean
        Dim rDouble As Double, oDouble As Double
        ' Double.TryParse uses the current culture, so the decimal separator must match it.
        If Double.TryParse(referans, rDouble) AndAlso Double.TryParse(okunan, oDouble) Then
            Dim fark = Math.Abs(rDouble - oDouble)
            Dim tolerans As Double = If(anaForm IsNot Nothing AndAlso Not anaForm.IsDisposed, anaForm.gSoketTolerans, 10)
            Dim pmax = rDouble * (tolerans / 100.0R)
            Return fark <= pmax
        End If
        ' If either side is not a number, such as a text reading, the two trimmed strings must
        ' match exactly.
        Return referans.Trim() = okunan.Trim()
    End Function

    ''' <summary>
    ''' The label and its timer are created on the first call and reused. Each call restarts the
    ''' 1500 ms hide countdown and centers the label horizontally 66 pixels from the top.
    ''' </summary>
    Private Sub BildirimGoster(metin As String, renk As Color)
        If bildirimEtiketi Is Nothing Then
            bildirimEtiketi = New Label()
            bildirimEtiketi.AutoSize = True
            bildirimEtiketi.ForeColor = Color.White
            bildirimEtiketi.Font = New Font("Segoe UI", 11, FontStyle.Bold)
            bildirimEtiketi.Padding = New Padding(10, 6, 10, 6)
            IcerikAlani.Controls.Add(bildirimEtiketi)
        End If
        bildirimEtiketi.BackColor = Color.FromArgb(230, renk.R, renk.G, renk.B)
        bildirimEtiketi.Text = metin
        bildirimEtiketi.Location = New Point((Me.ClientSize.Width - bildirimEtiketi.PreferredWidth) \ 2, 66)
        bildirimEtiketi.BringToFront()
        bildirimEtiketi.Visible = True

        If bildirimTimer Is Nothing Then
            bildirimTimer = New Timer()
            bildirimTimer.Interval = 1500
            AddHandler bildirimTimer.Tick, Sub()
                                               bildirimEtiketi.Visible = False
                                               bildirimTimer.Stop()
                                           End Sub
        End If
        bildirimTimer.Stop()
        bildirimTimer.Start()
    End Sub

    Private Sub FormOlcumYap_FormClosing(sender As Object, e As FormClosingEventArgs)
        ' The live reading stops first, so the label is not updated while the form closes.
        If olcumTimer IsNot Nothing Then olcumTimer.Stop()
        ' A pending move to the next TP, result sound or report must not run on the closed form.
        If gecisTimer IsNot Nothing Then gecisTimer.Stop()
        If sesTimer IsNot Nothing Then sesTimer.Stop()
        If raporTimer IsNot Nothing Then raporTimer.Stop()
        If baslangicZoomTimer IsNot Nothing Then
            baslangicZoomTimer.Stop()
            RemoveHandler baslangicZoomTimer.Tick, AddressOf BaslangicZoomTimer_Tick
            baslangicZoomTimer = Nothing
        End If
        ' Unsubscribing keeps the main form's button from calling into this closed form.
        If anaForm IsNot Nothing AndAlso Not anaForm.IsDisposed Then RemoveHandler anaForm.OlcButonBasildi, AddressOf FizikselOlcButonu_Basildi
    End Sub
End Class
