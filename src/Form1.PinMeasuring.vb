' Drives the per-pin viewer of Form1. Each press of the OLC button judges or records the reading
' in Label8 against the current entry of pinList, then moves imgViewerIndex forward and calls
' ImgLoad after a short one-shot timer. In the own-menu save mode the reading becomes the pin's
' stored value and the whole list is rewritten to its text file. In test mode a pin passes as
' open, as ground or within a percentage tolerance, and each failure is added to gHataliPinler.
' After the last pin, gTestBitti blocks further presses and GosterRapor lists the failures until
' BAŞA DÖN clears both, while gOlcGecisMesgul covers the gap between advancing the index and
' loading the next pin.
Imports System.IO

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' ImgNext_Click stops and disposes imgAutoTimer before it moves on, so a tick that reaches
    ''' here advances one pin and ends that timer.
    ''' </summary>
    Private Sub ImgAutoTimer_Tick(sender As Object, e As EventArgs)
        ImgNext_Click(sender, e)
    End Sub

    ' ◄ : bir önceki pin
    Private Sub ImgPrev_Click(sender As Object, e As EventArgs)
        ' Any manual press cancels automatic advancing; at index 0 the press only does that.
        If imgAutoTimer IsNot Nothing Then imgAutoTimer.Stop() : imgAutoTimer.Dispose() : imgAutoTimer = Nothing
        If imgViewerIndex > 0 Then imgViewerIndex -= 1 : ImgLoad()
    End Sub

    ' ► : bir sonraki pin, son pinde görüntüleyici kapanır
    Private Sub ImgNext_Click(sender As Object, e As EventArgs)
        If imgAutoTimer IsNot Nothing Then imgAutoTimer.Stop() : imgAutoTimer.Dispose() : imgAutoTimer = Nothing
        ' On the last pin there is nothing to advance to, so the viewer closes instead.
        If imgViewerIndex < pinList.Count - 1 Then
            imgViewerIndex += 1 : ImgLoad()
        Else
            CloseImgViewer()
        End If
    End Sub

    ' BAŞA DÖN: ilk pine dön, test baştan
    Private Sub ImgBasaDon_Click(sender As Object, e As EventArgs)
        If imgAutoTimer IsNot Nothing Then imgAutoTimer.Stop() : imgAutoTimer.Dispose() : imgAutoTimer = Nothing
        ' Clearing the failures and gTestBitti lets ImgOlc_Click accept presses again from the
        ' first pin, since it exits early while gTestBitti is set.
        gHataliPinler.Clear()
        imgViewerIndex = 0
        gTestBitti = False
        ImgLoad()
    End Sub

    Private Sub ImgOlc_Click(sender As Object, e As EventArgs)
        If gTestBitti Then Exit Sub
        ' Set while a one-shot timer is pending: imgViewerIndex already points at the next pin,
        ' but that pin isn't loaded yet.
        If gOlcGecisMesgul Then Exit Sub
        If pinList.Count = 0 OrElse imgViewerIndex >= pinList.Count Then Exit Sub

        Dim pin As String() = pinList(imgViewerIndex)
        ' A row with pin "0" and no expected value is skipped without measuring, saving or
        ' recording a failure.
        If pin(1) = "" AndAlso pin(0) = "0" Then
            If imgViewerIndex < pinList.Count - 1 Then
                imgViewerIndex += 1 : ImgLoad()
            Else
                CloseImgViewer()
            End If
            Exit Sub
        End If

        ' Val gives 0 for text such as "OPEN" or "GND", so the check before the test branch uses
        ' beklenenStr to tell these apart from a real zero.
        Dim beklenenVal As Double = Val(pin(1))
        Dim olculenText As String = Label8.Text.Trim()

        ' Used as a percentage of the expected value when the tolerance band is computed.
        Dim tolerans As Double = gSoketTolerans
        Dim beklenenStr As String = pin(1).Trim().ToUpper()
        Dim beklenenSifir As Boolean = (beklenenStr = "0" OrElse beklenenStr = "00" OrElse beklenenStr = "000" OrElse beklenenStr = "0000")

        ' Programming into the own-menu file: the reading is stored as the pin's expected value
        ' instead of being judged.
        If gKendiMenum AndAlso gKendiMenumTxtPath <> "" AndAlso gKaydetModu Then
            Dim olculenFixed As String = olculenText
            ' Zero readings of any length are saved as "000", so the file holds one spelling;
            ' beklenenSifir accepts all of them when the file is tested later.
            If olculenFixed = "0000" OrElse olculenFixed = "00" OrElse olculenFixed = "0" Then olculenFixed = "000"
            ' The in-memory list is changed first so the file written below carries the new value.
            pinList(imgViewerIndex)(1) = olculenFixed
            Dim sonPin As Boolean = (imgViewerIndex = pinList.Count - 1)
            ' A failure while writing the file or the registry is shown, and the pin stays on
            ' screen unsaved, so OLC can be pressed again.
            Try
                ' On the last pin the array is one line longer for the completion marker, e.g. 10
                ' pins give 11 lines with the marker at index 10.
                Dim lines((pinList.Count + (If(sonPin, 1, 0))) - 1) As String
                For i As Integer = 0 To pinList.Count - 1
                    ' Each pin is written back as its three fields joined by "-".
                    lines(i) = pinList(i)(0) & "-" & pinList(i)(1) & "-" & pinList(i)(2)
                Next
                If sonPin Then lines(pinList.Count) = "#PROGRAMLANDI:" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss")
                File.WriteAllLines(gKendiMenumTxtPath, lines)
                ' Together with MarkFileChanged this marks the menu as edited before
                ' CheckAndUploadIfChanged runs after the last pin.
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\VoBox", "MenuDegisti", "1")
                MarkFileChanged(gKendiMenumTxtPath)
            Catch ex As Exception
                MsgBox(IIf(gLang, "Kaydedilemedi: ", "Could not save: ") & ex.Message, MsgBoxStyle.Critical, "KENDI MENUM")
                Exit Sub
            End Try
            imgViewerOlc.BackColor = Color.FromArgb(60, 120, 180)
            imgViewerOlc.ForeColor = Color.White
            ' E.g. socket name empty, pin 3 and reading "0" show "PIN 3 - KAYDEDILDI: 000".
            imgViewerOlc.Text = IIf(gImgSoketAdi <> "", gImgSoketAdi & " ", "") & "PIN " & pin(0) & " - KAYDEDILDI: " & olculenFixed
            imgViewerOlc.Invalidate()
            ' Refresh paints the button at once, so the saved text is visible before the sound
            ' plays and the timer starts.
            imgViewerOlc.Refresh()
            If gSound Then SafePlay(Application.StartupPath & "\mp3\ok.wav")
            If imgViewerIndex < pinList.Count - 1 Then
                ' The index moves now but ImgLoad waits 800 ms so the saved text stays readable;
                ' the busy flag and the disabled button stop a press from saving onto the pin that
                ' isn't shown yet.
                imgViewerIndex += 1 : gOlcGecisMesgul = True : imgViewerOlc.Enabled = False
                Dim t As New Timer
                t.Interval = 800
                ' The lambda captures its own timer, so it stops and disposes itself after the
                ' first tick and acts as a one-shot delay.
                AddHandler t.Tick, Sub(s As Object, ev As EventArgs)
                                       t.Stop() : t.Dispose() : gOlcGecisMesgul = False : imgViewerOlc.Enabled = True : ImgLoad()
                                   End Sub
                t.Start()
            Else
                ' Last pin: the upload check runs, then a borderless notice is shown instead of
                ' advancing.
                CheckAndUploadIfChanged()
                SafePlay(Application.StartupPath & "\mp3\" & IIf(gLang, "son", "enson") & ".wav")
                Dim msgForm As New Form
                msgForm.FormBorderStyle = FormBorderStyle.None
                msgForm.BackColor = Color.FromArgb(80, 160, 90)
                msgForm.Size = New Size(260, 60)
                msgForm.StartPosition = FormStartPosition.Manual
                ' Centres the 260×60 notice over the main form: Left + (Width − 260) \ 2
                ' horizontally, likewise for Top and Height.
                msgForm.Location = New Point(Me.Left + (Me.Width - 260) \ 2, Me.Top + (Me.Height - 60) \ 2)
                msgForm.TopMost = True
                Dim msgLbl As New Label : msgLbl.Text = IIf(gLang, "✔ PROGRAMLAMA İŞLEMİ BİTTİ", "✔ PROGRAMMING COMPLETE") : msgLbl.ForeColor = Color.White : msgLbl.Font = New Font("Microsoft Sans Serif", 11, FontStyle.Bold) : msgLbl.AutoSize = False : msgLbl.Dock = DockStyle.Fill : msgLbl.TextAlign = ContentAlignment.MiddleCenter : msgForm.Controls.Add(msgLbl)
                msgForm.Show()
                ' The notice closes and is disposed after 2 s without user action.
                Dim closeTimer As New Timer : closeTimer.Interval = 2000
                AddHandler closeTimer.Tick, Sub(s As Object, ev As EventArgs)
                                                closeTimer.Stop() : closeTimer.Dispose() : msgForm.Close() : msgForm.Dispose()
                                            End Sub
                closeTimer.Start()
            End If
            ' Keeps the test and plain save logic below from also running on this press.
            Exit Sub
        End If

        ' An expected value that reads as 0 but is none of the known open, ground or zero
        ' spellings is ignored, e.g. "ABC" leaves the pin on screen and records nothing.
        If beklenenVal = 0 AndAlso beklenenStr <> "OPEN" AndAlso beklenenStr <> "OL" AndAlso beklenenStr <> "GND" AndAlso Not beklenenSifir Then Exit Sub

        ' Plain save mode without an own-menu file only acknowledges and advances; nothing is
        ' written, and on the last pin the viewer stays where it is.
        If gKaydetModu Then
            If gSound Then SafePlay(Application.StartupPath & "\mp3\ok.wav")
            If imgViewerIndex < pinList.Count - 1 Then
                imgViewerIndex += 1 : gOlcGecisMesgul = True
                Dim t As New Timer
                t.Interval = 800
                AddHandler t.Tick, Sub(s As Object, ev As EventArgs)
                                       t.Stop() : t.Dispose() : gOlcGecisMesgul = False : ImgLoad()
                                   End Sub
                t.Start()
            End If
        Else
            Dim beklenenOpen As Boolean = (beklenenStr = "OPEN" OrElse beklenenStr = "OL")
            Dim beklenenGnd As Boolean = (beklenenStr = "GND" OrElse beklenenSifir)
            ' Any numeric reading of 1400 or more counts as open, e.g. "1520" is treated like
            ' "OPEN".
            Dim olculenOpen As Boolean = (olculenText = "OPEN" OrElse olculenText = "OPEN." OrElse (olculenText <> "" AndAlso Val(olculenText) >= 1400))
            Dim olculenGnd As Boolean = (olculenText = "0000" OrElse olculenText = "000" OrElse olculenText = "00" OrElse olculenText = "0")
            ' Three kinds of pin: open, ground, or numeric. Every outcome colours the button,
            ' plays a sound when gSound is set, records a failure when needed, then calls
            ' OlcSonrakiPin.
            If beklenenOpen Then
                If olculenOpen Then
                    SetOlcResult(True)
                    If gSound Then SafePlay(Application.StartupPath & "\mp3\" & IIf(gLang, "dogru", "endogru") & ".wav")
                    OlcSonrakiPin()
                Else
                    SetOlcResult(False)
                    If gSound Then SafePlay(Application.StartupPath & "\mp3\" & IIf(gLang, "hatali", "enhatali") & ".wav")
                    ' Each failure keeps pin number, expected text and raw reading; GosterRapor
                    ' formats the last two for display.
                    gHataliPinler.Add({pin(0), beklenenStr, olculenText})
                    OlcSonrakiPin()
                End If
            ElseIf beklenenGnd Then
                If olculenGnd Then
                    SetOlcResult(True)
                    If gSound Then SafePlay(Application.StartupPath & "\mp3\" & IIf(gLang, "dogru", "endogru") & ".wav")
                    OlcSonrakiPin()
                Else
                    SetOlcResult(False)
                    If gSound Then SafePlay(Application.StartupPath & "\mp3\" & IIf(gLang, "hatali", "enhatali") & ".wav")
                    gHataliPinler.Add({pin(0), beklenenStr, olculenText})
                    OlcSonrakiPin()
                End If
            Else
                ' For a numeric pin an open or empty reading fails before any tolerance check, so
                ' a reading of 1400 or more can never pass one.
                If olculenOpen OrElse olculenText = "" Then
                    SetOlcResult(False)
                    If gSound Then SafePlay(Application.StartupPath & "\mp3\" & IIf(gLang, "hatali", "enhatali") & ".wav")
                    gHataliPinler.Add({pin(0), beklenenStr, olculenText})
                    OlcSonrakiPin()
                Else
                    Dim olculenVal As Double = Val(olculenText)
                    ' E.g. expected 500 with tolerance 10 gives fark = 50, so readings 450 to 550
                    ' pass and 560 fails.
                    Dim fark As Double = beklenenVal * (tolerans / 100)
                    If Math.Abs(olculenVal - beklenenVal) <= fark Then
                        SetOlcResult(True)
                        If gSound Then SafePlay(Application.StartupPath & "\mp3\" & IIf(gLang, "dogru", "endogru") & ".wav")
                        OlcSonrakiPin()
                    Else
                        SetOlcResult(False)
                        If gSound Then SafePlay(Application.StartupPath & "\mp3\" & IIf(gLang, "hatali", "enhatali") & ".wav")
                        gHataliPinler.Add({pin(0), beklenenStr, olculenText})
                        OlcSonrakiPin()
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shared by every test outcome: advance after 800 ms, or after the last pin end the test and
    ''' show the report 1.5 s later.
    ''' </summary>
    Private Sub OlcSonrakiPin()
        If imgViewerIndex < pinList.Count - 1 Then
            ' As in programming, the busy flag stops a second press from judging the pin that
            ' isn't shown yet.
            imgViewerIndex += 1 : gOlcGecisMesgul = True
            Dim t As New Timer
            t.Interval = 800
            AddHandler t.Tick, Sub(s As Object, ev As EventArgs)
                                   t.Stop() : t.Dispose() : gOlcGecisMesgul = False : ImgLoad()
                               End Sub
            t.Start()
        Else
            ' Set at once rather than in GosterRapor so that presses during the 1.5 s wait are
            ' already ignored.
            gTestBitti = True
            Dim bitirTimer As New Timer
            bitirTimer.Interval = 1500
            AddHandler bitirTimer.Tick, Sub(s As Object, ev As EventArgs)
                                            bitirTimer.Stop() : bitirTimer.Dispose() : GosterRapor()
                                        End Sub
            bitirTimer.Start()
        End If
    End Sub

    ''' <summary>
    ''' Normalises a value for the report: "V" and spaces are dropped and open spellings become
    ''' "OPEN". Otherwise only the digits are kept and padded to three, e.g. "1.5V" → "015" and
    ''' "1450" → "1450". Text with no digits, such as "GND", is returned uppercased.
    ''' </summary>
    Private Function FormatOlculen(s As String) As String
        If s Is Nothing Then Return ""
        Dim ol As String = s.Trim().ToUpper().Replace("V", "").Replace(" ", "")
        If ol = "" Then Return ""
        If ol = "OPEN" OrElse ol = "OPEN." OrElse ol = "OL" OrElse ol = "OL." Then Return "OPEN"
        Dim digits As String = ""
        For Each c As Char In ol
            If Char.IsDigit(c) Then digits &= c
        Next
        If digits = "" Then Return ol
        If digits.Length < 3 Then digits = digits.PadLeft(3, "0"c)
        Return digits
    End Function

    ''' <summary>
    ''' Builds a separate report window listing gHataliPinler, or a single success line when it is
    ''' empty.
    ''' </summary>
    Private Sub GosterRapor()
        gTestBitti = True
        Dim raporForm As New Form
        raporForm.Text = gTestSoketAdi & " - TEST RAPORU"
        raporForm.BackColor = Color.FromArgb(30, 30, 30)
        raporForm.ForeColor = Color.White

        Dim baslikH As Integer = 40
        Dim rowH As Integer = 23
        Dim headerH As Integer = 28
        ' Height grows with the failures: 3 failures give 3·23 + 28 = 97 for the grid and 40 + 97
        ' + 30 = 167 in all. No failures give 93, raised to the minimum of 120, and from 27
        ' failures on the height stays at 700.
        Dim gridH As Integer = If(gHataliPinler.Count = 0, rowH, gHataliPinler.Count * rowH + headerH)
        Dim toplamH As Integer = baslikH + gridH + 30
        toplamH = Math.Max(toplamH, 120)
        toplamH = Math.Min(toplamH, 700)

        raporForm.FormBorderStyle = FormBorderStyle.FixedSingle
        ' Same width as the main form and placed against its right edge, so it doesn't cover the
        ' viewer.
        raporForm.Size = New Size(Me.Width, toplamH)
        raporForm.StartPosition = FormStartPosition.Manual
        raporForm.Location = New Point(Me.Right, Me.Top)
        raporForm.TopMost = True

        Dim baslikLbl As New Label
        baslikLbl.Dock = DockStyle.Top
        baslikLbl.Height = baslikH
        baslikLbl.TextAlign = ContentAlignment.MiddleCenter
        baslikLbl.Font = New Font("Microsoft Sans Serif", 11, FontStyle.Bold)
        baslikLbl.ForeColor = Color.White

        Dim dgwRapor As New DataGridView
        dgwRapor.Dock = DockStyle.Fill
        dgwRapor.BackgroundColor = Color.FromArgb(20, 20, 20)
        dgwRapor.ForeColor = Color.White
        dgwRapor.GridColor = Color.Gray
        dgwRapor.DefaultCellStyle.BackColor = Color.FromArgb(40, 40, 40)
        dgwRapor.DefaultCellStyle.ForeColor = Color.White
        dgwRapor.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(40, 40, 40)
        dgwRapor.AlternatingRowsDefaultCellStyle.ForeColor = Color.White
        dgwRapor.EnableHeadersVisualStyles = False
        dgwRapor.RowsDefaultCellStyle.SelectionBackColor = Color.FromArgb(60, 60, 90)
        dgwRapor.RowsDefaultCellStyle.SelectionForeColor = Color.White
        dgwRapor.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10)
        dgwRapor.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(60, 60, 80)
        dgwRapor.ColumnHeadersDefaultCellStyle.ForeColor = Color.White
        dgwRapor.ColumnHeadersDefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Bold)
        dgwRapor.RowHeadersVisible = False
        dgwRapor.AllowUserToAddRows = False
        dgwRapor.ReadOnly = True
        dgwRapor.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgwRapor.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        dgwRapor.Columns.Add("pin", "PİN")
        dgwRapor.Columns.Add("beklenen", "BEKLENEN")
        dgwRapor.Columns.Add("okunan", "ÖLÇÜLEN")
        dgwRapor.Columns("pin").FillWeight = 20
        dgwRapor.Columns("beklenen").FillWeight = 40
        dgwRapor.Columns("okunan").FillWeight = 40

        If gHataliPinler.Count = 0 Then
            baslikLbl.Text = "✔ TÜM PİNLER DOĞRU"
            baslikLbl.ForeColor = Color.FromArgb(80, 200, 100)
        Else
            baslikLbl.Text = gHataliPinler.Count & " HATALI PİN"
            baslikLbl.ForeColor = Color.FromArgb(220, 80, 80)
            For Each arr As String() In gHataliPinler
                Dim rowIdx As Integer = dgwRapor.Rows.Add()
                dgwRapor.Rows(rowIdx).Cells("pin").Value = arr(0)
                dgwRapor.Rows(rowIdx).Cells("beklenen").Value = FormatOlculen(arr(1))
                dgwRapor.Rows(rowIdx).Cells("okunan").Value = FormatOlculen(arr(2))
                dgwRapor.Rows(rowIdx).DefaultCellStyle.BackColor = Color.FromArgb(80, 30, 30)
                dgwRapor.Rows(rowIdx).DefaultCellStyle.SelectionBackColor = Color.FromArgb(110, 40, 40)
                dgwRapor.Rows(rowIdx).DefaultCellStyle.SelectionForeColor = Color.White
            Next
        End If

        ' WinForms docks controls in reverse order of addition, so the label added last takes the
        ' top strip and the filled grid gets the rest.
        raporForm.Controls.Add(dgwRapor)
        raporForm.Controls.Add(baslikLbl)
        AddHandler raporForm.Click, Sub(s As Object, ev As EventArgs) raporForm.Close()
        raporForm.Show()
    End Sub

    ''' <summary>
    ''' Exits quietly when the viewer button doesn't exist. Refresh repaints at once so the verdict
    ''' is visible before the caller plays its sound.
    ''' </summary>
    Private Sub SetOlcResult(dogru As Boolean)
        If imgViewerOlc Is Nothing Then Exit Sub
        If dogru Then
            imgViewerOlc.BackColor = Color.FromArgb(60, 160, 80)
            imgViewerOlc.ForeColor = Color.White
            imgViewerOlc.Text = "DOGRU"
        Else
            imgViewerOlc.BackColor = Color.FromArgb(220, 60, 60)
            imgViewerOlc.ForeColor = Color.White
            imgViewerOlc.Text = "HATALI"
        End If
        imgViewerOlc.Invalidate() : imgViewerOlc.Refresh()
    End Sub

    ' Resme çift tıklama: büyük görüntüleyici (Form2 boyutları) + kendi butonları ve overlay
    Private Sub ImgPb_DoubleClick(sender As Object, e As EventArgs)
        ' One ViewerScope instance holds the big window, its buttons, the overlay and both timers,
        ' so the handlers wired below share that state.
        Dim vs As New ViewerScope()
        vs.MainForm = Me
        vs.OverlayForm = New Form2()
        vs.ViewerWidth = vs.OverlayForm.BigW
        vs.ViewerHeight = vs.OverlayForm.BigH
        Dim btnH As Integer = vs.OverlayForm.BigBtnH
        ' Each arrow button takes a sixth of the width and OLC the rest, e.g. width 600 gives 100
        ' + 400 + 100.
        Dim kenarW As Integer = vs.ViewerWidth \ 6
        vs.ViewerForm = New Form()
        vs.ViewerForm.Text = gTestSoketAdi
        vs.ViewerForm.FormBorderStyle = FormBorderStyle.FixedSingle
        vs.ViewerForm.MaximizeBox = False
        vs.ViewerForm.StartPosition = FormStartPosition.CenterScreen
        vs.ViewerForm.ClientSize = New Size(vs.ViewerWidth, vs.ViewerHeight)
        vs.ViewerPicture = New PictureBox()
        vs.ViewerPicture.SizeMode = PictureBoxSizeMode.Zoom
        vs.ViewerPicture.BackColor = Color.White
        vs.ViewerPicture.Bounds = New Rectangle(0, 0, vs.ViewerWidth, vs.ViewerHeight - btnH)
        vs.ViewerPicture.Image = imgViewerPb.Image
        vs.PrevButton = New Button()
        vs.PrevButton.Text = "◄"
        vs.PrevButton.Bounds = New Rectangle(0, vs.ViewerHeight - btnH, kenarW, btnH)
        ' The big viewer starts with the small viewer's image, ◄ enabled state, OLC text and OLC
        ' colour.
        vs.PrevButton.Enabled = imgViewerPrev.Enabled
        vs.OlcButton = New Button()
        vs.OlcButton.Text = imgViewerOlc.Text
        vs.OlcButton.Bounds = New Rectangle(kenarW, vs.ViewerHeight - btnH, vs.ViewerWidth - 2 * kenarW, btnH)
        vs.OlcButton.BackColor = imgViewerOlc.BackColor
        vs.OlcButton.ForeColor = Color.Black
        vs.NextButton = New Button()
        vs.NextButton.Text = "►"
        vs.NextButton.Bounds = New Rectangle(vs.ViewerWidth - kenarW, vs.ViewerHeight - btnH, kenarW, btnH)
        For Each b As Button In {vs.PrevButton, vs.OlcButton, vs.NextButton}
            b.FlatStyle = FlatStyle.Flat
            b.FlatAppearance.BorderSize = 0
            b.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
            vs.ViewerForm.Controls.Add(b)
        Next
        vs.PrevButton.BackColor = Tema.AmberPasifZemin : vs.PrevButton.ForeColor = Color.White
        vs.NextButton.BackColor = Tema.AmberPasifZemin : vs.NextButton.ForeColor = Color.White
        vs.ViewerForm.Controls.Add(vs.ViewerPicture)
        AddHandler vs.PrevButton.Click, AddressOf vs.OnPrevButtonClick
        AddHandler vs.OlcButton.Click, AddressOf vs.OnOlcButtonClick
        AddHandler vs.NextButton.Click, AddressOf vs.OnNextButtonClick
        ' Overlay canlı değeri gösterir, çift tıklanınca görüntüleyiciye döner
        vs.OverlayForm.BoundaryForm = vs.ViewerForm
        vs.OverlayForm.UpdateDisplay(Label8.Text, Label6.Text)
        ' Every 200 ms both sync handlers of the scope run.
        vs.SyncTimer = New Timer()
        vs.SyncTimer.Interval = 200
        AddHandler vs.SyncTimer.Tick, AddressOf vs.SyncViewerImage
        AddHandler vs.SyncTimer.Tick, AddressOf vs.SyncOverlayPosition
        ' Ana görüntüleyici kapanınca (imgViewerPb Nothing) büyük pencere de kapanır
        vs.CloseTimer = New Timer()
        vs.CloseTimer.Interval = 500
        AddHandler vs.CloseTimer.Tick, Sub(s As Object, ev As EventArgs)
                                           If imgViewerPb Is Nothing Then vs.ViewerForm.Close()
                                       End Sub
        ' The overlay is shown only after the window itself has appeared; closing the window runs
        ' the scope's close handler and stops the close timer.
        AddHandler vs.ViewerForm.Shown, AddressOf vs.ShowOverlay
        AddHandler vs.ViewerForm.FormClosed, AddressOf vs.HandleViewerClosed
        AddHandler vs.ViewerForm.FormClosed, AddressOf vs.StopCloseTimer
        ' Shown as owned by the main form; both timers start only after the window exists, since
        ' their handlers use it.
        vs.ViewerForm.Show(Me)
        vs.SyncTimer.Start()
        vs.CloseTimer.Start()
    End Sub

End Class
