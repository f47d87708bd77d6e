' Shows a board photo with its marked test points, which are loaded from a folder named after the
' board. The user can zoom and pan, click to add circular test points, delete them, and save them
' back to a text file. Every pin keeps its coordinates in original-image pixels, so each hit test
' and drawing scales them through zoomFactor; panning moves pic inside scrollPanel instead of
' scrolling it. Programming mode visits the test points in number order: it zooms to each one
' after a delay, a timer copies the main form's reading into a label, and an OLC press (on screen
' or through the main form's event) stores that reading, saves, and after a pause moves to the
' next point, closing the form after the last. The mode flags, secilenPin and several timers are
' shared between the handlers, and ProgramlamaBitir must run to unhook the main form and stop the
' timers, which the FormClosing handler guarantees.
Imports System.Drawing.Drawing2D
Imports System.IO


Partial Public Class FormKartDetay
    Inherits FormOzel

    Private ReadOnly kartAdi As String
    ''' <summary>
    ''' The board's own folder: the given boards folder joined with the board name. fotoYolu and
    ''' pinlerYolu are files inside it.
    ''' </summary>
    Private ReadOnly kartKlasoru As String
    Private ReadOnly fotoYolu As String
    Private ReadOnly pinlerYolu As String

    Private scrollPanel As Panel
    Private pic As PictureBox
    ''' <summary>
    ''' Full-size photo. It stays Nothing when foto.jpg is absent, and then sizing, wheel zoom and
    ''' clicks all return early.
    ''' </summary>
    Private orijinalResim As Image
    ''' <summary>
    ''' Every marker in original-image pixels, in file order followed by newly added ones;
    ''' btnSonTPyiSil relies on that order to find the most recent test point.
    ''' </summary>
    Private pinler As New List(Of PinIsaret)
    Private secilenPin As PinIsaret = Nothing
    ''' <summary>
    ''' Screen pixels per original pixel. Wheel and auto-zoom steps clamp it to ZOOM_MIN..ZOOM_MAX,
    ''' but the fit value from HesaplaFitZoom is used unclamped.
    ''' </summary>
    Private zoomFactor As Single = 1.0F
    Private ReadOnly ZOOM_MIN As Single = 0.2F
    Private ReadOnly ZOOM_MAX As Single = 6.0F

    Private tpModuAktif As Boolean = False
    ''' <summary>
    ''' Highest TP number in use. The next test point is named TP plus this value incremented, so
    ''' TP1..TP4 on disk makes the next click create TP5.
    ''' </summary>
    Private tpSayaci As Integer = 0
    ''' <summary>
    ''' Last mouse position in pic coordinates, kept only in TP mode so pic_Paint can draw the
    ''' placement preview there.
    ''' </summary>
    Private sonMouseKonumu As Point


    ''' <summary>
    ''' One marker as a box in original-image pixels. Markers with TipTP set are drawn as circles
    ''' and are the only ones programming mode visits; the others are drawn as rectangles.
    ''' </summary>
    Private Class PinIsaret
        Public Ad As String
        Public Deger As String
        Public X As Integer
        Public Y As Integer
        Public W As Integer
        Public H As Integer
        Public TipTP As Boolean = False
    End Class

    ''' <summary>
    ''' Radius in original pixels, so a new test point is a 28 x 28 box centred on the click.
    ''' </summary>
    Private ReadOnly TP_YARICAP As Integer = 14

    Private btnTP As Button

    Private ReadOnly anaForm As Form1

    Private programlamaModuAktif As Boolean = False
    Private btnProgramlama As Button
    Private btnOlc As Button
    Private lblCanliOlcum As Label
    Private olcumTimer As Timer
    ''' <summary>
    ''' Snapshot of the test points sorted by number, taken when programming starts. programIndex
    ''' points into it and is -1 outside programming.
    ''' </summary>
    Private programSirasi As New List(Of PinIsaret)
    Private sagTikMenu As ContextMenuStrip
    Private programIndex As Integer = -1
    ''' <summary>
    ''' Runs the 900 ms pause between storing a reading and moving to the next point; kapatTimer
    ''' delays closing the form after the last point.
    ''' </summary>
    Private gecisTimer As Timer
    Private kapatTimer As Timer
    ''' <summary>
    ''' Blink phase for the arrow beside the selected point, flipped on every third olcumTimer tick,
    ''' which is every 450 ms.
    ''' </summary>
    Private yanipSonuyor As Boolean = True
    Private yanipSonmeSayaci As Integer = 0


    ''' <summary>
    ''' Middle-button drag state: the screen cursor position and pic location captured at press, and
    ''' the drag offsets during the drag are measured from them.
    ''' </summary>
    Private mausOrtaSurukluyor As Boolean = False
    Private mausOrtaBaslangicMouse As Point
    Private mausOrtaBaslangicPicX As Integer
    Private mausOrtaBaslangicPicY As Integer


    Private baslangicZoomTimer As Timer
    ' Test noktasina auto-zoom: adim sayisi ve her adimdaki carpan
    Private ReadOnly ZOOM_ADIM_SAYISI As Integer = 10
    ''' <summary>
    ''' Ten steps of 1.075 multiply the zoom by about 2.06, so a fit zoom of 0.5 ends near 1.03,
    ''' still capped at ZOOM_MAX.
    ''' </summary>
    Private ReadOnly OTOMATIK_ZOOM_ADIM_ORANI As Single = 1.075F

    ' Kaydedildi bildirimi
    Private bildirimEtiketi As Label
    Private bildirimTimer As Timer

    ''' <summary>
    ''' Builds the toolbar and image area, wires every mouse, key and close handler, loads the photo
    ''' and pins, then optionally enters TP marking or programming mode.
    ''' </summary>
    Public Sub New(kartAdiParam As String, kartlarKlasoru As String, _
                   Optional anaFormParam As Form1 = Nothing, _
                   Optional tpModuIleBasla As Boolean = False, _
                   Optional programlamaIleBasla As Boolean = False)
        MyBase.New(kartAdiParam)
        anaForm = anaFormParam

        kartAdi = kartAdiParam
        kartKlasoru = Path.Combine(kartlarKlasoru, kartAdi)
        fotoYolu = Path.Combine(kartKlasoru, "foto.jpg")
        pinlerYolu = Path.Combine(kartKlasoru, "pinler.txt")

        Me.ClientSize = New Size(1120, 890)

        BaslikRenkleriniAyarla(Tema.AmberPasifZemin, Color.Black)


        Dim toolbar As New Panel
        toolbar.Dock = DockStyle.Top
        toolbar.Height = 54
        toolbar.BackColor = Tema.AmberSayfaZemin
        IcerikAlani.Controls.Add(toolbar)

        Dim btnSecilenSil As New Button
        btnSecilenSil.Text = "SECILI SIL"
        btnSecilenSil.Location = New Point(16, 10) : btnSecilenSil.Size = New Size(100, 34)
        Tema.UygulaFlatButon(btnSecilenSil, Tema.Tehlike, Color.White)
        AddHandler btnSecilenSil.Click, AddressOf btnSecilenPiniSil_Click
        toolbar.Controls.Add(btnSecilenSil)

        Dim btnTumSil As New Button
        btnTumSil.Text = "TUMUNU SIL"
        btnTumSil.Location = New Point(122, 10) : btnTumSil.Size = New Size(110, 34)
        Tema.UygulaFlatButon(btnTumSil, Tema.Tehlike, Color.White)
        AddHandler btnTumSil.Click, AddressOf btnTumPinleriSil_Click
        toolbar.Controls.Add(btnTumSil)

        btnTP = New Button
        btnTP.Text = "TP ISARETLE"
        btnTP.Location = New Point(238, 10) : btnTP.Size = New Size(130, 34)
        Tema.UygulaFlatButon(btnTP, Color.FromArgb(0, 153, 255), Color.White)
        AddHandler btnTP.Click, AddressOf btnTP_Click
        toolbar.Controls.Add(btnTP)

        Dim btnKaydet As New Button
        btnKaydet.Text = "KAYDET"
        btnKaydet.Location = New Point(374, 10) : btnKaydet.Size = New Size(90, 34)
        Tema.UygulaFlatButon(btnKaydet, Color.Empty, Color.Empty)
        AddHandler btnKaydet.Click, AddressOf btnKaydet_Click
        toolbar.Controls.Add(btnKaydet)

        btnProgramlama = New Button
        btnProgramlama.Text = "PROGRAMLA"
        btnProgramlama.Location = New Point(470, 10) : btnProgramlama.Size = New Size(110, 34)
        Tema.UygulaFlatButon(btnProgramlama, Color.FromArgb(120, 90, 20), Color.White)
        AddHandler btnProgramlama.Click, AddressOf btnProgramlama_Click
        toolbar.Controls.Add(btnProgramlama)

        btnOlc = New Button
        btnOlc.Text = "OLC"
        btnOlc.Location = New Point(586, 10) : btnOlc.Size = New Size(70, 34)
        Tema.UygulaFlatButon(btnOlc, Color.FromArgb(180, 40, 40), Color.White)
        btnOlc.Visible = False
        AddHandler btnOlc.Click, AddressOf btnOlc_Click
        toolbar.Controls.Add(btnOlc)

        Dim lblBilgi As New Label
        lblBilgi.Text = "Tikla=sec | Del=sil | Tekerlek=zoom"
        lblBilgi.ForeColor = Tema.MetinSoluk : lblBilgi.Font = Tema.YaziKucuk
        lblBilgi.TextAlign = ContentAlignment.MiddleRight
        lblBilgi.Location = New Point(666, 10) : lblBilgi.Size = New Size(414, 34)
        toolbar.Controls.Add(lblBilgi)

        ' Every toolbar button is hidden right after creation; their handlers are reached through
        ' the right-click menu, the keys and the constructor flags, and btnTP and btnProgramlama
        ' still have their text and colours updated.
        btnSecilenSil.Visible = False : btnTumSil.Visible = False : btnTP.Visible = False
        btnKaydet.Visible = False : btnProgramlama.Visible = False : btnOlc.Visible = False
        lblBilgi.Text = "Sag tik = menu | Tikla = sec/TP ekle | Tekerlek = zoom"
        lblBilgi.Location = New Point(16, 10) : lblBilgi.Size = New Size(1064, 34)


        scrollPanel = New Panel
        scrollPanel.Dock = DockStyle.Fill
        scrollPanel.BackColor = Color.FromArgb(14, 15, 18)
        ' Panning is done by moving pic within the panel through SinirliKonum, so pic.Location can
        ' be negative when the image is larger than the panel.
        scrollPanel.AutoScroll = False
        IcerikAlani.Controls.Add(scrollPanel)
        scrollPanel.BringToFront()

        pic = New PictureBox
        ' StretchImage makes the photo fill whatever size pic is given, so resizing pic to image
        ' size times zoomFactor is the whole zoom.
        pic.SizeMode = PictureBoxSizeMode.StretchImage
        pic.BackColor = Color.FromArgb(14, 15, 18)
        pic.TabStop = True
        AddHandler pic.MouseDown, AddressOf pic_MouseDown
        AddHandler pic.MouseMove, AddressOf pic_MouseMove
        AddHandler pic.MouseUp, AddressOf pic_MouseUp
        AddHandler pic.MouseWheel, AddressOf pic_MouseWheel
        ' A second set of handlers for the middle-button drag; both sets run for every mouse
        ' event, and each filters by button or state.
        AddHandler pic.MouseDown, AddressOf pic_MouseDownOrta
        AddHandler pic.MouseMove, AddressOf pic_MouseMoveOrta
        AddHandler pic.MouseUp, AddressOf pic_MouseUpOrta
        ' Fare resmin uzerine gelince odak pic'e verilir, tekerlek zoom hemen calissin
        AddHandler pic.MouseEnter, Sub() pic.Focus()
        AddHandler pic.Paint, AddressOf pic_Paint

        ' The menu starts empty and is rebuilt on each opening by SagTikMenu_Opening according to
        ' the current mode.
        sagTikMenu = New ContextMenuStrip
        AddHandler sagTikMenu.Opening, AddressOf SagTikMenu_Opening
        pic.ContextMenuStrip = sagTikMenu

        scrollPanel.Controls.Add(pic)

        lblCanliOlcum = New Label
        lblCanliOlcum.AutoSize = True
        lblCanliOlcum.BackColor = Color.White
        lblCanliOlcum.ForeColor = Color.Black
        lblCanliOlcum.Font = New Font("Consolas", 18, FontStyle.Bold)
        lblCanliOlcum.BorderStyle = BorderStyle.FixedSingle
        lblCanliOlcum.Text = " -- "
        lblCanliOlcum.Visible = False
        ' The label is a child of pic, so its Location is in pic coordinates and it moves with the
        ' image during panning and zooming.
        pic.Controls.Add(lblCanliOlcum)
        lblCanliOlcum.BringToFront()

        ' KeyPreview lets Delete and Escape reach the form handler even while pic has focus.
        Me.KeyPreview = True
        AddHandler Me.Shown, Sub() pic.Focus()
        AddHandler Me.KeyDown, AddressOf FormKartDetay_KeyDown
        ' Closing during programming runs ProgramlamaBitir so the main form's OlcButonBasildi no
        ' longer calls into this closed form and the timers stop.
        AddHandler Me.FormClosing, Sub() If programlamaModuAktif Then ProgramlamaBitir()

        ' Pins are loaded before the optional modes because programming needs the test points to
        ' build its order.
        YukleFotoVePinler()

        If tpModuIleBasla Then btnTP_Click(Nothing, EventArgs.Empty)
        ' With no test points loaded this shows the information message and leaves programming
        ' off.
        If programlamaIleBasla Then btnProgramlama_Click(Nothing, EventArgs.Empty)
    End Sub


    ''' <summary>
    ''' Reads the photo if present, replaces pinler with the file contents, raises tpSayaci to the
    ''' highest test point number found, then fits the photo to the panel.
    ''' </summary>
    Private Sub YukleFotoVePinler()
        If File.Exists(fotoYolu) Then orijinalResim = Tema.ResimYukle(fotoYolu)

        pinler.Clear()
        If File.Exists(pinlerYolu) Then
            For Each satir As String In File.ReadAllLines(pinlerYolu)
                If satir.Trim() = "" Then Continue For
                ' Line format is Ad~Deger~Tip-X-Y-W-H, split on the '-' after Tip. Lines with fewer
                ' than five fields are skipped, and a non-numeric coordinate makes CInt throw.
                Dim p() As String = PinSatiriBol(satir)
                If p.Length >= 5 Then
                    Dim pin As New PinIsaret
                    Dim adDeger() As String = p(0).Split("~"c)
                    pin.Ad = adDeger(0)
                    pin.Deger = If(adDeger.Length > 1, adDeger(1), "")
                    ' A third '~' field equal to "1" marks a test point; a missing third field
                    ' counts as a plain pin.
                    pin.TipTP = (adDeger.Length > 2 AndAlso adDeger(2) = "1")
                    pin.X = CInt(p(1)) : pin.Y = CInt(p(2)) : pin.W = CInt(p(3)) : pin.H = CInt(p(4))
                    pinler.Add(pin)
                    If pin.TipTP Then
                        ' "TP7" becomes "7" and gives 7; names that do not parse leave the counter
                        ' unchanged.
                        Dim tpStr As String = pin.Ad.Replace("TP", "")
                        Dim n As Integer
                        If Integer.TryParse(tpStr, n) AndAlso n > tpSayaci Then tpSayaci = n
                    End If
                End If
            Next
        End If
        ' Each load resets the zoom to fit the panel; with no photo the previous zoomFactor is
        ' kept.
        If orijinalResim IsNot Nothing Then zoomFactor = HesaplaFitZoom()
        ResimBoyutunuUygula()
    End Sub


    ''' <summary>
    ''' Takes the smaller of the width and height ratios so the whole photo fits. A 1000 x 800 panel
    ''' and a 4000 x 2000 photo give min(0.25, 0.4) = 0.25.
    ''' </summary>
    Private Function HesaplaFitZoom() As Single
        If orijinalResim Is Nothing Then Return 1.0F
        Return Math.Min(CSng(scrollPanel.Width) / CSng(orijinalResim.Width), _
                        CSng(scrollPanel.Height) / CSng(orijinalResim.Height))
    End Function


    ''' <summary>
    ''' Sizes pic to the photo times zoomFactor and re-centres it. With no photo it leaves pic
    ''' untouched.
    ''' </summary>
    Private Sub ResimBoyutunuUygula()
        If orijinalResim Is Nothing Then Return
        pic.Image = orijinalResim
        pic.Size = New Size(CInt(orijinalResim.Width * zoomFactor), _
                            CInt(orijinalResim.Height * zoomFactor))
        pic.Location = PicOrtalanmisKonum()
        pic.Invalidate()
    End Sub


    ''' <summary>
    ''' Centres pic on each axis where it is smaller than the panel, otherwise pins that axis at 0.
    ''' A 1000-wide panel gives x = 200 for a 600-wide pic and x = 0 for a 1400-wide one.
    ''' </summary>
    Private Function PicOrtalanmisKonum() As Point
        Dim bosX = Math.Max(0, (scrollPanel.ClientSize.Width - pic.Width) \ 2)
        Dim bosY = Math.Max(0, (scrollPanel.ClientSize.Height - pic.Height) \ 2)
        Return New Point(bosX, bosY)
    End Function


    ''' <summary>
    ''' Clamps a proposed pic position. When pic is larger than the panel the range is [panel - pic,
    ''' 0], so no empty band can appear at an edge; when smaller it is [0, panel - pic], so it stays
    ''' fully visible. A 1000 panel and 1400 pic allow x from -400 to 0.
    ''' </summary>
    Private Function SinirliKonum(x As Integer, y As Integer) As Point
        Dim minX = Math.Min(0, scrollPanel.ClientSize.Width - pic.Width)
        Dim minY = Math.Min(0, scrollPanel.ClientSize.Height - pic.Height)
        Dim maxX = Math.Max(0, scrollPanel.ClientSize.Width - pic.Width)
        Dim maxY = Math.Max(0, scrollPanel.ClientSize.Height - pic.Height)
        Return New Point(Math.Max(minX, Math.Min(maxX, x)),
                         Math.Max(minY, Math.Min(maxY, y)))
    End Function


    ' ===== TEKERLEK ZOOM: Fare ekranının altındaki noktayı sabit tut =====
    Private Sub pic_MouseWheel(sender As Object, e As MouseEventArgs)
        If orijinalResim Is Nothing Then Return

        ' e.Location is relative to pic, so adding pic's location gives the cursor position in
        ' panel coordinates, which must stay fixed while the photo scales.
        Dim picX As Integer = pic.Location.X
        Dim picY As Integer = pic.Location.Y
        Dim mouseEkranX As Integer = picX + e.Location.X
        Dim mouseEkranY As Integer = picY + e.Location.Y
        ' Uses the old zoom, before it changes below, to find the original pixel under the cursor,
        ' clamped to the photo bounds.
        Dim orijinalKonum As Point = EkrandanOrijineCevir(e.Location)
        orijinalKonum.X = Math.Max(0, Math.Min(orijinalResim.Width, orijinalKonum.X))
        orijinalKonum.Y = Math.Max(0, Math.Min(orijinalResim.Height, orijinalKonum.Y))

        ' With a pin selected outside TP mode, the zoom centres on that pin instead of on the
        ' cursor.
        Dim otomatikSecim As Boolean = (Not tpModuAktif AndAlso secilenPin IsNot Nothing)

        If e.Delta > 0 Then
            ' Each notch multiplies or divides by 1.15, so two notches up from 1.0 give 1.3225.
            zoomFactor = Math.Min(ZOOM_MAX, zoomFactor * 1.15F)
        Else
            zoomFactor = Math.Max(ZOOM_MIN, zoomFactor / 1.15F)
        End If

        pic.Image = orijinalResim
        pic.Size = New Size(CInt(orijinalResim.Width * zoomFactor),
                            CInt(orijinalResim.Height * zoomFactor))

        If otomatikSecim Then
            Dim pinOrtaX As Integer = secilenPin.X + secilenPin.W \ 2
            Dim pinOrtaY As Integer = secilenPin.Y + secilenPin.H \ 2
            Dim hedefPicX As Integer = scrollPanel.ClientSize.Width \ 2 - CInt(pinOrtaX * zoomFactor)
            Dim hedefPicY As Integer = scrollPanel.ClientSize.Height \ 2 - CInt(pinOrtaY * zoomFactor)
            pic.Location = SinirliKonum(hedefPicX, hedefPicY)
        Else
            ' Places pic so the same original pixel lands back under the cursor. With the cursor
            ' at panel x 500, original x 1000 and new zoom 0.5, the offset is 500 and pic.X
            ' becomes 0.
            Dim yeniOffsetX As Integer = CInt(orijinalKonum.X * zoomFactor)
            Dim yeniOffsetY As Integer = CInt(orijinalKonum.Y * zoomFactor)
            Dim yeniPicX As Integer = mouseEkranX - yeniOffsetX
            Dim yeniPicY As Integer = mouseEkranY - yeniOffsetY
            pic.Location = SinirliKonum(yeniPicX, yeniPicY)
        End If

        ' On an axis where pic no longer fills the panel, centring overrides the cursor-anchored
        ' position.
        If pic.Width <= scrollPanel.ClientSize.Width Then
            pic.Location = New Point(PicOrtalanmisKonum().X, pic.Location.Y)
        End If
        If pic.Height <= scrollPanel.ClientSize.Height Then
            pic.Location = New Point(pic.Location.X, PicOrtalanmisKonum().Y)
        End If

        pic.Invalidate()
        ' The live reading label is placed in scaled coordinates, so it must be repositioned after
        ' any zoom.
        If programlamaModuAktif Then OverlayGuncelle()
    End Sub

    Private Sub pic_MouseDownOrta(sender As Object, e As MouseEventArgs)
        If e.Button = MouseButtons.Middle Then
            mausOrtaSurukluyor = True
            ' Screen coordinates are used because e.Location is relative to pic, which moves
            ' during the drag and would shift the measured offset.
            mausOrtaBaslangicMouse = Cursor.Position
            mausOrtaBaslangicPicX = pic.Location.X
            mausOrtaBaslangicPicY = pic.Location.Y
            pic.Cursor = Cursors.SizeAll
        End If
    End Sub

    Private Sub pic_MouseMoveOrta(sender As Object, e As MouseEventArgs)
        If Not mausOrtaSurukluyor Then Return
        Dim currentMouse As Point = Cursor.Position
        Dim deltaX As Integer = currentMouse.X - mausOrtaBaslangicMouse.X
        Dim deltaY As Integer = currentMouse.Y - mausOrtaBaslangicMouse.Y

        pic.Location = SinirliKonum(mausOrtaBaslangicPicX + deltaX, _
                                   mausOrtaBaslangicPicY + deltaY)
    End Sub

    Private Sub pic_MouseUpOrta(sender As Object, e As MouseEventArgs)
        If e.Button = MouseButtons.Middle Then
            mausOrtaSurukluyor = False
            ' Restores the crosshair if TP marking is still active, otherwise the normal cursor.
            pic.Cursor = If(tpModuAktif, Cursors.Cross, Cursors.Default)
        End If
    End Sub


    ''' <summary>
    ''' Scales an original-pixel box into pic coordinates. At zoom 0.5, (100, 60, 28, 28) becomes
    ''' (50, 30, 14, 14).
    ''' </summary>
    Private Function EkranaOrijindenCevir(orX As Integer, orY As Integer, _
                                          orW As Integer, orH As Integer) As Rectangle
        Return New Rectangle(CInt(orX * zoomFactor), CInt(orY * zoomFactor), _
                             CInt(orW * zoomFactor), CInt(orH * zoomFactor))
    End Function

    ''' <summary>
    ''' Inverse of EkranaOrijindenCevir for a single point: at zoom 0.5, pic point (50, 30) maps to
    ''' (100, 60).
    ''' </summary>
    Private Function EkrandanOrijineCevir(picNokta As Point) As Point
        Return New Point(CInt(picNokta.X / zoomFactor), CInt(picNokta.Y / zoomFactor))
    End Function


    ''' <summary>
    ''' Clears and rebuilds the items on each opening, so handlers from earlier openings do not pile
    ''' up. Programming shows only the finish item, TP mode shows undo-last and save, and otherwise
    ''' the full menu is shown.
    ''' </summary>
    Private Sub SagTikMenu_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs)
        Dim menu As ContextMenuStrip = DirectCast(sender, ContextMenuStrip)
        menu.Items.Clear()

        If programlamaModuAktif Then
            Dim miProgramlamaBitir As ToolStripItem = menu.Items.Add("Programlamayi Bitir")
            AddHandler miProgramlamaBitir.Click, AddressOf btnProgramlama_Click
            Return
        End If

        If tpModuAktif Then
            Dim miTPSilSon As ToolStripItem = menu.Items.Add("Son Eklenen TP'yi Sil")
            AddHandler miTPSilSon.Click, AddressOf btnSonTPyiSil_Click
            ' Undo is offered only while at least one test point exists.
            miTPSilSon.Enabled = pinler.Any(Function(p) p.TipTP)
            menu.Items.Add(New ToolStripSeparator)
            Dim miTPKaydet As ToolStripItem = menu.Items.Add("Kaydet")
            AddHandler miTPKaydet.Click, AddressOf btnKaydet_Click
            Return
        End If

        Dim miTP As ToolStripItem = menu.Items.Add("TP Ekle (isaretlemeyi baslat)")
        AddHandler miTP.Click, AddressOf btnTP_Click

        Dim miProgramla As ToolStripItem = menu.Items.Add("Programlamayi Baslat")
        AddHandler miProgramla.Click, AddressOf btnProgramlama_Click
        ' Enabled only when a test point exists, matching the empty check in btnProgramlama_Click.
        miProgramla.Enabled = pinler.Any(Function(p) p.TipTP)

        menu.Items.Add(New ToolStripSeparator)

        Dim miSecilenSil As ToolStripItem = menu.Items.Add("Secili TP'yi Sil")
        AddHandler miSecilenSil.Click, AddressOf btnSecilenPiniSil_Click
        miSecilenSil.Enabled = (secilenPin IsNot Nothing)

        Dim miHepsini As ToolStripItem = menu.Items.Add("Tum TP'leri Sil")
        AddHandler miHepsini.Click, AddressOf btnTumPinleriSil_Click
        miHepsini.Enabled = (pinler.Count > 0)

        menu.Items.Add(New ToolStripSeparator)
        Dim miKaydet As ToolStripItem = menu.Items.Add("Kaydet")
        AddHandler miKaydet.Click, AddressOf btnKaydet_Click
    End Sub


    ''' <summary>
    ''' Left clicks only. In TP mode a click adds a test point there; otherwise it selects the first
    ''' pin whose scaled box contains the click.
    ''' </summary>
    Private Sub pic_MouseDown(sender As Object, e As MouseEventArgs)
        If orijinalResim Is Nothing Then Return
        If e.Button <> MouseButtons.Left Then Return

        If tpModuAktif Then
            ' The counter is raised before naming, so numbering continues from the highest loaded
            ' or added number.
            tpSayaci += 1
            ' The click is stored in original pixels, so the point stays in place at any zoom.
            Dim orijinalTiklama As Point = EkrandanOrijineCevir(e.Location)
            Dim yeniPin As New PinIsaret
            yeniPin.Ad = "TP" & tpSayaci
            yeniPin.Deger = ""
            yeniPin.TipTP = True
            ' Held at 0 by the top or left edge: a negative number would add a '-' field to the line.
            yeniPin.X = Math.Max(0, orijinalTiklama.X - TP_YARICAP)
            yeniPin.Y = Math.Max(0, orijinalTiklama.Y - TP_YARICAP)
            yeniPin.W = TP_YARICAP * 2
            yeniPin.H = TP_YARICAP * 2
            pinler.Add(yeniPin)
            pic.Invalidate()
            If anaForm IsNot Nothing AndAlso Not anaForm.IsDisposed AndAlso anaForm.gSound Then
                anaForm.SafePlayPublic("click")
            End If
        Else
            ' Where boxes overlap, the earliest pin in the list wins.
            For Each pin As PinIsaret In pinler
                Dim ekrandakiRect As Rectangle = EkranaOrijindenCevir(pin.X, pin.Y, pin.W, pin.H)
                If ekrandakiRect.Contains(e.Location) Then
                    secilenPin = pin
                    If programlamaModuAktif Then
                        ' Clicking a pin during programming moves the sequence to it. A plain pin
                        ' gives IndexOf -1, and the next advance then resumes at index 0.
                        programIndex = programSirasi.IndexOf(pin)
                        OverlayGuncelle()
                    End If
                    pic.Invalidate()
                    Return
                End If
            Next
            secilenPin = Nothing
        End If
    End Sub
    Private Sub pic_MouseMove(sender As Object, e As MouseEventArgs)
        ' Mouse moves only repaint in TP mode, where the preview circle follows the cursor.
        If tpModuAktif Then
            sonMouseKonumu = e.Location
            pic.Invalidate()
        End If
    End Sub
    Private Sub pic_MouseUp(sender As Object, e As MouseEventArgs)
        ' The Visible check keeps the menu from being shown a second time when the control's own
        ' ContextMenuStrip has already opened it.
        If e.Button = MouseButtons.Right AndAlso Not sagTikMenu.Visible Then
            sagTikMenu.Show(pic, e.Location)
        End If
    End Sub


    ''' <summary>
    ''' For each pin it draws either a translucent red circle with a white cross (test points) or a
    ''' rectangle (plain pins), then a label above it. It adds a blinking arrow for the selected
    ''' point in programming mode and, in TP mode, a blue preview of the next circle.
    ''' </summary>
    Private Sub pic_Paint(sender As Object, e As PaintEventArgs)

        ' The font is created for each paint and disposed after the loop.
        Dim etiketFont As New Font(Tema.YaziKucuk.FontFamily, 10.5F, Tema.YaziKucuk.Style)

        e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
        For Each pin As PinIsaret In pinler
            Dim ekrandakiRect As Rectangle = EkranaOrijindenCevir(pin.X, pin.Y, pin.W, pin.H)
            Dim etiket As String = If(pin.Deger = "", pin.Ad, pin.Ad & ": " & pin.Deger)

            If pin.TipTP Then
                Dim renk As Color = Color.Red
                ' The arrow needs programming mode, but the thicker outline below applies to any
                ' selected test point.
                Dim secili As Boolean = (programlamaModuAktif AndAlso pin Is secilenPin)

                Using brush As New SolidBrush(Color.FromArgb(90, renk))
                    e.Graphics.FillEllipse(brush, ekrandakiRect)
                End Using
                Dim kalemKalinligi As Single = If(pin Is secilenPin, 4.0F, 2.5F)
                Using rPen As New Pen(renk, kalemKalinligi)
                    e.Graphics.DrawEllipse(rPen, ekrandakiRect)
                End Using

                If secili AndAlso yanipSonuyor Then
                    ' Top of the visible part of the photo in pic coordinates. With pic.Location.Y
                    ' = -300, visible rows run from 300 to 300 plus the panel height.
                    Dim gorunurUst As Integer = Math.Max(0, 0 - pic.Location.Y)
                    Dim gorunurAlt As Integer = gorunurUst + scrollPanel.ClientSize.Height
                    Dim okBuyukluk As Integer = 70
                    ' Picks where to anchor the arrow: at the top edge when fewer than 70 visible
                    ' pixels remain below the pin, at the bottom edge when fewer than 70 remain
                    ' above it, otherwise at the left edge.
                    If ekrandakiRect.Bottom + okBuyukluk > gorunurAlt Then
                        OkCiz(e.Graphics, ekrandakiRect.X + ekrandakiRect.Width \ 2, ekrandakiRect.Top, "asagi")
                    ElseIf ekrandakiRect.Top - okBuyukluk < gorunurUst Then
                        OkCiz(e.Graphics, ekrandakiRect.X + ekrandakiRect.Width \ 2, ekrandakiRect.Bottom, "yukari")
                    Else
                        OkCiz(e.Graphics, ekrandakiRect.Left, ekrandakiRect.Y + ekrandakiRect.Height \ 2, "sag")
                    End If
                End If

                Dim crsX As Integer = ekrandakiRect.X + ekrandakiRect.Width \ 2
                Dim crsY As Integer = ekrandakiRect.Y + ekrandakiRect.Height \ 2
                ' Cross arms are a quarter of the scaled width, but at least 4 px; a 28 px point
                ' at zoom 0.5 is 14 wide, gives 3, and is raised to 4.
                Dim crsR As Integer = Math.Max(4, ekrandakiRect.Width \ 4)
                Using crsPen As New Pen(Color.White, 2.0F)
                    e.Graphics.DrawLine(crsPen, crsX - crsR, crsY, crsX + crsR, crsY)
                    e.Graphics.DrawLine(crsPen, crsX, crsY - crsR, crsX, crsY + crsR)
                End Using
            Else
                Using dPen As New Pen(Color.Red, 3)
                    If pin Is secilenPin Then
                        dPen.Color = Color.White
                        e.Graphics.DrawRectangle(dPen, ekrandakiRect)
                    Else
                        e.Graphics.DrawRectangle(dPen, ekrandakiRect)
                    End If
                End Using
            End If

            Using arkapBrush As New SolidBrush(Color.FromArgb(200, Tema.AmberSayfaZemin))
                Dim ts As SizeF = e.Graphics.MeasureString(etiket, etiketFont)
                ' The backing box sits just above the pin, sized from the measured label text; the
                ' text itself is drawn at a fixed 20 px above the box.
                e.Graphics.FillRectangle(arkapBrush, ekrandakiRect.X, ekrandakiRect.Y - ts.Height - 2, ts.Width + 6, ts.Height + 2)
            End Using
            e.Graphics.DrawString(etiket, etiketFont, Brushes.Red, ekrandakiRect.X + 3, ekrandakiRect.Y - 20)
        Next
        etiketFont.Dispose()
        If tpModuAktif Then
            ' The preview radius is scaled like the stored circles, so it matches what a click
            ' will create at the current zoom.
            Dim yaricap As Integer = CInt(TP_YARICAP * zoomFactor)
            Using prevPen As New Pen(Color.FromArgb(0, 153, 255), 3.0F)
                e.Graphics.DrawEllipse(prevPen, sonMouseKonumu.X - yaricap, sonMouseKonumu.Y - yaricap, yaricap * 2, yaricap * 2)
            End Using
            Using prevBrush As New SolidBrush(Color.FromArgb(0, 153, 255))
                e.Graphics.FillEllipse(prevBrush, sonMouseKonumu.X - 2, sonMouseKonumu.Y - 2, 4, 4)
            End Using
        End If
    End Sub


    ''' <summary>
    ''' Toggles TP marking and drops the selection. It is reached from the constructor flag, the
    ''' menu, the Escape key and btnKaydet_Click.
    ''' </summary>
    Private Sub btnTP_Click(sender As Object, e As EventArgs)
        tpModuAktif = Not tpModuAktif
        secilenPin = Nothing
        If tpModuAktif Then
            Tema.UygulaFlatButon(btnTP, Color.FromArgb(200, 60, 60), Color.White)
            btnTP.Text = "ISARETLEMEYI BITIR"
            pic.Cursor = Cursors.Cross
        Else
            Tema.UygulaFlatButon(btnTP, Color.FromArgb(0, 153, 255), Color.White)
            btnTP.Text = "TEST NOKTASI ISARETLE"
            pic.Cursor = Cursors.Default
        End If
        pic.Invalidate()
    End Sub

    ''' <summary>
    ''' Starts a one-shot 2 s delay before zooming onto the selected point, stopping any pending one
    ''' first so only one delay is active.
    ''' </summary>
    Private Sub BaslangicOdakliZoomBaslat()
        If baslangicZoomTimer IsNot Nothing Then
            baslangicZoomTimer.Stop()
            baslangicZoomTimer = Nothing
        End If
        baslangicZoomTimer = New Timer
        baslangicZoomTimer.Interval = 2000
        AddHandler baslangicZoomTimer.Tick, AddressOf BaslangicZoomTimer_Tick
        baslangicZoomTimer.Start()
    End Sub

    ''' <summary>
    ''' The timer is released on its first tick, and all ten zoom steps then run in this single
    ''' tick, so the screen shows only the final zoom.
    ''' </summary>
    Private Sub BaslangicZoomTimer_Tick(sender As Object, e As EventArgs)
        baslangicZoomTimer.Stop()
        RemoveHandler baslangicZoomTimer.Tick, AddressOf BaslangicZoomTimer_Tick
        baslangicZoomTimer = Nothing

        For i As Integer = 1 To ZOOM_ADIM_SAYISI
            TekerlekAdimiUygulaOdakli()
        Next
        OverlayGuncelle()
    End Sub

    ''' <summary>
    ''' One auto-zoom step: multiplies the zoom by OTOMATIK_ZOOM_ADIM_ORANI, resizes pic and centres
    ''' the selected pin. With a 1000-wide panel, pin centre x 800 and zoom 0.5, pic.X becomes 500 -
    ''' 400 = 100.
    ''' </summary>
    Private Sub TekerlekAdimiUygulaOdakli()
        If orijinalResim Is Nothing OrElse secilenPin Is Nothing Then Return

        zoomFactor = Math.Min(ZOOM_MAX, zoomFactor * OTOMATIK_ZOOM_ADIM_ORANI)

        pic.Image = orijinalResim
        pic.Size = New Size(CInt(orijinalResim.Width * zoomFactor),
                            CInt(orijinalResim.Height * zoomFactor))

        Dim pinOrtaX As Integer = secilenPin.X + secilenPin.W \ 2
        Dim pinOrtaY As Integer = secilenPin.Y + secilenPin.H \ 2
        Dim hedefPicX As Integer = scrollPanel.ClientSize.Width \ 2 - CInt(pinOrtaX * zoomFactor)
        Dim hedefPicY As Integer = scrollPanel.ClientSize.Height \ 2 - CInt(pinOrtaY * zoomFactor)
        pic.Location = SinirliKonum(hedefPicX, hedefPicY)

        pic.Invalidate()
    End Sub


    Private Sub btnProgramlama_Click(sender As Object, e As EventArgs)
        If programlamaModuAktif Then
            ProgramlamaBitir()
        Else
            ' Orders by the number in the name, so TP10 follows TP9; names without a number sort
            ' as 0.
            programSirasi = pinler.Where(Function(p) p.TipTP).OrderBy(Function(p) TPNumarasi(p.Ad)).ToList()
            If programSirasi.Count = 0 Then
                MsgBox("Once test noktasi isaretlemelisin.", MsgBoxStyle.Information)
                Return
            End If
            programlamaModuAktif = True
            ' TP marking is switched off so clicks select points instead of adding them.
            tpModuAktif = False
            programIndex = 0
            secilenPin = programSirasi(0)
            yanipSonuyor = True
            yanipSonmeSayaci = 0
            BaslangicOdakliZoomBaslat()
            If anaForm IsNot Nothing AndAlso Not anaForm.IsDisposed Then
                ' The main form receives GonderDiyotModuKomutu, and its OlcButonBasildi event is
                ' hooked so a physical button press acts like OLC; ProgramlamaBitir removes the
                ' hook.
                anaForm.GonderDiyotModuKomutu()
                AddHandler anaForm.OlcButonBasildi, AddressOf FizikselOlcButonu_Basildi
            End If
            Tema.UygulaFlatButon(btnProgramlama, Color.FromArgb(180, 40, 40), Color.White)
            btnProgramlama.Text = "PROGRAMLAMAYI BITIR"
            ' Every 150 ms the timer refreshes the live reading and drives the arrow blink.
            olcumTimer = New Timer
            olcumTimer.Interval = 150
            AddHandler olcumTimer.Tick, AddressOf OlcumTimer_Tick
            olcumTimer.Start()
            OverlayGuncelle()
            pic.Invalidate()
        End If
    End Sub
    ''' <summary>
    ''' Undoes what btnProgramlama_Click started: the delayed zoom, the main-form subscription, the
    ''' reading timer, a pending OLC pause and the button state.
    ''' </summary>
    Private Sub ProgramlamaBitir()
        programlamaModuAktif = False
        btnOlc.Visible = False
        lblCanliOlcum.Visible = False
        If baslangicZoomTimer IsNot Nothing Then
            baslangicZoomTimer.Stop()
            RemoveHandler baslangicZoomTimer.Tick, AddressOf BaslangicZoomTimer_Tick
            baslangicZoomTimer = Nothing
        End If
        If anaForm IsNot Nothing AndAlso Not anaForm.IsDisposed Then
            RemoveHandler anaForm.OlcButonBasildi, AddressOf FizikselOlcButonu_Basildi
        End If
        If olcumTimer IsNot Nothing Then
            olcumTimer.Stop()
            olcumTimer = Nothing
        End If
        ' An OLC pause still running would move on to the next point after programming ended.
        If gecisTimer IsNot Nothing Then gecisTimer.Stop()
        Tema.UygulaFlatButon(btnProgramlama, Color.FromArgb(120, 90, 20), Color.White)
        btnProgramlama.Text = "PROGRAMLAMA"
        pic.Invalidate()
    End Sub
    ''' <summary>
    ''' "TP12" gives 12; a name that does not parse gives 0 because TryParse leaves n at 0.
    ''' </summary>
    Private Function TPNumarasi(ad As String) As Integer
        Dim n As Integer
        Integer.TryParse(ad.Replace("TP", ""), n)
        Return n
    End Function
    ''' <summary>
    ''' Puts the reading label 6 px right of the selected point's scaled box with a placeholder
    ''' value, or hides it when nothing is selected.
    ''' </summary>
    Private Sub OverlayGuncelle()
        If secilenPin Is Nothing Then
            lblCanliOlcum.Visible = False
            Return
        End If
        lblCanliOlcum.BackColor = Color.White
        lblCanliOlcum.ForeColor = Color.Black
        Dim ekranRect As Rectangle = EkranaOrijindenCevir(secilenPin.X, secilenPin.Y, secilenPin.W, secilenPin.H)
        lblCanliOlcum.Text = " " & secilenPin.Ad & " | -- "
        lblCanliOlcum.Location = New Point(ekranRect.Right + 6, ekranRect.Y - 4)
        lblCanliOlcum.Visible = True
        lblCanliOlcum.BringToFront()
        pic.Invalidate()
    End Sub
    ''' <summary>
    ''' The reading shown is the current text of the main form's Label8, copied on every tick while
    ''' a point is selected.
    ''' </summary>
    Private Sub OlcumTimer_Tick(sender As Object, e As EventArgs)
        yanipSonmeSayaci += 1
        If yanipSonmeSayaci >= 3 Then
            yanipSonmeSayaci = 0
            yanipSonuyor = Not yanipSonuyor
            pic.Invalidate()
        End If
        If anaForm Is Nothing OrElse anaForm.IsDisposed Then Return
        If secilenPin IsNot Nothing Then
            lblCanliOlcum.Text = " " & secilenPin.Ad & ": " & anaForm.Label8.Text & " "
        End If
    End Sub
    Private Sub FizikselOlcButonu_Basildi()
        btnOlc_Click(Nothing, EventArgs.Empty)
    End Sub
    ' =========================================================
    '  SONRAKI LOGIC: OLC basildiginda
    ' =========================================================
    Private Sub btnOlc_Click(sender As Object, e As EventArgs)
        If secilenPin Is Nothing Then Return
        If anaForm Is Nothing OrElse anaForm.IsDisposed Then
            MsgBox("Cihaz baglantisi yok.", MsgBoxStyle.Exclamation)
            Return
        End If

        If anaForm.gSound Then
            anaForm.SafePlayPublic("ok")
        End If

        ' The stored value is the Label8 text at the moment of the press.
        secilenPin.Deger = anaForm.Label8.Text
        Dim kaydedilenAd As String = secilenPin.Ad
        Dim kaydedilenDeger As String = secilenPin.Deger
        ' The whole list is rewritten and uploaded on each press, so each reading is persisted
        ' before the sequence moves on.
        KaydetPinleri()

        pic.Invalidate()

        KaydedildiBildirimiGoster(kaydedilenAd & " kaydedildi: " & kaydedilenDeger)

        ' A previous pause timer is replaced, so a second press within 900 ms restarts the wait
        ' instead of scheduling two advances.
        If gecisTimer IsNot Nothing Then gecisTimer.Stop() : gecisTimer.Dispose()
        gecisTimer = New Timer
        gecisTimer.Interval = 900
        AddHandler gecisTimer.Tick, Sub()
                                        gecisTimer.Stop()
                                        SonrakiTPyeGec()
                                    End Sub
        gecisTimer.Start()
    End Sub


    ''' <summary>
    ''' Advances programIndex. With points left, it returns to the fit view, moves the label, and 2
    ''' s later zooms onto the next point; after the last it ends programming and closes the form
    ''' 1.3 s later.
    ''' </summary>
    Private Sub SonrakiTPyeGec()
        programIndex += 1
        If programIndex < programSirasi.Count Then
            secilenPin = programSirasi(programIndex)

            zoomFactor = HesaplaFitZoom()
            ResimBoyutunuUygula()

            OverlayGuncelle()
            BaslangicOdakliZoomBaslat()
        Else
            secilenPin = Nothing
            ' Sifirla: fit zoom
            zoomFactor = HesaplaFitZoom()
            ResimBoyutunuUygula()
            lblCanliOlcum.Visible = False
            ' ProgramlamaBitir runs before the close so the main form's event is unhooked and the
            ' timers are stopped.
            ProgramlamaBitir()
            KaydedildiBildirimiGoster("Tum test noktalari programlandi.")

            kapatTimer = New Timer
            kapatTimer.Interval = 1300
            AddHandler kapatTimer.Tick, Sub()
                                            kapatTimer.Stop()
                                            Me.Close()
                                        End Sub
            kapatTimer.Start()
        End If
    End Sub

    ' =========================================================
    '  "KAYDEDILDI" BILDIRIMI
    ' =========================================================
    Private Sub KaydedildiBildirimiGoster(metin As String)

        ' The notice label is created once, as a child of pic, and reused by every later call.
        If bildirimEtiketi Is Nothing Then
            bildirimEtiketi = New Label
            bildirimEtiketi.AutoSize = True
            bildirimEtiketi.BackColor = Color.FromArgb(230, 20, 130, 20)
            bildirimEtiketi.ForeColor = Color.White
            bildirimEtiketi.Font = New Font("Segoe UI", 11, FontStyle.Bold)
            bildirimEtiketi.Padding = New Padding(10, 6, 10, 6)
            pic.Controls.Add(bildirimEtiketi)
        End If

        bildirimEtiketi.Text = metin
        ' Konumlandir: Secilen pin varsa onun yaninda goster, yoksa ustte ortada
        If secilenPin IsNot Nothing Then
            Dim ekranRect As Rectangle = EkranaOrijindenCevir(secilenPin.X, secilenPin.Y, secilenPin.W, secilenPin.H)
            ' Aligned with the pin's left edge but clamped so the whole label stays inside pic's
            ' width.
            Dim yeniX As Integer = Math.Max(0, Math.Min(pic.Width - bildirimEtiketi.PreferredWidth, ekranRect.X))
            Dim yeniY As Integer = ekranRect.Bottom + 8
            ' Flips above the pin when there is no room below it inside pic.
            If yeniY + bildirimEtiketi.PreferredHeight > pic.Height Then
                yeniY = ekranRect.Y - bildirimEtiketi.PreferredHeight - 8
            End If
            yeniY = Math.Max(0, yeniY)

            ' Eger canli olcum etiketiyle cakisiyorsa, onun altina/ustune kaydir
            If lblCanliOlcum IsNot Nothing AndAlso lblCanliOlcum.Visible Then
                Dim bildirimRect As New Rectangle(yeniX, yeniY, bildirimEtiketi.PreferredWidth, bildirimEtiketi.PreferredHeight)
                If bildirimRect.IntersectsWith(lblCanliOlcum.Bounds) Then
                    ' On overlap with the live reading label, moves below it, or above it when
                    ' below would overflow pic.
                    Dim alternatif As Integer = lblCanliOlcum.Bottom + 8
                    If alternatif + bildirimEtiketi.PreferredHeight <= pic.Height Then
                        yeniY = alternatif
                    Else
                        yeniY = Math.Max(0, lblCanliOlcum.Top - bildirimEtiketi.PreferredHeight - 8)
                    End If
                End If
            End If

            bildirimEtiketi.Location = New Point(yeniX, yeniY)
        Else
            ' With no selection, the notice is centred horizontally 20 px from pic's top.
            bildirimEtiketi.Location = New Point((pic.Width - bildirimEtiketi.PreferredWidth) \ 2, 20)
        End If
        bildirimEtiketi.BringToFront()
        bildirimEtiketi.Visible = True

        ' Zamanlayici: sure dolunca gizle
        If bildirimTimer Is Nothing Then
            bildirimTimer = New Timer
            bildirimTimer.Interval = 1300
            AddHandler bildirimTimer.Tick, Sub()
                                               bildirimEtiketi.Visible = False
                                               bildirimTimer.Stop()
                                           End Sub
        End If
        ' Stop then Start restarts the 1.3 s period, so the latest message is always shown for the
        ' full time.
        bildirimTimer.Stop()
        bildirimTimer.Start()
    End Sub


    ''' <summary>
    ''' Asks for confirmation, then empties the list and resets the counter so the next point is
    ''' TP1. Nothing is written to disk until KaydetPinleri runs.
    ''' </summary>
    Private Sub btnTumPinleriSil_Click(sender As Object, e As EventArgs)
        If pinler.Count = 0 Then Return
        Dim sonuc As MsgBoxResult = MsgBox("Tum pinler/test noktalari silinsin mi? Bu islem geri alinamaz.",
               MsgBoxStyle.YesNo + MsgBoxStyle.Question)
        If sonuc = MsgBoxResult.Yes Then
            pinler.Clear()
            secilenPin = Nothing
            tpSayaci = 0
            pic.Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' Removes the selected pin of either kind; tpSayaci is left as is, so new points keep counting
    ''' past the removed number.
    ''' </summary>
    Private Sub btnSecilenPiniSil_Click(sender As Object, e As EventArgs)
        If secilenPin Is Nothing Then
            MsgBox("Once silinecek pini secmelisin (uzerine tikla).", MsgBoxStyle.Information)
            Return
        End If
        pinler.Remove(secilenPin)
        secilenPin = Nothing
        pic.Invalidate()
    End Sub

    ''' <summary>
    ''' Removes the test point nearest the end of the list and lowers the counter by one: with
    ''' TP1..TP5, removing TP5 makes the next click create TP5 again.
    ''' </summary>
    Private Sub btnSonTPyiSil_Click(sender As Object, e As EventArgs)
        Dim sonTP As PinIsaret = pinler.LastOrDefault(Function(p) p.TipTP)
        If sonTP Is Nothing Then Return
        pinler.Remove(sonTP)
        If tpSayaci > 0 Then tpSayaci -= 1
        pic.Invalidate()
    End Sub

    ''' <summary>
    ''' Delete removes the selected pin; Escape leaves TP marking, and does nothing outside it.
    ''' </summary>
    Private Sub FormKartDetay_KeyDown(sender As Object, e As KeyEventArgs)
        If e.KeyCode = Keys.Delete Then
            btnSecilenPiniSil_Click(sender, e)
        End If
        If e.KeyCode = Keys.Escape AndAlso tpModuAktif Then
            btnTP_Click(sender, e)
        End If
    End Sub


    ''' <summary>
    ''' Writes one line per pin as Ad~Deger~Tip-X-Y-W-H, for example "TP3~~1-100-200-28-28" for an
    ''' empty value. It then sends the same lines and the photo path to the main form when one is
    ''' open.
    ''' </summary>
    Private Sub KaydetPinleri()
        Dim satirlar As New List(Of String)
        For Each pin As PinIsaret In pinler
            satirlar.Add(pin.Ad & "~" & pin.Deger & "~" & If(pin.TipTP, "1", "0") & "-" & _
                         pin.X & "-" & pin.Y & "-" & pin.W & "-" & pin.H)
        Next
        File.WriteAllLines(pinlerYolu, satirlar)
        ' Pin listesini ana form uzerinden de yukle
        If anaForm IsNot Nothing AndAlso Not anaForm.IsDisposed Then
            anaForm.UploadAtlasKarti(kartAdi, String.Join(Environment.NewLine, satirlar))
            ' Kartin fotosunu da yukle
            anaForm.UploadAtlasFoto(kartAdi, fotoYolu)
        End If
    End Sub
    ''' <summary>
    ''' Leaves TP marking first so the button and cursor are reset, then saves and closes the form.
    ''' </summary>
    Private Sub btnKaydet_Click(sender As Object, e As EventArgs)
        If tpModuAktif Then btnTP_Click(sender, e)
        KaydetPinleri()
        Me.Close()
    End Sub


End Class
