''' <summary>
''' Shows each subfolder of the Atlas folder beside the executable as a tile in a scrolling flow
''' panel, ordered by a slot list kept in sira.txt with one folder name or an empty string per line.
''' KartlariYukle rebuilds that list from the saved file and the real folders, saves it and redraws
''' every tile. Each action that changes a card (adding, renaming, deleting, returning from the
''' detail form) ends by calling it. A tile click or its right-click menu leads to measuring,
''' marking or programming, gated by checks on the card's pinler.txt. Empty tiles open the add form
''' and place the new card at the clicked slot index.
''' </summary>
Public Class FormIndex
    Inherits FormOzel

    ''' <summary>
    ''' Minimum number of slots shown; the grid grows past it in steps of SATIR_BASINA_KART.
    ''' </summary>
    Private Const KART_SAYISI As Integer = 15
    Private Const SATIR_BASINA_KART As Integer = 5
    Private ReadOnly kartlarKlasoru As String = IO.Path.Combine(Application.StartupPath, "Atlas")
    ''' <summary>
    ''' Field initializers run in declaration order, so kartlarKlasoru is already set when this path
    ''' is combined.
    ''' </summary>
    Private ReadOnly siraDosyaYolu As String = IO.Path.Combine(kartlarKlasoru, "sira.txt")
    Private flow As FlowLayoutPanel
    ''' <summary>
    ''' Shared slot list: the index is the tile position, a folder name marks a filled slot and an
    ''' empty string an empty one. After each SiraKaydet it matches sira.txt.
    ''' </summary>
    Private slotSirasi As New List(Of String)
    ''' <summary>
    ''' May be Nothing; it is handed to the child forms and used here only in KartSil, after a
    ''' Nothing and disposed check.
    ''' </summary>
    Private ReadOnly anaForm As Form1

    Public Sub New(Optional anaFormParam As Form1 = Nothing)
        MyBase.New("PCB ATLAS")
        Me.anaForm = anaFormParam
        Me.ClientSize = New Size(1000, 650)

        BaslikRenkleriniAyarla(Tema.AmberPasifZemin, Color.Black)

        flow = New FlowLayoutPanel() With {
            .Dock = DockStyle.Fill,
            .BackColor = Tema.AmberSayfaZemin,
            .AutoScroll = True,
            .Padding = New Padding(16)
        }
        IcerikAlani.Controls.Add(flow)
        ' A Fill-docked control is laid out last when it is front-most, so it takes only the space
        ' left by any other docked control in the content area.
        flow.BringToFront()

        ' CreateDirectory does nothing when the folder already exists, so a first run starts with
        ' an empty Atlas folder.
        IO.Directory.CreateDirectory(kartlarKlasoru)
        KartlariYukle()
    End Sub

    Private Sub KartlariYukle()
        ' Klasoru tara (her zaman dosya sistemindeki gercek durum)
        Dim klasordekiAdlar As New List(Of String)
        If IO.Directory.Exists(kartlarKlasoru) Then
            For Each d In IO.Directory.GetDirectories(kartlarKlasoru)
                klasordekiAdlar.Add(IO.Path.GetFileName(d))
            Next
        End If

        ' The saved order is loaded after the scan so that stale names can be checked against the
        ' real folders.
        SiraYukle()

        ' Slot'taki var olmayan kartlari temizle
        For i As Integer = 0 To slotSirasi.Count - 1
            If slotSirasi(i) <> "" AndAlso Not klasordekiAdlar.Contains(slotSirasi(i)) Then
                slotSirasi(i) = ""
            End If
        Next

        ' Yeni kartlari (sonradan eklenmis) bos yuvalara ekle
        For Each ad In klasordekiAdlar
            If Not slotSirasi.Contains(ad) Then
                Dim bosIdx As Integer = slotSirasi.IndexOf("")
                If bosIdx >= 0 Then
                    slotSirasi(bosIdx) = ad
                Else
                    slotSirasi.Add(ad)
                End If
            End If
        Next

        ' Doluları bul
        Dim doluSayisi As Integer = slotSirasi.Where(Function(s) s <> "").Count()

        ' Gorunecek yuva sayisini hesapla (satir basina 5)
        Dim gosterilecek As Integer = GosterilecekYuvaSayisi(doluSayisi)

        ' slotSirasi'na gosterilecek sayida bos ekle
        While slotSirasi.Count < gosterilecek
            slotSirasi.Add("")
        End While

        ' Writing the cleaned and padded list back keeps sira.txt in step with what is drawn.
        SiraKaydet()
        GosterKartlar()
    End Sub

    Private Sub SiraYukle()
        slotSirasi.Clear()
        If IO.File.Exists(siraDosyaYolu) Then
            Try
                ' A read error is swallowed and leaves the list empty, so the order is rebuilt
                ' from the folder scan alone.
                slotSirasi.AddRange(IO.File.ReadAllLines(siraDosyaYolu))
            Catch
            End Try
        End If
    End Sub

    Private Sub SiraKaydet()
        Try
            ' Write errors are ignored; the in-memory order still drives the display while the
            ' file keeps its older contents.
            IO.File.WriteAllLines(siraDosyaYolu, slotSirasi.ToArray())
        Catch
        End Try
    End Sub

    Private Function GosterilecekYuvaSayisi(doluSayisi As Integer) As Integer
        ' En az KART_SAYISI (15); uzerinde olusturuldukca SATIR_BASINA_KART (5) genislet
        Dim toplam As Integer = KART_SAYISI
        ' Using >= means a full grid always gets at least one more row: 14 filled stays at 15, 15
        ' filled gives 20, 0 filled stays at 15.
        While doluSayisi >= toplam
            toplam += SATIR_BASINA_KART
        End While
        Return toplam
    End Function

    Private Sub GosterKartlar()
        flow.Controls.Clear()

        ' Bos kartlar slotSirasi'ndaki sira ile numaralanir: ilk bos = Bos 1, vs
        Dim bosSayac As Integer = 0
        For i As Integer = 0 To slotSirasi.Count - 1
            Dim ad As String = slotSirasi(i)
            If ad <> "" Then
                flow.Controls.Add(KartTileOlustur(ad))
            Else
                bosSayac += 1
                flow.Controls.Add(BosYuvaOlustur(bosSayac, i))
            End If
        Next
    End Sub

    Private Function KartTileOlustur(kartAdi As String) As KartTile
        ' Foto yukle (kart klasorunde foto.jpg olmali)
        Dim img As Image = Nothing
        Dim fotoYolu = IO.Path.Combine(kartlarKlasoru, kartAdi, "foto.jpg")
        ' A missing or unreadable photo leaves img as Nothing and the tile is built without one.
        If IO.File.Exists(fotoYolu) Then
            Try
                img = Tema.ResimYukle(fotoYolu)
            Catch
            End Try
        End If

        ' Kartin test noktalarinin hepsi (eger varsa) pin1-N ~1 ile isaretli mi?
        Dim kartProgramli = KartProgramliMi(kartAdi)

        ' Model bilgisi (model.txt varsa)
        Dim modelYolu = IO.Path.Combine(kartlarKlasoru, kartAdi, "model.txt")
        Dim modelDegeri As String = ""
        If IO.File.Exists(modelYolu) Then
            Try
                modelDegeri = IO.File.ReadAllText(modelYolu).Trim()
            Catch
            End Try
        End If

        Dim tile As New KartTile(kartAdi, img, False, kartProgramli, modelDegeri, 0)
        ' A left click goes through OlcumYapVeyaUyar, which also requires programming; the menu's
        ' Olcum Yap item calls OlcumYapAc, which checks only that test points exist.
        AddHandler tile.Click, Sub() OlcumYapVeyaUyar(kartAdi)

        ' Sag tik menusu: TP Ekle / Programla / Olcum Yap / Duzenle / Sil
        Dim ctx As New ContextMenuStrip()
        Dim tpEkleItem = CType(ctx.Items.Add("TP Ekle"), ToolStripMenuItem)
        AddHandler tpEkleItem.Click, Sub() KartAc(kartAdi, tpModuIleBasla:=True)
        Dim programIt = CType(ctx.Items.Add("Programla"), ToolStripMenuItem)
        AddHandler programIt.Click, Sub() ProgramlaAc(kartAdi)
        Dim olcumIt = CType(ctx.Items.Add("Olcum Yap"), ToolStripMenuItem)
        AddHandler olcumIt.Click, Sub() OlcumYapAc(kartAdi)
        ctx.Items.Add(New ToolStripSeparator())
        Dim duzenleIt = CType(ctx.Items.Add("Kart Ismi/Model Duzenle"), ToolStripMenuItem)
        AddHandler duzenleIt.Click, Sub() KartDuzenle(kartAdi)
        ctx.Items.Add(New ToolStripSeparator())
        Dim silIt = CType(ctx.Items.Add("Sil"), ToolStripMenuItem)
        AddHandler silIt.Click, Sub() KartSil(kartAdi)
        tile.ContextMenuStrip = ctx

        Return tile
    End Function

    Private Sub KartDuzenle(kartAdi As String)
        Dim kartYolu = IO.Path.Combine(kartlarKlasoru, kartAdi)

        ' Mevcut model bilgisini oku
        Dim modelYolu = IO.Path.Combine(kartYolu, "model.txt")
        Dim mevcutModel As String = ""
        If IO.File.Exists(modelYolu) Then
            Try
                mevcutModel = IO.File.ReadAllText(modelYolu).Trim()
            Catch
            End Try
        End If

        Dim yeniAd As String = InputBox("Kart adi:", "Kart Duzenle", kartAdi)
        ' VB's InputBox returns an empty string on cancel, so cancelling the name prompt ends the
        ' whole edit with nothing changed.
        If yeniAd Is Nothing OrElse yeniAd.Trim() = "" Then Return
        yeniAd = yeniAd.Trim()

        ' Gecersiz karakterleri temizle
        For Each g In IO.Path.GetInvalidFileNameChars()
            ' The name becomes a folder name, so characters illegal there turn into underscores,
            ' e.g. "A/B" becomes "A_B".
            yeniAd = yeniAd.Replace(g, "_"c)
        Next

        Dim yeniModel As String = InputBox("Model:", "Kart Duzenle", mevcutModel)
        If yeniModel Is Nothing Then yeniModel = mevcutModel

        ' Isim degistirilmis mi?
        If yeniAd <> kartAdi Then
            Dim yeniYol = IO.Path.Combine(kartlarKlasoru, yeniAd)
            ' The comparison above is case-sensitive; if the target folder exists the edit stops
            ' before anything is written.
            If IO.Directory.Exists(yeniYol) Then
                MsgBox("Bu isimde bir kart zaten var.", MsgBoxStyle.Exclamation)
                Return
            End If
            Try
                IO.Directory.Move(kartYolu, yeniYol)
            Catch ex As Exception
                MsgBox("Isim degistirilemedi: " & ex.Message, MsgBoxStyle.Critical)
                Return
            End Try
            ' Later writes must go to the moved folder.
            kartYolu = yeniYol
        End If

        ' Model bilgisini kaydet
        Try
            ' A failed model write is only reported; a rename has already happened and the slot
            ' update below still runs.
            IO.File.WriteAllText(IO.Path.Combine(kartYolu, "model.txt"), yeniModel.Trim())
        Catch ex As Exception
            MsgBox("Model kaydedilemedi: " & ex.Message, MsgBoxStyle.Critical)
        End Try

        ' Slot sirasi icindeki eski ad -> yeniAd guncelle
        If yeniAd <> kartAdi Then
            ' Keeps the renamed card in its old slot; otherwise KartlariYukle would blank the old
            ' name and put the new one in the first empty slot.
            Dim idx = slotSirasi.IndexOf(kartAdi)
            If idx >= 0 Then
                slotSirasi(idx) = yeniAd
                SiraKaydet()
            End If
        End If

        KartlariYukle()
    End Sub

    Private Function KartTPVarMi(kartAdi As String) As Boolean
        Dim dosyaPinleri = IO.Path.Combine(kartlarKlasoru, kartAdi, "pinler.txt")
        ' A file holding only blank lines counts as having no test points.
        If Not IO.File.Exists(dosyaPinleri) Then Return False
        For Each dosyaSatiri In IO.File.ReadAllLines(dosyaPinleri)
            If dosyaSatiri.Trim() <> "" Then Return True
        Next
        Return False
    End Function

    Private Sub ProgramlaAc(kartAdi As String)
        ' Test noktasi yoksa once TP gerekli
        If Not KartTPVarMi(kartAdi) Then
            MsgBox("Bu kart icin henuz isaretlenmis test noktasi yok. Once 'TP Ekle' ile isaretle.", MsgBoxStyle.Exclamation)
            Return
        End If
        ' FormKartDetay'i programlama modunda acsin
        KartAc(kartAdi, programlamaIleBasla:=True)
    End Sub

    Private Sub OlcumYapVeyaUyar(kartAdi As String)
        ' Once TP kontrolu
        If Not KartTPVarMi(kartAdi) Then
            MsgBox("Bu kart icin henuz test noktasi eklenmedi. Once sag tik > 'TP Ekle' ile test noktalarini isaretle.", MsgBoxStyle.Exclamation)
            Return
        End If
        ' TP var ama programli degilse uyar
        If Not KartProgramliMi(kartAdi) Then
            MsgBox("Test noktalari eklenmis ama programlanmamis. Sag tik > 'Programla' ile programlamayi bitir.", MsgBoxStyle.Exclamation)
            Return
        End If
        OlcumYapAc(kartAdi)
    End Sub

    Private Sub OlcumYapAc(kartAdi As String)
        ' Farkli formda gercek SC olcum ekrani
        If Not KartTPVarMi(kartAdi) Then
            MsgBox("Bu kart icin henuz kayitli test noktasi yok. Once 'TP Ekle' ile isaretle.", MsgBoxStyle.Exclamation)
            Return
        End If
        ' Opened modally and disposed on close; unlike KartAc, the index is not reloaded
        ' afterwards.
        Using frm As New FormOlcumYap(kartAdi, kartlarKlasoru, anaForm)
            frm.ShowDialog()
        End Using
    End Sub

    Private Function BosYuvaOlustur(numarasi As Integer, slotIndex As Integer) As KartTile
        Dim bos As New KartTile("Bos - Eklemek icin tikla", Nothing, True, False, "", numarasi)
        ' slotIndex is captured per tile, so the added card lands in the slot that was clicked.
        AddHandler bos.Click, Sub() BosYuva_Click(slotIndex)
        Return bos
    End Function

    Private Sub BosYuva_Click(slotIndex As Integer)
        Dim ekle As New FormKartEkle(kartlarKlasoru, anaForm)
        ekle.ShowDialog()
        ' Nothing changes when the add form is closed without saving.
        If ekle.Kaydedildi Then
            ' Assigning before the reload makes KartlariYukle find the name already present, so it
            ' is not also placed in the first empty slot.
            SlotaKartAta(slotIndex, ekle.YeniKartAdi)
            KartlariYukle()
        End If
    End Sub

    Private Sub SlotaKartAta(slotIndex As Integer, kartAdi As String)
        ' Pads with empty slots when the index lies past the end of the list.
        While slotSirasi.Count <= slotIndex
            slotSirasi.Add("")
        End While
        slotSirasi(slotIndex) = kartAdi
        SiraKaydet()
    End Sub

    Private Sub KartSil(kartAdi As String)
        Dim cevap = MsgBox("'" & kartAdi & "' kalici olarak silinsin mi?" & vbCrLf & vbCrLf & "(Sunucudaki yedegi de silinecek)",
                           MsgBoxStyle.YesNo Or MsgBoxStyle.Question)
        If cevap <> MsgBoxResult.Yes Then Return
        Try
            IO.Directory.Delete(IO.Path.Combine(kartlarKlasoru, kartAdi), True)
        Catch ex As Exception
            ' The card stays, so its server backup is kept too.
            MsgBox("Silinemedi: " & ex.Message, MsgBoxStyle.Critical)
            Return
        End Try
        ' Sunucudaki yedegi de sil
        If anaForm IsNot Nothing AndAlso Not anaForm.IsDisposed Then
            anaForm.SilAtlasYedegi(kartAdi)
        End If
        Dim idx = slotSirasi.IndexOf(kartAdi)
        If idx >= 0 Then
            ' The slot is blanked rather than removed so the cards after it keep their positions.
            slotSirasi(idx) = ""
            SiraKaydet()
        End If
        KartlariYukle()
    End Sub

    Private Sub KartAc(kartAdi As String, Optional tpModuIleBasla As Boolean = False, Optional programlamaIleBasla As Boolean = False)
        Using frm As New FormKartDetay(kartAdi, kartlarKlasoru, anaForm, tpModuIleBasla, programlamaIleBasla)
            frm.ShowDialog()
        End Using
        ' Reloading picks up any rename, new photo, model or added folder made in the detail form.
        KartlariYukle() ' geri donunce model/foto gorecegi icin yenile
    End Sub

    Private Function KartProgramliMi(kartAdi As String) As Boolean
        Dim dosyaPinleri = IO.Path.Combine(kartlarKlasoru, kartAdi, "pinler.txt")
        If Not IO.File.Exists(dosyaPinleri) Then Return False

        Dim toplam As Integer = 0
        Dim cizili As Integer = 0

        ' Only the part before the coordinates is read, split on '~'. A line counts only when its
        ' third part is "1", and it is marked when its second part is non-blank.
        For Each dosyaSatiri In IO.File.ReadAllLines(dosyaPinleri)
            If dosyaSatiri.Trim() = "" Then Continue For
            Dim alanlar = PinSatiriBol(dosyaSatiri)
            If alanlar.Length < 1 Then Continue For
            ' Lines whose first field has no "~" give a single part and are skipped by the checks
            ' below.
            Dim kod = alanlar(0).Split("~"c)

            Dim cizilmis As Boolean = kod.Length > 2 AndAlso kod(2) = "1"
            If Not cizilmis Then Continue For
            toplam += 1
            If kod.Length > 1 AndAlso kod(1).Trim() <> "" Then
                cizili += 1
            End If
        Next

        ' Example: first fields A~x~1, B~~1 and C~y~0 give toplam 2 and cizili 1, so the result is
        ' False; a file with no line whose third part is "1" is also False.
        Return toplam > 0 AndAlso cizili = toplam
    End Function
End Class
