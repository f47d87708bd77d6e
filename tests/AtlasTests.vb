' PCB Atlas (J11-J13). Button4 opens FormIndex behind CheckLicenseForKart, which refuses here, so
' each test starts at New FormIndex(main form). Cards live in Application.StartupPath\Atlas.
Public Class AtlasTests
    ''' <summary>
    ''' Root of the card folders for all three tests. Yeni wipes it before a test's index is built,
    ''' and each test deletes it at the end, so cards from one test never reach the next.
    ''' </summary>
    Private ReadOnly Klasor As String = IO.Path.Combine(Application.StartupPath, "Atlas")

    ''' <summary>
    ''' Builds a card folder in the layout these tests assert against: a blank 400x300 JPEG as
    ''' foto.jpg, model.txt holding M, and pinler.txt with one line per pin string given. With no
    ''' pins the file is empty, which is how J12's card starts with no TPs.
    ''' </summary>
    Private Sub KartYap(ad As String, ParamArray pinler() As String)
        Dim yol = IO.Path.Combine(Klasor, ad)
        IO.Directory.CreateDirectory(yol)
        Using b As New Bitmap(400, 300)
            b.Save(IO.Path.Combine(yol, "foto.jpg"), Imaging.ImageFormat.Jpeg)
        End Using
        IO.File.WriteAllText(IO.Path.Combine(yol, "model.txt"), "M")
        IO.File.WriteAllLines(IO.Path.Combine(yol, "pinler.txt"), pinler)
    End Sub

    ''' <summary>
    ''' Reads a card's pinler.txt back. Each line is one TP as name~value~rest, and the value field
    ''' is empty until programmed, as in TP1~~1-0-0-28-28.
    ''' </summary>
    Private Function Satirlar(ad As String) As String()
        Return IO.File.ReadAllLines(IO.Path.Combine(Klasor, ad, "pinler.txt"))
    End Function

    ' Runs islem once a visible form matching kosul is open (modal dialogs pump this timer).
    Private Sub Acilinca(kosul As Func(Of Form, Boolean), islem As Action(Of Form))
        ' A WinForms timer ticks on the UI thread, so islem runs there. It must be started before
        ' the call that opens the form, because that call only returns once the modal form has
        ' closed.
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               ' Takes the first visible form that passes kosul. Forms that don't
                               ' match are skipped, and the timer keeps ticking until one appears.
                               Dim f = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) x.Visible AndAlso kosul(x))
                               If f Is Nothing Then Return
                               ' Stopping before islem matters because islem often pumps messages
                               ' itself through Ui.Pump. Without it, another tick could re-enter
                               ' and act on the same form a second time.
                               t.Stop()
                               islem(f)
                           End Sub
        t.Start()
    End Sub

    ' Answers the next InputBox (Mono shows a plain Form with a TextBox and OK), then the next.
    Private Sub InputBoxCevapla(ParamArray cevaplar() As String)
        ' Ends the recursion. Each answer arms its own watcher only after the previous box was
        ' clicked, so the answers reach the boxes in order and no timer is left running.
        If cevaplar.Length = 0 Then Return
        ' Only a form whose runtime type is exactly Form and that holds a TextBox qualifies.
        ' Subclasses such as FormKartEkle never match.
        Acilinca(Function(f) f.GetType() Is GetType(Form) AndAlso f.Controls.OfType(Of TextBox).Any(),
                 Sub(f)
                     f.Controls.OfType(Of TextBox).First().Text = cevaplar(0)
                     f.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
                     ' Arms the next answer only after OK has closed this box, so the next box to
                     ' appear gets it.
                     InputBoxCevapla(cevaplar.Skip(1).ToArray())
                 End Sub)
    End Sub

    Private Sub Olc()
        ' The device's OLC key: Form1.OnRead raises OlcButonBasildi (nothing when no window listens).
        Dim d = CType(Ui.Uye(WindowsApplication5.My.MyProject.Forms.Form1, "OlcButonBasildiEvent"), [Delegate])
        ' The backing field is Nothing when no handler is attached, and ?. then skips the call.
        ' DynamicInvoke runs the attached handlers synchronously, before Olc returns.
        d?.DynamicInvoke()
    End Sub

    ''' <summary>
    ''' Finds a card's context menu entry by its exact text. First throws if the label text differs,
    ''' so the test fails instead of clicking nothing.
    ''' </summary>
    Private Function Menu(tile As Control, yazi As String) As ToolStripItem
        Return tile.ContextMenuStrip.Items.Cast(Of ToolStripItem)().First(Function(i) i.Text = yazi)
    End Function

    ''' <summary>
    ''' Clears the cards folder before constructing the index, so this instance starts with no
    ''' cards. J12 and J13 close it at once and open a second index after adding their card.
    ''' </summary>
    Private Function Yeni() As FormIndex
        If IO.Directory.Exists(Klasor) Then IO.Directory.Delete(Klasor, True)
        Return New FormIndex(WindowsApplication5.My.MyProject.Forms.Form1)
    End Function

    <Fact>
    Public Sub J11_GridAddToClickedSlotRenameDelete()
        Ui.Run(Sub()
                   ' This first index only serves to clear the folder. The index under test is the
                   ' one built after the 14 cards exist.
                   Yeni()
                   For i = 1 To 14 : KartYap("K" & i) : Next
                   Dim idx As New FormIndex(WindowsApplication5.My.MyProject.Forms.Form1)
                   Dim flow = CType(Ui.Uye(idx, "flow"), FlowLayoutPanel)
                   ' 14 cards give 15 tiles, so tile 14 is the first empty slot used below.
                   Assert.Equal(15, flow.Controls.Count)

                   ' A right click on a card is the menu's, not the card's click (which warns: no TPs).
                   Ui.Mesajlar.Clear()
                   ' OnClick is protected, so it is called through Ui.Uye with a right-button
                   ' MouseEventArgs.
                   Ui.Uye(flow.Controls(0), "OnClick", New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0))
                   Assert.Empty(Ui.Mesajlar)

                   ' The photo is a PNG on purpose. The asserts further down expect the card to
                   ' keep it as foto.jpg, with no foto.png.
                   Dim png = IO.Path.Combine(IO.Path.GetTempPath(), "atlas-test.png")
                   Using b As New Bitmap(64, 48) : b.Save(png, Imaging.ImageFormat.Png) : End Using
                   ' Empty slot -> FormKartEkle; the photo dialog's part is the fields it fills.
                   Dim ekle = Sub(slot As Integer, ad As String)
                                  ' Armed before the click, because the slot click shows
                                  ' FormKartEkle modally and does not return until it closes.
                                  Acilinca(Function(f) TypeOf f Is FormKartEkle,
                                           Sub(f)
                                               CType(Ui.Uye(f, "txtIsim"), TextBox).Text = ad
                                               CType(Ui.Uye(f, "txtModel"), TextBox).Text = "iPhone " & slot
                                               ' The chosen-photo field is set directly since no
                                               ' file dialog is opened. btnKaydet_Click then saves
                                               ' the card.
                                               Ui.Uye(f, "secilenFotoYolu", png)
                                               Ui.Uye(f, "btnKaydet_Click", Nothing, EventArgs.Empty)
                                           End Sub)
                                  Ui.Uye(flow.Controls(slot), "OnClick", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
                              End Sub
                   ekle(14, "Kart A")
                   ' After a card goes into slot 14, the grid holds 20 tiles, so slot 17 exists
                   ' for the next add.
                   Assert.Equal(20, flow.Controls.Count)
                   ekle(17, "Kart B")
                   Dim sira = IO.File.ReadAllLines(IO.Path.Combine(Klasor, "sira.txt"))
                   ' sira.txt has one line per slot. Adding into 17 while 15 and 16 stay empty
                   ' keeps blank lines for them, so Kart B sits at position 17.
                   Assert.Equal({"Kart A", "", "", "Kart B"}, sira.Skip(14).Take(4).ToArray())
                   Dim kb = IO.Path.Combine(Klasor, "Kart B")
                   Assert.True(IO.File.Exists(IO.Path.Combine(kb, "foto.jpg")))
                   Assert.False(IO.File.Exists(IO.Path.Combine(kb, "foto.png")))
                   Assert.Equal("iPhone 17", IO.File.ReadAllText(IO.Path.Combine(kb, "model.txt")))
                   ' A card made from the dialog starts with an empty pinler.txt, meaning no TPs
                   ' yet.
                   Assert.Equal("", IO.File.ReadAllText(IO.Path.Combine(kb, "pinler.txt")))

                   ' The two answers go to two successive input boxes: the first gets the new
                   ' name, the second the new model.
                   InputBoxCevapla("Kart C", "iPhone X")
                   Menu(flow.Controls(17), "Kart Ismi/Model Duzenle").PerformClick()
                   ' Renaming moves the folder: the old Kart B folder is gone and Kart C holds the
                   ' new model.
                   Assert.False(IO.Directory.Exists(kb))
                   Assert.Equal("iPhone X", IO.File.ReadAllText(IO.Path.Combine(Klasor, "Kart C", "model.txt")))
                   Assert.Equal("Kart C", IO.File.ReadAllLines(IO.Path.Combine(Klasor, "sira.txt"))(17))

                   ' A folder that can't be removed (an immutable file) keeps its server backup; without
                   ' a serial the server delete only leaves its skip line in the log.
                   Ui.Uye(WindowsApplication5.My.MyProject.Forms.Form1, "gReceivedSN", "")
                   Dim log = IO.Path.Combine(Klasor, "yukleme_hatalari.log")
                   Dim kilitli = IO.Path.Combine(Klasor, "Kart C", "foto.jpg")
                   ' chattr +i makes foto.jpg immutable, so deleting the folder fails. The Finally
                   ' clears the flag even if the click throws, so the second delete and the
                   ' cleanup can remove it.
                   Dim chattr = Sub(a As String) Diagnostics.Process.Start("chattr", a & " """ & kilitli & """").WaitForExit()
                   chattr("+i")
                   ' Ui.Cevap answers the delete confirmation with Yes. It is set back to No only
                   ' after the second delete, so both deletions are confirmed.
                   Ui.Cevap = DialogResult.Yes
                   Ui.Mesajlar.Clear()
                   Try
                       Menu(flow.Controls(17), "Sil").PerformClick()
                   Finally
                       chattr("-i")
                   End Try
                   Assert.Contains(Ui.Mesajlar, Function(m) m.StartsWith("Silinemedi"))
                   ' A failed local removal must not go on to the server delete, so no skip line
                   ' for Kart C may be in the log yet.
                   Assert.False(IO.File.Exists(log) AndAlso IO.File.ReadAllText(log).Contains("Silme atlandi (Kart C)"))
                   Menu(flow.Controls(17), "Sil").PerformClick()
                   Ui.Cevap = DialogResult.No
                   ' Only the successful second delete reaches the server step. With gReceivedSN
                   ' empty, that step leaves just its skip line.
                   Assert.Contains("Silme atlandi (Kart C)", IO.File.ReadAllText(log))
                   Assert.False(IO.Directory.Exists(IO.Path.Combine(Klasor, "Kart C")))
                   ' The deleted card's slot stays as a blank line rather than being removed, so
                   ' the later slots keep their positions.
                   Assert.Equal("", IO.File.ReadAllLines(IO.Path.Combine(Klasor, "sira.txt"))(17))
                   idx.Close()
                   IO.Directory.Delete(Klasor, True)
               End Sub)
    End Sub

    <Fact>
    Public Sub J12_MarkSaveAndProgramFromLiveReading()
        Ui.Run(Sub()
                   Dim ana = WindowsApplication5.My.MyProject.Forms.Form1
                   ' Clears the folder and disposes the throwaway index before card P is created.
                   Yeni().Close()
                   KartYap("P")
                   Dim idx As New FormIndex(ana)
                   Dim flow = CType(Ui.Uye(idx, "flow"), FlowLayoutPanel)

                   ' TP Ekle: two clicks on the photo mark TP1 (at the top left edge), TP2; Kaydet writes and closes.
                   Acilinca(Function(f) TypeOf f Is FormKartDetay,
                            Sub(f)
                                Dim pic = CType(Ui.Uye(f, "pic"), PictureBox)
                                ' A click at (2,2) is expected to store the position as 0-0, as
                                ' the assert below shows. For the second click, only that its
                                ' fields are digits is checked.
                                Ui.Uye(f, "pic_MouseDown", pic, New MouseEventArgs(MouseButtons.Left, 1, 2, 2, 0))
                                Ui.Uye(f, "pic_MouseDown", pic, New MouseEventArgs(MouseButtons.Left, 1, 300, 200, 0))
                                Ui.Uye(f, "btnKaydet_Click", Nothing, EventArgs.Empty)
                            End Sub)
                   ' The menu click shows FormKartDetay modally. The watcher armed above marks
                   ' both TPs and saves, which returns control here.
                   Menu(flow.Controls(0), "TP Ekle").PerformClick()
                   Dim s = Satirlar("P")
                   Assert.Equal(2, s.Length)
                   Assert.Matches("^TP1~~1-0-0-28-28$", s(0))
                   ' The fields after the coordinates stay 28-28 for both clicks.
                   Assert.Matches("^TP2~~1-\d+-\d+-28-28$", s(1))

                   ' Programla: two OLC presses within the pause move on by one TP and stay there
                   ' (a negative reading is stored as it is); ending programming from the menu within
                   ' the pause stays on that TP; closing with the title strip's close ends programming,
                   ' so a later OLC stores nothing.
                   Dim sonIndex As Object = Nothing
                   Acilinca(Function(f) TypeOf f Is FormKartDetay,
                            Sub(f)
                                ana.Label8.Text = "-111" : Olc() : Olc()
                                ' Waits up to 3 s for the move to TP2. The 2 s pump that follows
                                ' gives a second move time to happen, so the index still being 1
                                ' shows the double press advanced only once.
                                Ui.PumpUntil(Function() Ui.Uye(f, "programIndex").Equals(1), 3000)
                                Ui.Pump(2000)
                                Olc()
                                Ui.Uye(f, "btnProgramlama_Click", Nothing, EventArgs.Empty)
                                Ui.Pump(1500)
                                ' Read 1.5 s after programming ends, long enough for any pending
                                ' move to have run.
                                sonIndex = Ui.Uye(f, "programIndex")
                                ' btnKapat is the title strip's close button. Its protected
                                ' OnClick is called reflectively.
                                Ui.Uye(Ui.Uye(f, "btnKapat"), "OnClick", EventArgs.Empty)
                            End Sub)
                   Menu(flow.Controls(0), "Programla").PerformClick()
                   Assert.Equal(1, CInt(sonIndex))
                   ' The negative reading is stored verbatim as TP1's value, and the coordinate
                   ' fields after it are left as they were.
                   Assert.StartsWith("TP1~-111~1-0-0-", Satirlar("P")(0))
                   s = Satirlar("P")
                   ana.Label8.Text = "999" : Olc()
                   ' With programming ended by the close, this OLC finds no listener and
                   ' pinler.txt is unchanged.
                   Assert.Equal(s, Satirlar("P"))

                   ' Programla: each OLC stores the main form's live reading (Label8) in the TP.
                   Dim bitti = False
                   Dim ilk As String = Nothing
                   Acilinca(Function(f) TypeOf f Is FormKartDetay,
                            Sub(f)
                                ' This callback never closes the form. bitti turning true shows
                                ' the form closed by itself after the last TP was stored.
                                AddHandler f.FormClosed, Sub() bitti = True
                                ana.Label8.Text = "550" : Olc()
                                ' Read straight after the first OLC, so it proves the value is
                                ' written at once, not on close.
                                ilk = Satirlar("P")(0)
                                ' The text 0000 is expected back verbatim in TP2, with no
                                ' conversion to 0.
                                ana.Label8.Text = "0000"
                                Ui.PumpUntil(Function() Ui.Uye(f, "programIndex").Equals(1), 3000)
                                Olc()
                            End Sub)
                   Menu(flow.Controls(0), "Programla").PerformClick()
                   Assert.True(bitti)
                   Assert.StartsWith("TP1~550~1-", ilk)
                   s = Satirlar("P")
                   Assert.StartsWith("TP1~550~1-", s(0))
                   Assert.StartsWith("TP2~0000~1-", s(1))
                   ' KartProgramliMi, called reflectively with the card name, is expected to be
                   ' true once both TPs hold values.
                   Assert.True(CBool(Ui.Uye(idx, "KartProgramliMi", "P")))
                   idx.Close()
                   IO.Directory.Delete(Klasor, True)
               End Sub)
    End Sub

    <Fact>
    Public Sub J13_MeasureToleranceReportAndEditReference()
        Ui.Run(Sub()
                   Dim ana = WindowsApplication5.My.MyProject.Forms.Form1
                   ' The previous tolerance is kept so that it can be restored at the end of the
                   ' test.
                   Dim eski = ana.gSoketTolerans
                   ' A tolerance of 10 works as a percentage here. For example, 10% of 550 is 55,
                   ' so 560 lies inside 495..605, while 400 lies outside 288..352 for 320.
                   ana.gSoketTolerans = 10
                   Yeni().Close()
                   ' Both TPs already hold values, which is why a left click on the card opens the
                   ' measuring form.
                   KartYap("O", "TP1~550~1-10-10-28-28", "TP2~320~1-100-100-28-28")
                   Dim idx As New FormIndex(ana)
                   Dim flow = CType(Ui.Uye(idx, "flow"), FlowLayoutPanel)
                   Dim sonuc As New List(Of String)
                   Dim rapor As Form = Nothing

                   Acilinca(Function(f) TypeOf f Is FormOlcumYap,
                            Sub(f)
                                Dim lbl = CType(Ui.Uye(f, "lblCanliOlcum"), Label)
                                ana.Label8.Text = "560" : Olc()       ' 550 +-55: inside
                                sonuc.Add(lbl.Text)
                                Ui.PumpUntil(Function() Ui.Uye(f, "index").Equals(1), 3000)
                                ana.Label8.Text = "400" : Olc()       ' 320 +-32: outside
                                sonuc.Add(lbl.Text)
                                ' Waits up to 4 s for the report form, which follows the last TP's
                                ' reading.
                                Ui.PumpUntil(Function() Application.OpenForms.Cast(Of Form)().Any(Function(x) x.Text = "TEST RAPORU"), 4000)
                                rapor = Application.OpenForms.Cast(Of Form)().First(Function(x) x.Text = "TEST RAPORU")
                                ' Edit the current TP's reference from the reading label's menu.
                                InputBoxCevapla("333")
                                ' Item 0 of the reading label's menu edits the current TP. The
                                ' index is 1 here, so TP2 gets 333.
                                lbl.ContextMenuStrip.Items(0).PerformClick()
                                f.Close()
                            End Sub)
                   ' A card whose TPs all hold values opens the measuring form on a click.
                   Ui.Uye(flow.Controls(0), "OnClick", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))

                   Assert.Contains("DOGRU", sonuc(0))
                   Assert.Contains("YANLIS", sonuc(1))
                   Dim grid = rapor.Controls.OfType(Of DataGridView).First()
                   Assert.Equal(1, grid.Rows.Count)
                   ' Only the failed TP is listed, as name, reference and reading. The reference
                   ' shown is 320, because the report came before the edit.
                   Assert.Equal({"TP2", "320", "400"}, grid.Rows(0).Cells.Cast(Of DataGridViewCell).Select(Function(c) CStr(c.Value)).ToArray())
                   ' The edit changes only TP2's value field. TP1 and the coordinates are
                   ' unchanged.
                   Assert.Equal({"TP1~550~1-10-10-28-28", "TP2~333~1-100-100-28-28"}, Satirlar("O"))
                   rapor.Close()

                   ' Without foto.jpg: the menu's next TP and the move after OLC work; closing right
                   ' after the last OLC stops its pending move, so no report follows.
                   IO.File.Delete(IO.Path.Combine(Klasor, "O", "foto.jpg"))
                   Dim adimlar As New List(Of Object)
                   Acilinca(Function(f) TypeOf f Is FormOlcumYap,
                            Sub(f)
                                Try
                                    ' ManuelGecis(1) is the menu's next TP, taking the index from
                                    ' 0 to 1.
                                    Ui.Uye(f, "ManuelGecis", 1)
                                    adimlar.Add(Ui.Uye(f, "index"))
                                    ana.Label8.Text = "333" : Olc()
                                    ' After the OLC on TP2, the move is expected to bring the
                                    ' index back to 0.
                                    Ui.PumpUntil(Function() Ui.Uye(f, "index").Equals(0), 3000)
                                    adimlar.Add(Ui.Uye(f, "index"))
                                    Olc()
                                Catch ex As Exception
                                    ' Catching here keeps an exception inside the modal callback.
                                    ' A failure then shows up as a type name in the final Equal.
                                    adimlar.Add(ex.GetBaseException().GetType().Name)
                                End Try
                                f.Close()
                            End Sub)
                   Ui.Uye(flow.Controls(0), "OnClick", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
                   ' PumpUntil returns False when no report form appears within 3 s.
                   Assert.False(Ui.PumpUntil(Function() Application.OpenForms.Cast(Of Form)().Any(Function(x) x.Text = "TEST RAPORU"), 3000))
                   Assert.Equal(New Object() {1, 0}, adimlar.ToArray())
                   idx.Close()
                   IO.Directory.Delete(Klasor, True)
                   ana.gSoketTolerans = eski
               End Sub)
    End Sub
End Class
