' Handles model selection and view switching for Form1. Buttons 13 to 44 pick a phone model: the
' button text is normalized into a key, the key selects a fixed list of socket names, and that
' list is stored in gLastModelBtn/gLastModelItems and passed to ShowSelectionPanel. A quick double
' click on Label8 swaps the main window for a Form2 overlay and back, and MainForm_Resize closes
' the overlay whenever the window returns to normal. Per-socket text files under the startup
' folder are searched for a marker line. CloseImgViewer and GoToSTHome tear down the viewer and
' selection panel, relying on ApplyFormSize to choose the client height from imgViewerPb, gSMB and
' Button13 visibility.
Imports System.Net.Sockets
Imports System.IO
Imports System.IO.Ports
Imports Microsoft.Win32

Partial Public Class Form1
    Inherits Form

    Private Const BufferInSize As Integer = 15
    Private Const BufferOutSize As Integer = 14

    ' SMB / iPhone seçim

    Private Sub Label8_MouseDown(sender As Object, e As MouseEventArgs)
        If e.Button = MouseButtons.Left Then
            Dim currentClickTime As DateTime = DateTime.Now
            ' lastClickTime is shared across calls and updated on every left click, so each click
            ' is timed against the previous one. Clicks at 0, 300 and 600 ms give gaps of 300 and
            ' 300, so the third click toggles the overlay a second time.
            Dim timeDiff As Double = (currentClickTime - lastClickTime).TotalMilliseconds
            lastClickTime = currentClickTime
            If timeDiff < 500 Then
                ' A closed overlay reports IsDisposed, so a stale reference is treated the same as
                ' none and a fresh Form2 is built.
                If overlayForm Is Nothing OrElse overlayForm.IsDisposed Then
                    overlayForm = New Form2()
                    overlayForm.BoundaryForm = Me
                    overlayForm.Location = New Point(Me.Location.X + 10, Me.Location.Y + 10)
                    ' The overlay receives a one-time copy of Label8 and Label6 text when it
                    ' opens; later label changes reach it only through further UpdateDisplay
                    ' calls.
                    overlayForm.UpdateDisplay(Label8.Text, Label6.Text)
                    overlayForm.Show()
                    ' ShowInTaskbar is set so the minimized main window still has a taskbar entry
                    ' to restore from, which then fires MainForm_Resize.
                    Me.ShowInTaskbar = True
                    Me.WindowState = FormWindowState.Minimized
                Else
                    overlayForm.Close()
                    ' overlayForm is cleared before WindowState is set to Normal, so the Resize
                    ' handler that this triggers finds no overlay and only activates the form.
                    overlayForm = Nothing
                    Me.Show()
                    Me.WindowState = FormWindowState.Normal
                    Me.Activate()
                    Me.BringToFront()
                End If
            End If
        End If
    End Sub
    Private Sub MainForm_Resize(sender As Object, e As EventArgs)

        ' Restoring the window from the taskbar lands here and closes the overlay, keeping the
        ' rule that the overlay and a normal main window are never shown together.
        If Me.WindowState = FormWindowState.Normal Then
            If overlayForm IsNot Nothing AndAlso Not overlayForm.IsDisposed Then
                overlayForm.Close()
                overlayForm = Nothing
            End If
            Me.Activate()
            Me.BringToFront()
        End If
    End Sub
    Public Sub ApplyFormSize()

        ' Any failure while resizing is skipped silently, so the form may keep its previous size.
        On Error Resume Next

        ' Width is always 420; height is chosen in priority order: image viewer open (662), then
        ' SMB mode with the model buttons visible (gGenisYukseklik), otherwise gKompaktYukseklik.
        ' CloseImgViewer clears imgViewerPb before calling this so the first branch is not taken.
        If imgViewerPb IsNot Nothing Then
            Me.ClientSize = New Size(420, 662)
        ElseIf gSMB AndAlso Button13.Visible Then
            Me.ClientSize = New Size(420, gGenisYukseklik)
        Else
            Me.ClientSize = New Size(420, gKompaktYukseklik)
        End If

        Me.Invalidate()
    End Sub
    Private Sub IphoneModelBtn_Click(sender As Object, e As EventArgs) Handles Button13.Click, Button14.Click, Button15.Click, Button16.Click, Button17.Click, Button18.Click, Button19.Click, Button20.Click, Button21.Click, Button22.Click, Button23.Click, Button24.Click, Button25.Click, Button26.Click, Button27.Click, Button28.Click, Button29.Click, Button30.Click, Button31.Click, Button32.Click, Button33.Click, Button34.Click, Button35.Click, Button36.Click, Button37.Click, Button38.Click, Button39.Click, Button40.Click, Button41.Click, Button42.Click, Button43.Click, Button44.Click
        Dim clickedBtn = DirectCast(sender, Button)

        ' A button with empty text is ignored, leaving the previous selection and colors
        ' unchanged.
        If clickedBtn.Text = "" Then
        Else
            ' Text becomes a key by replacing "IPH-" and removing spaces and parentheses, e.g.
            ' "IPH-16 PRO MAX" to "IPHONE16 PRO MAX" to "IPHONE16PROMAX". The match below is
            ' case-sensitive, so a key in another case falls to Case Else.
            Dim fileModel As String = clickedBtn.Text.Replace("IPH-", "IPHONE")
            fileModel = fileModel.Replace(" ", "").Replace("(", "").Replace(")", "")
            gSelectedIphoneModel = fileModel
            Dim soketList() As String

            ' Each case assigns a literal list whose order is kept as written when passed on. Some
            ' models share identical lists, such as IPHONE11 and IPHONE11PRO.
            Select Case gSelectedIphoneModel
                Case "IPHONE17AIR"
                    soketList = {"J_FCAM", "J_FDEPTH", "J_UAT1", "J_UAT3", "J_LAT1", "J_LAT2", "J_BUTTON", "J_BATTERY", "J_DOCK", "J_TRITIUM", "J_RCAM_W", "J_BG"}
                Case "IPHONE17"
                    soketList = {"J200", "J201", "J202", "J203", "J204", "J205", "J206", "J207", "J208", "J209", "J210", "J211", "J212", "J213", "J3219", "J3220", "J3221", "X1088"}
                Case "IPHONE16"
                    soketList = {"J10200", "J10300", "J10400", "J10500", "J10600", "J10900", "J11000", "J11300", "JLAT", "JUAT2", "JUAT1", "J_SIM_ARC", "J_DEBUG_CG", "J_BG1_E"}
                Case "IPHONE16PLUS"
                    soketList = {"J10300", "J10301", "J10400", "J10500", "J10600", "J10900", "J11000", "J11300", "JLAT", "JUAT2", "JUAT1", "J_SIM_ARC", "J_DEBUG_CG"}
                Case "IPHONE16PRO"
                    soketList = {"J10200", "J10300", "J10301", "J10400", "J10500", "J10600", "J10800", "J10900", "J11000", "J11100", "J11300", "J11800", "JLAT", "JUAT2", "JUAT1"}
                Case "IPHONE16PROMAX"
                    soketList = {"J10200", "J10300", "J10301", "J10400", "J10500", "J10600", "J10800", "J10900", "J11000", "J11300", "J11800", "JLAT", "JUAT2", "JUAT1"}
                Case "IPHONE17PRO"
                    soketList = {"J_LAT", "J_DOCK", "J_MMWAVE_E", "J_DISPLAY", "J_BATT", "J_IRONMAN", "J_TRITIUM", "J_BBDBG_E", "J_SENSOR", "J_SWIDE", "J_RDEPTH", "J_WIDE", "J_TELE", "J_FDEPTH", "J_BUTTON", "J_FCAM"}
                Case "IPHONE17PROMAX"
                    soketList = {"J_FCAM", "J_BUTTON", "J_IRONMAN", "J_FDEPTH", "J_DISPLAY", "J_SENSOR", "J_TRITIUM", "J_SWIDE", "J_WIDE", "J_TELE", "J_BATT", "J_LAT", "J_MMWAVE_E", "J_BBDBG_E"}

                Case "IPHONE15"
                    soketList = {"J10200", "J10400", "J10500", "J10600", "J10900", "J11000", "J11100", "J11300", "J11500", "J11800", "JLAT", "JUAT1", "JUAT2", "J_SIM_ARC"}
                Case "IPHONE15PROMAX"
                    soketList = {"J10200", "J10300", "J10500", "J10600", "J10700", "J10800", "J10900", "J11000", "J11300", "J11800", "JUAT1", "JUAT2"}
                Case "IPHONE15PRO"
                    soketList = {"J_11800", "J_11300", "J_11100", "J_11000", "J_10900", "J_10800", "J_10700", "J_10600", "J_10500", "J_10300", "J_10200", "JUAT1", "JUAT2", "JLAT"}
                Case "IPHONE15PLUS"
                    soketList = {"J10200", "J10400", "J10500", "J10600", "J10900", "J11000", "J11100", "J11300", "J11500", "J11800", "JUAT1", "JUAT2", "JLAT", "J_SIM_ARC"}
                Case "IPHONE11"
                    soketList = {"J7100", "J7200", "J7400", "J7600", "J7700", "J7800", "J7900", "J8000", "J8100", "J8200", "J_ARROW_R", "J_LAT_K", "J_SIM_K", "J_UAT_K"}
                Case "IPHONEXI"
                    soketList = {"J3200", "J3500", "J3900", "J4000", "J4200", "J4300", "J4500", "J4530", "J4600", "J5700", "J5800", "J6400", "JLAT1_K", "JUAT1_K"}
                Case "IPHONEXQ"
                    soketList = {"J3200", "J3500", "J3900", "J4000", "J4200", "J4300", "J4500", "J4530", "J4600", "J5700", "J5800", "J6400", "JLAT1_E", "JUAT1_E"}
                Case "IPHONEXR"
                    soketList = {"J3200", "J3500", "J3900", "J4200", "J4300", "J4500", "J4530", "J4600", "J5700", "J5800", "J6400", "JLAT_A"}
                Case "IPHONEXS"
                    soketList = {"J3200", "J3500", "J3900", "J4000", "J4200", "J4300", "J4500", "J4530", "J4600", "J5700", "J6400", "JUAT1", "JUAT2"}
                Case "IPHONEXSMAX"
                    soketList = {"J3200", "J3500", "J3900", "J4000", "J4200", "J4300", "J4500", "J4530", "J4600", "J5700", "J6400", "JUAT1", "JUAT2"}
                Case "IPHONE12"
                    soketList = {"J10000", "J10100", "J10400", "J10500", "J10700", "J10800", "J10900", "J11000", "J11100", "J11200", "J11500", "J11600", "J_SIM_E", "JLAT", "JUAT1", "JUAT2"}
                Case "IPHONE12MINI"
                    soketList = {"J2", "J4", "J6", "J9", "J10", "J14", "J15", "J10100", "J10700", "J10800", "J10900", "J11000", "J11100", "JUAT", "JUAT2"}
                Case "IPHONE12PRO"
                    soketList = {"J10000", "J10100", "J10400", "J10500", "J10700", "J10800", "J10900", "J11000", "J11100", "J11200", "J11500", "J11600", "J_SIM_E", "JLAT", "JUAT1", "JUAT2"}
                Case "IPHONE12PROMAX"
                    soketList = {"J10000", "J10100", "J10200", "J10500", "J10600", "J10700", "J10800", "J10900", "J11000", "J11100", "J11200", "J11800", "J_SIM_E", "JLAT", "JUAT1", "JUAT2"}
                Case "IPHONE13"
                    soketList = {"J10000", "J10100", "J10200", "J10300", "J10700", "J10800", "J11000", "J11100", "J11200", "J11800", "J_AOA", "J_SIM_ARC", "JLAT", "JUAT1", "JUAT2"}
                Case "IPHONE13PRO"
                    soketList = {"J10000", "J10100", "J10200", "J10500", "J10600", "J10700", "J10800", "J11100", "J11200", "J11800", "JLAT", "JUAT1", "JUAT2"}
                Case "IPHONE13PROMAX"
                    soketList = {"J10000", "J10100", "J10200", "J10500", "J10600", "J10700", "J10800", "J11100", "J11200", "J11800", "JLAT", "JUAT1", "JUAT2"}
                Case "IPHONE11PRO"
                    soketList = {"J7100", "J7200", "J7400", "J7600", "J7700", "J7800", "J7900", "J8000", "J8100", "J8200", "J_ARROW_R", "J_LAT_K", "J_SIM_K", "J_UAT_K"}
                Case "IPHONE11PROMAX"
                    soketList = {"J7010", "J7200", "J7300", "J7400", "J7600", "J7700", "J7800", "J7830", "J7900", "J8000", "J8100", "J8200", "JLAT", "JUAT"}
                Case "IPHONE13MINI"
                    soketList = {"J1", "J2039", "J2040", "J2042", "J2044", "J2050", "J2052", "J2053", "J2055", "J2057", "J2059", "J2061", "J2063", "X2067"}
                Case Else
                    ' An unrecognized key yields an empty list rather than Nothing, so the stored
                    ' items and ShowSelectionPanel always get an array.
                    soketList = {}
            End Select

            ' Me.Controls holds only direct children, so buttons placed inside panels are not
            ' repainted. A name such as "Button27" parses to 27 and is reset; "Button2" parses to
            ' 2 and is left alone.
            For Each ctrl As Control In Me.Controls
                If TypeOf ctrl Is Button Then
                    Dim btn As Button = DirectCast(ctrl, Button)
                    ' Sadece "Button" + sayı olanlara bak
                    Dim idx As Integer = 0
                    If Integer.TryParse(btn.Name.Replace("Button", ""), idx) Then
                        If idx >= 13 AndAlso idx <= 44 Then
                            btn.BackColor = Tema.AmberEkranCerceve
                            btn.ForeColor = Color.White
                        End If
                    End If
                End If
            Next

            ' The clicked button is highlighted only after every model button is reset, so exactly
            ' one of the top-level model buttons shows the active color.
            clickedBtn.BackColor = Tema.AmberAktifZemin
            clickedBtn.ForeColor = Color.White
            gLastModelBtn = clickedBtn
            gLastModelItems = soketList
            ShowSelectionPanel(clickedBtn, soketList)
        End If
    End Sub
    ''' <summary>
    ''' Matching is ordinal and therefore case-sensitive; the marker may appear anywhere in a line,
    ''' and Nothing entries are skipped.
    ''' </summary>
    Private Function IsaretVarMi(lines As IEnumerable(Of String)) As Boolean
        For Each l In lines
            If l IsNot Nothing AndAlso l.IndexOf("#PROGRAMLANDI", StringComparison.Ordinal) >= 0 Then
                Return True
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' True only when at least one line has a first field other than "0" and every such line has a
    ''' non-empty status other than OPEN or OL. Blank lines, "#" lines and lines with fewer than two
    ''' dashes are skipped. For example, "3-OPEN-x" returns False, "0-OPEN-x" is ignored, "2--x"
    ''' returns False, and "2-OK-x" continues.
    ''' </summary>
    Private Function EskiFormatTamamlanmisMi(lines As IEnumerable(Of String)) As Boolean
        Dim aktifSatirVar As Boolean = False
        For Each l In lines
            If l.Trim() = "" Then Continue For
            If l.TrimStart().StartsWith("#") Then Continue For   ' zaten güvence
            Dim ilkTire As Integer = l.IndexOf("-")
            Dim ikinciTire As Integer = l.IndexOf("-", ilkTire + 1)
            If ilkTire < 0 OrElse ikinciTire < 0 Then Continue For ' satır "0-xxx-..." değilse ya da format bozuksa
            Dim sayi As String = l.Substring(0, ilkTire)
            Dim durum As String = l.Substring(ilkTire + 1, ikinciTire - ilkTire - 1).Trim().ToUpper()
            If sayi = "0" Then Continue For   ' hiçbir işleme girmez
            aktifSatirVar = True
            If durum = "OPEN" OrElse durum = "OL" Then
                Return False  ' biri OPEN ise → dosya tamamlanmamış kabul et
            ElseIf durum <> "" Then
                Continue For
            End If
            Return False
        Next
        Return aktifSatirVar
    End Function
    Private Function SoketProgramliMi(model As String, soketAdi As String) As Boolean
        Try
            ' An empty model returns False before any path is built.
            If model = "" Then Return False
            ' Dosya yolu
            Dim dosyaYolu = Application.StartupPath & "\KENDI_MENUM\MODELLER\" & model & "\SOKET\" & soketAdi & "\" & soketAdi & ".txt"
            If Not File.Exists(dosyaYolu) Then Return False

            ' === Yeni format tespiti ===
            Return IsaretVarMi(File.ReadAllLines(dosyaYolu))

        Catch
            ' Any exception, including a read failure, is reported as not programmed instead of
            ' reaching the caller.
            Return False
        End Try
    End Function

    Private Sub CloseImgViewer()
        ' Returns immediately when no viewer is open, so calling this twice is harmless.
        If imgViewerPb Is Nothing Then Exit Sub

        '— UI elemanlarını kaldır ———————————————————
        On Error Resume Next
        ' The auto timer is stopped and disposed first so it cannot fire against controls that are
        ' being removed.
        If imgAutoTimer IsNot Nothing Then
            imgAutoTimer.Stop()
            imgAutoTimer.Dispose()
            imgAutoTimer = Nothing
        End If

        Me.Controls.Remove(imgViewerPb)
        Me.Controls.Remove(imgViewerPrev)
        Me.Controls.Remove(imgViewerNext)
        Me.Controls.Remove(imgViewerClose)
        Me.Controls.Remove(imgViewerInfo)
        Me.Controls.Remove(imgViewerOlc)
        Me.Controls.Remove(imgViewerBasaDon)
        Me.Controls.Remove(imgViewerSonuc)
        If imgViewerFrame IsNot Nothing Then
            Me.Controls.Remove(imgViewerFrame)
            imgViewerFrame = Nothing
        End If

        ' The image is disposed before the reference is dropped to release its bitmap resources;
        ' pinList is cleared so no pins carry over to the next viewer.
        If imgViewerPb.Image IsNot Nothing Then imgViewerPb.Image.Dispose()
        imgViewerPb = Nothing
        pinList.Clear()

        '— Form boyutunu geri al ve yeniden çiz ——————————‑
        ApplyFormSize()          ' sağ üst düğmeler, panel ve etiketler tekrar görünür

        ' The labels hidden while the viewer was open are shown again, and Label8 is moved back to
        ' its default position.
        Label1.Visible = True
        Label3.Visible = True
        Label6.Visible = True
        Label8.Visible = True
        Label8.Location = New Point(4, 25)
        Me.Invalidate()          ' ekranı baştan çizdir
        Me.Refresh()
        ' The selection panel is removed from Controls and its reference cleared, so a later
        ' selection builds a new one.
        If gSecPanel IsNot Nothing Then
            Me.Controls.Remove(gSecPanel)
            gSecPanel = Nothing
        End If
        '— Varsayılan duruma (ST-HOME) geri dön ————————————‑
        gSelectedIphoneModel = ""
        gSMB = True
        Button2.BackColor = Tema.AmberAktifZemin
        Button2.ForeColor = Tema.AmberAktifYazi
        ' Model button colors and gLastModelBtn are reset before GoToSTHome finishes restoring the
        ' home state.
        ResetModelButtons()
        ShowIphoneButtons(True)
        GoToSTHome()
    End Sub
    Private Sub ResetModelButtons()
        ' With errors skipped, a failing button is left as is and the loop continues, but
        ' gLastModelBtn is still cleared at the end.
        On Error Resume Next
        For Each ctrl As Control In Me.Controls
            If TypeOf ctrl Is Button Then
                Dim btn As Button = DirectCast(ctrl, Button)
                Dim idx As Integer = 0
                ' The same 13 to 44 name range as the click handler decides which buttons count as
                ' model buttons.
                If Integer.TryParse(btn.Name.Replace("Button", ""), idx) Then
                    If idx >= 13 AndAlso idx <= 44 Then
                        btn.BackColor = Tema.AmberEkranCerceve
                        btn.ForeColor = Color.White
                    End If
                End If
            End If
        Next
        gLastModelBtn = Nothing
    End Sub
    Private Sub GoToSTHome()

        ' Each assignment below runs even if an earlier one fails.
        On Error Resume Next
        ' Buttons 1 to 4, 11 and 12 all receive passive colors, so no mode button appears selected
        ' afterwards.
        Button1.BackColor = Tema.AmberPasifZemin
        Button1.ForeColor = Tema.AmberPasifYazi
        Button2.BackColor = Tema.AmberPasifZemin
        Button2.ForeColor = Tema.AmberPasifYazi

        Button3.BackColor = Tema.AmberPasifZemin
        Button3.ForeColor = Tema.AmberPasifYazi
        Button4.BackColor = Tema.AmberPasifZemin
        Button4.ForeColor = Tema.AmberPasifYazi

        Button11.BackColor = Tema.AmberPasifZemin
        Button11.ForeColor = Tema.AmberPasifYazi
        Button12.BackColor = Tema.AmberPasifZemin
        Button12.ForeColor = Tema.AmberPasifYazi
        ' Readings go back to their idle text, and Label6 gets its default font, position and size
        ' back.
        Label1.Text = "OPEN"
        Label8.Text = "OPEN"
        Label6.Text = "mV"
        Label6.Font = fontMed
        Label6.Location = New Point(4, 85)
        Label6.Size = New Size(400, 46)
        Label6.Visible = True
        Label4.Text = ""
        ' gSMB is set back to True and the selection panel is removed, so ApplyFormSize and the
        ' model buttons return to SMB behavior with nothing selected.
        gSMB = True
        If gSecPanel IsNot Nothing Then
            Me.Controls.Remove(gSecPanel)
            gSecPanel = Nothing
        End If
        gSelectedIphoneModel = ""
        ShowIphoneButtons(True)
    End Sub
End Class
