' Turns a typed card name, an optional model text and a picked photo into a new folder under the
' cards directory given to the constructor. The constructor lays out every control by hand.
' Clicking the preview picks and loads the image and records its path in secilenFotoYolu. The save
' handler reads that path, checks the inputs, writes the folder's files, optionally asks the main
' form to upload the photo, then closes. After closing, callers read Kaydedildi and YeniKartAdi to
' learn whether a card was made and under which folder name.
Imports System.Drawing.Drawing2D

Public Class FormKartEkle
    Inherits FormOzel

    Private ReadOnly kartlarKlasoru As String
    ''' <summary>
    ''' May be Nothing; saving then skips the photo upload but still writes the card folder.
    ''' </summary>
    Private ReadOnly gAnaForm As Form1

    Private ReadOnly ArkaRengi As Color = Tema.AmberSayfaZemin
    Private ReadOnly GirdiArkaRengi As Color = Tema.AmberPasifZemin
    Private ReadOnly GirdiKenarRengi As Color = Tema.AmberEkranCerceve
    Private ReadOnly YaziKoyu As Color = Tema.AmberPasifYazi
    Private ReadOnly YaziSoluk As Color = Tema.AmberEkranAltYazi
    Private ReadOnly FotoAlaniRengi As Color = Tema.AmberPasifZemin

    ''' <summary>
    ''' Stays empty until a photo has loaded without error, and saving refuses to run while it is
    ''' empty.
    ''' </summary>
    Private secilenFotoYolu As String = ""
    Private _kaydedildi As Boolean = False
    Private _olusanAd As String = ""

    Public Sub New(ByVal kartlarKlasoruParam As String, Optional ByVal anaForm As Form1 = Nothing)
        MyBase.New("Yeni Kart Ekle")
        kartlarKlasoru = kartlarKlasoruParam
        gAnaForm = anaForm

        ' BaslikYuksekligi is added so the content area below the title bar keeps 432 pixels: the
        ' save button ends at 384 + 35 = 419, leaving 13 pixels of margin.
        Me.ClientSize = New Size(384, 432 + BaslikYuksekligi)
        IcerikAlani.BackColor = ArkaRengi
        BaslikRenkleriniAyarla(Tema.AmberPasifZemin, Color.Black)
        Me.StartPosition = FormStartPosition.CenterScreen

        ' ── Kart Adi etiketi + kutusu (Y=16 baslik, Y=32 kutu) ──
        Dim lblIsim As New Label()
        lblIsim.Text = "Kart Adi"
        lblIsim.ForeColor = Tema.KirliBeyaz
        lblIsim.Font = Tema.YaziKucuk
        lblIsim.Location = New Point(19, 16)
        lblIsim.Size = New Size(160, 14)
        IcerikAlani.Controls.Add(lblIsim)

        ' The panel is two pixels larger than its borderless textbox, which sits at (1,1), so the
        ' orange backcolor shows as a one-pixel frame around the input.
        Dim cerceveIsim As New Panel()
        cerceveIsim.Location = New Point(19, 32)
        cerceveIsim.Size = New Size(346, 22)
        cerceveIsim.BackColor = Color.FromArgb(230, 140, 60)
        cerceveIsim.Padding = New Padding(1)
        IcerikAlani.Controls.Add(cerceveIsim)

        txtIsim = New TextBox()
        txtIsim.Location = New Point(1, 1)
        txtIsim.Size = New Size(cerceveIsim.Width - 2, cerceveIsim.Height - 2)
        txtIsim.Font = Tema.YaziNormal
        txtIsim.BackColor = GirdiArkaRengi
        txtIsim.ForeColor = YaziKoyu
        txtIsim.BorderStyle = BorderStyle.None
        ' Multiline lets the textbox keep the 20-pixel height given to it instead of a height
        ' taken from the font.
        txtIsim.Multiline = True
        cerceveIsim.Controls.Add(txtIsim)

        ' ── Model etiketi + kutusu (Y=66 baslik, Y=82 kutu) ──
        Dim lblModel As New Label()
        lblModel.Text = "Model"
        lblModel.ForeColor = Tema.KirliBeyaz
        lblModel.Font = Tema.YaziKucuk
        lblModel.Location = New Point(19, 66)
        lblModel.Size = New Size(160, 14)
        IcerikAlani.Controls.Add(lblModel)

        Dim cerceveModel As New Panel()
        cerceveModel.Location = New Point(19, 82)
        cerceveModel.Size = New Size(346, 22)
        cerceveModel.BackColor = Color.FromArgb(230, 140, 60)
        cerceveModel.Padding = New Padding(1)
        IcerikAlani.Controls.Add(cerceveModel)

        txtModel = New TextBox()
        txtModel.Location = New Point(1, 1)
        txtModel.Size = New Size(cerceveModel.Width - 2, cerceveModel.Height - 2)
        txtModel.Font = Tema.YaziNormal
        txtModel.BackColor = GirdiArkaRengi
        txtModel.ForeColor = YaziKoyu
        txtModel.BorderStyle = BorderStyle.None
        txtModel.Multiline = True
        cerceveModel.Controls.Add(txtModel)

        ' ── Fotograf etiketi + onizleme (Y=115 baslik, Y=131 foto) ──
        Dim lblFoto As New Label()
        lblFoto.Text = "Fotograf"
        lblFoto.ForeColor = Tema.KirliBeyaz
        lblFoto.Font = Tema.YaziKucuk
        lblFoto.Location = New Point(19, 115)
        lblFoto.Size = New Size(160, 14)
        IcerikAlani.Controls.Add(lblFoto)

        picOnizleme = New PictureBox()
        picOnizleme.Location = New Point(19, 131)
        picOnizleme.Size = New Size(346, 240)
        picOnizleme.BackColor = FotoAlaniRengi
        picOnizleme.SizeMode = PictureBoxSizeMode.Zoom
        picOnizleme.Cursor = Cursors.Hand
        AddHandler picOnizleme.Click, AddressOf picOnizleme_Click
        AddHandler picOnizleme.Paint, AddressOf picOnizleme_Paint
        ' The preview image is loaded and owned by this form, so it is disposed here when the
        ' window closes.
        AddHandler Me.FormClosed, Sub() If picOnizleme.Image IsNot Nothing Then picOnizleme.Image.Dispose()
        IcerikAlani.Controls.Add(picOnizleme)

        ' ── KAYDET butonu ──
        Dim btnKaydet As New Button()
        btnKaydet.Text = "KAYDET"
        btnKaydet.Location = New Point(19, 384)
        btnKaydet.Size = New Size(346, 35)
        Tema.AmberButonKur(btnKaydet, 10, Nothing)
        btnKaydet.BackColor = Color.FromArgb(122, 156, 118)
        btnKaydet.ForeColor = Tema.KirliBeyaz
        AddHandler btnKaydet.Click, AddressOf btnKaydet_Click
        IcerikAlani.Controls.Add(btnKaydet)
    End Sub

    Private Sub picOnizleme_Paint(sender As Object, e As PaintEventArgs)
        ' The dashed frame and hint are drawn only while no photo is shown; once an image is set,
        ' the picture box paints just the image.
        If picOnizleme.Image IsNot Nothing Then Return
        Using kenarKalemi = New Pen(Color.FromArgb(230, 140, 60), 1.5F)
            kenarKalemi.DashStyle = Drawing2D.DashStyle.Dash
            ' Inset by 6 pixels on every side: on the 346 x 240 box the frame is 334 x 228, drawn
            ' from (6,6).
            e.Graphics.DrawRectangle(kenarKalemi, 6, 6, picOnizleme.Width - 12, picOnizleme.Height - 12)
        End Using
        Using sf As New StringFormat(), ipucuFirca As New SolidBrush(YaziSoluk)
            sf.Alignment = StringAlignment.Center
            sf.LineAlignment = StringAlignment.Center
            e.Graphics.DrawString("Fotograf secmek icin tikla", Tema.YaziNormal,
                                  ipucuFirca,
                                  New RectangleF(0, 0, picOnizleme.Width, picOnizleme.Height), sf)
        End Using
    End Sub

    Private Sub picOnizleme_Click(sender As Object, e As EventArgs)
        Using dialog As New OpenFileDialog()
            dialog.Filter = "Resim Dosyalari|*.jpg;*.jpeg;*.png;*.bmp"
            dialog.Title = "Kart fotografini sec"
            If dialog.ShowDialog() <> DialogResult.OK Then Return
            Try
                Dim yeniResim As Image = Tema.ResimYukle(dialog.FileName)
                ' The old image is disposed only after the new one has loaded, so a failed load
                ' keeps the previous image and path together.
                If picOnizleme.Image IsNot Nothing Then picOnizleme.Image.Dispose()
                picOnizleme.Image = yeniResim
                secilenFotoYolu = dialog.FileName
            Catch
                ' A file that is no image leaves the earlier photo, if any, selected.
                MsgBox("Fotograf acilamadi.", MsgBoxStyle.Exclamation)
            End Try
        End Using
    End Sub

    Private Sub btnKaydet_Click(sender As Object, e As EventArgs)
        Dim isim As String = txtIsim.Text.Trim()
        If isim = "" Then
            MsgBox("Kart adini gir.", MsgBoxStyle.Exclamation)
            Return
        End If
        If secilenFotoYolu = "" Then
            MsgBox("Bir fotograf sec.", MsgBoxStyle.Exclamation)
            Return
        End If

        ' Characters not allowed in file names become underscores, e.g. "A/B" becomes "A_B"; this
        ' cleaned name is used for the folder, the upload and YeniKartAdi.
        For Each c As Char In IO.Path.GetInvalidFileNameChars()
            isim = isim.Replace(c, "_"c)
        Next
        Dim hedefKlasor As String = IO.Path.Combine(kartlarKlasoru, isim)

        ' Two different typed names can clean to the same folder name; an existing folder stops
        ' the save before anything is written.
        If IO.Directory.Exists(hedefKlasor) Then
            MsgBox("Bu isimde bir kart zaten var.", MsgBoxStyle.Exclamation)
            Return
        End If

        IO.Directory.CreateDirectory(hedefKlasor)
        Dim uzanti As String = IO.Path.GetExtension(secilenFotoYolu)
        Dim hedefFoto As String = IO.Path.Combine(hedefKlasor, "foto" & uzanti)
        ' Overwrite is allowed because the target folder was just created and holds nothing yet.
        IO.File.Copy(secilenFotoYolu, hedefFoto, True)
        ' Any extension other than ".jpg", ".jpeg" included, is re-encoded as foto.jpg and the
        ' copy deleted; e.g. "x.png" is copied to foto.png, saved as foto.jpg, then foto.png is
        ' removed.
        If uzanti.ToLower() <> ".jpg" Then
            ' The Using block releases the image before the Delete below; Image.FromFile keeps the
            ' file locked while the image is alive.
            Using img As Image = Image.FromFile(hedefFoto)
                img.Save(IO.Path.Combine(hedefKlasor, "foto.jpg"), Imaging.ImageFormat.Jpeg)
            End Using
            IO.File.Delete(hedefFoto)
        End If
        IO.File.WriteAllText(IO.Path.Combine(hedefKlasor, "model.txt"), txtModel.Text.Trim())
        ' Every new card starts with an empty pin list.
        IO.File.WriteAllText(IO.Path.Combine(hedefKlasor, "pinler.txt"), "")

        If gAnaForm IsNot Nothing AndAlso Not gAnaForm.IsDisposed Then
            gAnaForm.UploadAtlasFoto(isim, IO.Path.Combine(hedefKlasor, "foto.jpg"))
        End If

        ' These are set only after every file step has finished; an exception above leaves
        ' Kaydedildi False.
        _kaydedildi = True
        _olusanAd = isim
        Me.Close()
    End Sub

    Public ReadOnly Property Kaydedildi As Boolean
        Get
            Return _kaydedildi
        End Get
    End Property

    Public ReadOnly Property YeniKartAdi As String
        Get
            Return _olusanAd
        End Get
    End Property
End Class
