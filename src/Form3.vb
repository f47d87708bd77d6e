Imports System.Net
Imports System.Net.Mail
Imports System.IO.Ports
Imports System.ComponentModel
Imports System.IO
Imports System.Runtime.InteropServices

''' <summary>
''' Settings dialog built entirely in code. One main menu panel and six sub-panels share the form,
''' and ShowPanel hides all but one and resizes the client area. Most settings live as shared fields
''' on Form1: this form reads them when a panel opens, changes them through buttons, and hands saves
''' to Form1 methods. Two WebClient fields run the update and sound-file downloads, and their
''' completion events finish the work.
''' </summary>
Public Class Form3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' 9 is the ShowWindow command that restores a minimized window. It is used on the launched
    ''' sound package so its window can be brought forward.
    ''' </summary>
    Private Const SW_RESTORE As Integer = 9
    ''' <summary>
    ''' Win32 import used after launching the sound package to move its main window to the front.
    ''' </summary>
    <DllImport("user32.dll")>
    Private Shared Function SetForegroundWindow(hWnd As IntPtr) As Boolean
    End Function
    ''' <summary>
    ''' Win32 import that restores the launched package's window before SetForegroundWindow is
    ''' called on it.
    ''' </summary>
    <DllImport("user32.dll")>
    Private Shared Function ShowWindow(hWnd As IntPtr, nCmdShow As Integer) As Boolean
    End Function

    ' ================================================================
    '  CONTROL REFERANSLARI
    ' ================================================================
    Private panelMain, panelDil, panelOkuma, panelVoltKal, panelDiyotKal, panelCicKal, panelSoketTol As New System.Windows.Forms.Panel
    ''' <summary>
    ''' Main menu title. Its text is set by UpdateTexts, not by BuildMainPanel.
    ''' </summary>
    Private lblBaslik As New System.Windows.Forms.Label
    ''' <summary>
    ''' Each of these is placed by SetMenuButton in BuildMainPanel and gets one Click handler there.
    ''' </summary>
    Private btnDil, btnOkuma, btnVoltKal, btnDiyotKal, btnSoketTol, btnGuncelle, btnSesIndir As New System.Windows.Forms.Button
    ''' <summary>
    ''' Thin bars shown under the update and sound buttons only while their download runs. The
    ''' completion handlers hide them again.
    ''' </summary>
    Private pbGuncelle, pbSesIndir As New System.Windows.Forms.ProgressBar
    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below receive its progress and completion events.
    ''' One instance serves every update click. The button stays disabled until completion, so a
    ''' second click cannot start another download on it.
    ''' </summary>
    Private WithEvents wcGuncelle As New System.Net.WebClient
    Private WithEvents wcSesIndir As New System.Net.WebClient
    ''' <summary>
    ''' Temp-folder path of the downloaded setup file. It is set just before the download starts and
    ''' read in WcGuncelle_Completed to launch the file.
    ''' </summary>
    Private tmpSetupYolu As String = ""
    ''' <summary>
    ''' Same role for the sound package: it is set in BtnSesIndir_Click and launched in
    ''' WcSesIndir_Completed.
    ''' </summary>
    Private tmpMp3Yolu As String = ""
    ''' <summary>
    ''' btnKendiMenum and btnProgramla are given the same bounds in BuildMainPanel. btnKendiMenum is
    ''' hidden there, so only btnProgramla shows in that row.
    ''' </summary>
    Private btnKendiMenum, btnProgramla, btnYedekGeriYukle As New System.Windows.Forms.Button
    Private btnKilavuzlar As New System.Windows.Forms.Button
    Private lblDilBaslik As New System.Windows.Forms.Label
    Private btnDilTR, btnDilEN, btnDilKapat As New System.Windows.Forms.Button
    Private lblOkumaBaslik, lblOkumaAltBaslik, lblSesAltBaslik As New System.Windows.Forms.Label
    ''' <summary>
    ''' Two choice pairs, reading mode and sound. In each pair exactly one button carries clrBtnHot
    ''' to mark the current Form1 value.
    ''' </summary>
    Private btnOkumaSurekli, btnOkuma1Kere, btnSesAcik, btnSesKapali, btnOkumaKapat As New System.Windows.Forms.Button
    ''' <summary>
    ''' lblVoltVal shows the signed offset, for example "+3" or "-2".
    ''' </summary>
    Private lblVoltBaslik, lblVoltVal As New System.Windows.Forms.Label
    Private btnVoltUp, btnVoltDown, btnVoltSave, btnVoltKapat As New System.Windows.Forms.Button
    Private lblDiyotBaslik, lblDiyotVal As New System.Windows.Forms.Label
    Private btnDiyotUp, btnDiyotDown, btnDiyotSave, btnDiyotKapat As New System.Windows.Forms.Button
    ''' <summary>
    ''' lblCicVal shows gTabanX100 divided by 100 with two decimals.
    ''' </summary>
    Private lblCicBaslik, lblCicVal As New System.Windows.Forms.Label
    Private btnCicUp, btnCicDown, btnCicSave, btnCicReset, btnCicKapat As New System.Windows.Forms.Button
    ''' <summary>
    ''' lblSoketTolVal shows the tolerance as a percent with the sign in front, for example "%10".
    ''' </summary>
    Private lblSoketTolBaslik, lblSoketTolVal As New System.Windows.Forms.Label
    Private btnSoketTolUp, btnSoketTolDown, btnSoketTolKapat As New System.Windows.Forms.Button

    ' ================================================================
    '  RENKLER
    ' ================================================================
    Private ReadOnly clrBg As Color = Tema.AmberSayfaZemin
    ''' <summary>
    ''' Colours come from the shared Tema palette. clrBtn marks an unselected option and clrBtnHot
    ''' the selected one in each pair of choice buttons.
    ''' </summary>
    Private ReadOnly clrBtn As Color = Tema.AmberPasifZemin
    Private ReadOnly clrBtnHot As Color = Tema.AmberAktifZemin
    ''' <summary>
    ''' Back colour of every close button, applied through SetCloseBtn.
    ''' </summary>
    Private ReadOnly clrClose As Color = Tema.Tehlike
    Private ReadOnly clrText As Color = Tema.AmberEkranAltYazi
    Private ReadOnly clrBtnYazi As Color = Tema.AmberPasifYazi
    Private ReadOnly clrTitle As Color = Tema.AmberEkranYazi
    Private penCerceve As New System.Drawing.Pen(Tema.CerceveTuruncu, 2)

    ' ================================================================
    '  PAINT ÇERÇEVE
    ' ================================================================
    Protected Overrides Sub OnPaint(e As System.Windows.Forms.PaintEventArgs)
        ' Any error raised while painting is ignored, so a paint failure does not surface as an
        ' exception from the form.
        On Error Resume Next
        MyBase.OnPaint(e)
    End Sub

    ' ================================================================
    '  CONSTRUCTOR
    ' ================================================================
    Public Sub New()
        ' gLang True means Turkish and False means English. The same test picks every text pair in
        ' this form.
        Me.Text = IIf(Form1.gLang, "Ayarlar", "Settings")
        ' 416x471 is the main panel size. ShowPanel sets the same values again whenever the main
        ' panel is shown.
        Me.ClientSize = New Size(416, 471)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.BackColor = clrBg
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Regular)

        ' The builders only lay out and wire controls and leave titles empty. Texts are filled in
        ' afterwards, so the order of the builders does not affect any label.
        BuildMainPanel()
        BuildDilPanel()
        BuildOkumaPanel()
        BuildVoltKalPanel()
        BuildCicKalPanel()
        BuildDiyotKalPanel()
        BuildSoketTolPanel()

        ' All seven panels are docked Fill in the same client area. Which one shows depends only
        ' on Visible, which is set in ShowPanel.
        Me.Controls.AddRange(New Control() {panelMain, panelDil, panelOkuma, _
                                             panelVoltKal, panelDiyotKal, panelCicKal, panelSoketTol})
        ' Showing the main panel first also sets the client height to 471.
        ShowPanel(panelMain)
        ' The sub-panel builders pass empty titles, so without this call those labels and most
        ' buttons would stay blank.
        UpdateTexts()  ' ← KRİTİK: tüm metinleri seçili dile göre yap
        ' Applies the gSocketOK-dependent enabled state and colours. This also covers the restore
        ' button, which UpdateTexts does not style.
        RefreshLicenseButtons()
    End Sub

    ' ================================================================
    '  PANEL BUILDER - MENU
    ' ================================================================
    Private Sub BuildMainPanel()
        panelMain.BackColor = clrBg
        panelMain.Dock = DockStyle.Fill
        lblBaslik.Font = New Font("Microsoft Sans Serif", 16, FontStyle.Bold)
        lblBaslik.ForeColor = clrText
        lblBaslik.Size = New Size(400, 34)
        lblBaslik.Location = New Point(8, 12)
        lblBaslik.TextAlign = ContentAlignment.MiddleCenter

        ' Grid of 128x52 buttons with 10-pixel gaps starting at x=8. The three columns sit at x=8,
        ' 146 and 284. Full-width rows are 128*3+10*2 = 404 pixels wide and end at x=412, inside
        ' the 416-wide client.
        Dim btnW As Integer = 128
        Dim btnH As Integer = 52
        Dim gap As Integer = 10
        Dim mx As Integer = 8
        Dim y1 As Integer = 54
        ' Each row starts btnH+gap = 62 pixels below the one before it, so y1 to y6 are 54, 116,
        ' 178, 240, 302 and 364.
        Dim y2 As Integer = y1 + btnH + gap
        Dim y3 As Integer = y2 + btnH + gap
        Dim y4 As Integer = y3 + btnH + gap
        Dim y5 As Integer = y4 + btnH + gap
        Dim y6 As Integer = y5 + btnH + gap

        SetMenuButton(btnDiyotKal, mx, y1, btnW, btnH)
        SetMenuButton(btnVoltKal, mx + btnW + gap, y1, btnW, btnH)
        SetMenuButton(btnDil, mx + (btnW + gap) * 2, y1, btnW, btnH)

        SetMenuButton(btnOkuma, mx, y2, btnW, btnH)
        SetMenuButton(btnSoketTol, mx + btnW + gap, y2, btnW, btnH)
        ' btnSoketTol's handler is attached here, apart from the block below. Each menu button
        ' still ends up with exactly one Click handler.
        AddHandler btnSoketTol.Click, AddressOf BtnSoketTol_Click
        SetMenuButton(btnKilavuzlar, mx + (btnW + gap) * 2, y2, btnW, btnH)

        ' This button stays hidden: UpdateKendiMenumText changes its Enabled state and colours but
        ' never its Visible state.
        SetMenuButton(btnKendiMenum, mx, y3, (btnW * 3 + gap * 2), btnH)
        btnKendiMenum.Visible = False
        SetMenuButton(btnProgramla, mx, y3, (btnW * 3 + gap * 2), btnH)

        SetMenuButton(btnYedekGeriYukle, mx, y4, (btnW * 3 + gap * 2), btnH)
        ' RefreshLicenseButtons later overwrites this back colour according to gSocketOK.
        btnYedekGeriYukle.BackColor = Color.SteelBlue

        SetMenuButton(btnGuncelle, mx, y5, (btnW * 3 + gap * 2), btnH)
        btnGuncelle.BackColor = Color.SteelBlue
        ' The bar sits 3 pixels below the button, at y5+52+3 = 357, and is 6 pixels tall. That
        ' keeps it clear of the next row at 364.
        pbGuncelle.SetBounds(mx, y5 + btnH + 3, btnW * 3 + gap * 2, 6)
        pbGuncelle.Style = ProgressBarStyle.Continuous
        pbGuncelle.Visible = False

        SetMenuButton(btnSesIndir, mx, y6, (btnW * 3 + gap * 2), btnH)
        btnSesIndir.BackColor = Color.SteelBlue
        ' At y6+55 = 419 the bar ends at 425, inside the 471-high client.
        pbSesIndir.SetBounds(mx, y6 + btnH + 3, btnW * 3 + gap * 2, 6)
        pbSesIndir.Style = ProgressBarStyle.Continuous
        pbSesIndir.Visible = False

        AddHandler btnDil.Click, AddressOf BtnDil_Click
        AddHandler btnOkuma.Click, AddressOf BtnOkuma_Click
        AddHandler btnVoltKal.Click, AddressOf BtnVoltKal_Click
        AddHandler btnDiyotKal.Click, AddressOf BtnDiyotKal_Click
        AddHandler btnGuncelle.Click, AddressOf BtnGuncelle_Click
        AddHandler btnSesIndir.Click, AddressOf BtnSesIndir_Click
        AddHandler btnKendiMenum.Click, AddressOf BtnKendiMenum_Click
        AddHandler btnProgramla.Click, AddressOf BtnProgramla_Click
        AddHandler btnYedekGeriYukle.Click, AddressOf BtnYedekGeriYukle_Click
        AddHandler btnKilavuzlar.Click, AddressOf BtnKilavuzlar_Click

        panelMain.Controls.AddRange(New Control() {lblBaslik, btnDil, btnOkuma, btnVoltKal, btnDiyotKal, _
                                                     btnSoketTol, btnGuncelle, pbGuncelle, _
                                                     btnSesIndir, pbSesIndir, btnKendiMenum, btnProgramla, _
                                                     btnYedekGeriYukle, btnKilavuzlar})
    End Sub

    ' ================================================================
    '  PANEL BUILDER - DIL
    ' ================================================================
    Private Sub BuildDilPanel()
        panelDil.BackColor = clrBg
        panelDil.Dock = DockStyle.Fill
        ' Titles are passed empty here and filled in by UpdateTexts.
        SetSubTitle(lblDilBaslik, "")
        ' The TR and EN buttons sit side by side at x=4 and x=212, each 200 wide with 8 pixels
        ' between them.
        SetSubButton(btnDilTR, 4, 60, 200, 60)
        SetSubButton(btnDilEN, 212, 60, 200, 60)
        SetCloseBtn(btnDilKapat, 4, 140)
        AddHandler btnDilTR.Click, AddressOf BtnDilTR_Click
        AddHandler btnDilEN.Click, AddressOf BtnDilEN_Click
        ' Closing a sub-panel returns to the main menu through ShowPanel; it does not close the
        ' form.
        AddHandler btnDilKapat.Click, Sub() ShowPanel(panelMain)
        panelDil.Controls.AddRange(New Control() {lblDilBaslik, btnDilTR, btnDilEN, btnDilKapat})
    End Sub

    ' ================================================================
    '  PANEL BUILDER - SES AYARLARI
    ' ================================================================
    Private Sub BuildOkumaPanel()
        Me.panelOkuma.BackColor = clrBg
        Me.panelOkuma.Dock = System.Windows.Forms.DockStyle.Fill
        SetSubTitle(lblOkumaBaslik, "")
        ' lblOkumaAltBaslik heads the reading-mode pair and lblSesAltBaslik the sound pair below
        ' it.
        SetSubLabel(lblOkumaAltBaslik, 4, 48, "")
        SetSubButton(btnOkumaSurekli, 4, 70, 200, 56)
        SetSubButton(btnOkuma1Kere, 212, 70, 200, 56)
        SetSubLabel(lblSesAltBaslik, 4, 132, "")
        SetSubButton(btnSesAcik, 4, 154, 200, 56)
        SetSubButton(btnSesKapali, 212, 154, 200, 56)
        SetCloseBtn(btnOkumaKapat, 4, 220)

        AddHandler btnOkumaSurekli.Click, AddressOf BtnOkumaSurekli_Click
        AddHandler btnOkuma1Kere.Click, AddressOf BtnOkuma1Kere_Click
        AddHandler btnSesAcik.Click, AddressOf BtnSesAcik_Click
        AddHandler btnSesKapali.Click, AddressOf BtnSesKapali_Click
        AddHandler btnOkumaKapat.Click, AddressOf BtnOkumaKapat_Click
        Me.panelOkuma.Controls.AddRange(New Control() {Me.lblOkumaBaslik, Me.lblOkumaAltBaslik, _
                                                         Me.btnOkumaSurekli, Me.btnOkuma1Kere, Me.lblSesAltBaslik, _
                                                         Me.btnSesAcik, Me.btnSesKapali, Me.btnOkumaKapat})
    End Sub

    ''' <summary>
    ''' Each of the four choice handlers sets one Form1 field and flips the pair's colours, so only
    ''' the chosen button shows clrBtnHot.
    ''' </summary>
    Private Sub BtnOkumaSurekli_Click(sender As Object, e As EventArgs)
        On Error Resume Next
        ' Continuous reading mode is held in memory only. The registry copy is written later, in
        ' OnFormClosing.
        Form1.gSurekliOku = True
        btnOkumaSurekli.BackColor = clrBtnHot
        btnOkuma1Kere.BackColor = clrBtn
        PlayClick()
    End Sub
    Private Sub BtnOkuma1Kere_Click(sender As Object, e As EventArgs)
        On Error Resume Next
        Form1.gSurekliOku = False
        btnOkumaSurekli.BackColor = clrBtn
        btnOkuma1Kere.BackColor = clrBtnHot
        PlayClick()
    End Sub
    Private Sub BtnSesAcik_Click(sender As Object, e As EventArgs)
        On Error Resume Next
        ' Sound on is written to the registry at once as "1", unlike the reading mode, which waits
        ' until the form closes.
        Form1.gSound = True
        btnSesAcik.BackColor = clrBtnHot
        btnSesKapali.BackColor = clrBtn
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\VoBox", "Ses", "1")
        PlayClick()
    End Sub
    Private Sub BtnSesKapali_Click(sender As Object, e As EventArgs)
        On Error Resume Next
        ' No click is played when sound is turned off, while the other choice handlers end with
        ' PlayClick.
        Form1.gSound = False
        btnSesAcik.BackColor = clrBtn
        btnSesKapali.BackColor = clrBtnHot
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\VoBox", "Ses", "0")
    End Sub
    Private Sub BtnOkumaKapat_Click(sender As Object, e As EventArgs)
        On Error Resume Next
        ShowPanel(panelMain)
    End Sub

    ' ================================================================
    '  PANEL BUILDER - VOLT KALİBRASYON
    ' ================================================================
    Private Sub BuildVoltKalPanel()
        panelVoltKal.BackColor = clrBg
        panelVoltKal.Dock = DockStyle.Fill
        SetSubTitle(lblVoltBaslik, "")
        ' Large readout of the offset. BtnVoltKal_Click fills it when the panel opens and the
        ' arrow handlers update it after that.
        With lblVoltVal
            .Font = New Font("Microsoft Sans Serif", 28, FontStyle.Bold)
            .ForeColor = clrTitle
            .Size = New Size(400, 50)
            .Location = New Point(4, 55)
            .TextAlign = ContentAlignment.MiddleCenter
            .BackColor = Color.Transparent
        End With
        ' The two arrow buttons split the row at x=4 and x=212. Save spans the full 408 pixels
        ' below them.
        SetSubButton(btnVoltUp, 4, 115, 200, 50) : btnVoltUp.Text = "▲ +"
        SetSubButton(btnVoltDown, 212, 115, 200, 50) : btnVoltDown.Text = "▼ -"
        SetSubButton(btnVoltSave, 4, 175, 408, 40)
        SetCloseBtn(btnVoltKapat, 4, 225) : btnVoltKapat.Width = 408
        AddHandler btnVoltUp.Click, Sub()
                                        ' The offset is clamped to -50..+50. At the limit a click
                                        ' only refreshes the label: at 50, another up leaves 50
                                        ' and shows "+50".
                                        If Form1.gVoltOffset < 50 Then Form1.gVoltOffset += 1
                                        ' Zero and positive values get an explicit plus sign, so 0
                                        ' shows "+0" while -7 shows "-7".
                                        lblVoltVal.Text = IIf(Form1.gVoltOffset >= 0, "+" & Form1.gVoltOffset.ToString, Form1.gVoltOffset.ToString)
                                    End Sub
        AddHandler btnVoltDown.Click, Sub()
                                          ' Lower bound is -50. The arrows only change
                                          ' Form1.gVoltOffset in memory; nothing goes to
                                          ' Form1.SendVoltOffset until Save is pressed.
                                          If Form1.gVoltOffset > -50 Then Form1.gVoltOffset -= 1
                                          lblVoltVal.Text = IIf(Form1.gVoltOffset >= 0, "+" & Form1.gVoltOffset.ToString, Form1.gVoltOffset.ToString)
                                      End Sub
        ' Save passes the value on through Form1.SendVoltOffset and then returns to the main menu.
        AddHandler btnVoltSave.Click, AddressOf BtnVoltSave_Click
        AddHandler btnVoltKapat.Click, Sub() ShowPanel(panelMain)
        panelVoltKal.Controls.AddRange(New Control() {lblVoltBaslik, lblVoltVal, _
                                                       btnVoltUp, btnVoltDown, btnVoltSave, btnVoltKapat})
    End Sub

    ' ================================================================
    '  PANEL BUILDER - CIC KALİBRASYON
    ' ================================================================
    Private Sub BuildCicKalPanel()
        panelCicKal.BackColor = clrBg
        panelCicKal.Dock = DockStyle.Fill
        SetSubTitle(lblCicBaslik, "")
        With lblCicVal
            .Font = New Font("Microsoft Sans Serif", 28, FontStyle.Bold)
            .ForeColor = clrTitle
            .Size = New Size(400, 50)
            .Location = New Point(4, 55)
            .TextAlign = ContentAlignment.MiddleCenter
            .BackColor = Color.Transparent
        End With
        SetSubButton(btnCicUp, 4, 115, 200, 50) : btnCicUp.Text = "▲ +"
        SetSubButton(btnCicDown, 212, 115, 200, 50) : btnCicDown.Text = "▼ -"
        ' Save sits at x=4 and factory reset at x=284, both 128 wide, leaving an empty middle
        ' third in that row.
        SetSubButton(btnCicSave, 4, 175, 128, 40)
        SetSubButton(btnCicReset, 284, 175, 128, 40)
        SetCloseBtn(btnCicKapat, 4, 225) : btnCicKapat.Width = 408
        AddHandler btnCicUp.Click, Sub()
                                       ' gTabanX100 holds the base value times 100 as a whole
                                       ' number, kept between 50 and 150, that is 0.50 to 1.50.
                                       If Form1.gTabanX100 < 150 Then Form1.gTabanX100 += 1
                                       ' The division gives a fractional result, which is
                                       ' formatted with invariant culture so the decimal mark is
                                       ' always a dot: 93 shows "0.93" on any system locale.
                                       lblCicVal.Text = (Form1.gTabanX100 / 100).ToString("0.00", System.Globalization.CultureInfo.InvariantCulture)
                                   End Sub
        AddHandler btnCicDown.Click, Sub()
                                         If Form1.gTabanX100 > 50 Then Form1.gTabanX100 -= 1
                                         lblCicVal.Text = (Form1.gTabanX100 / 100).ToString("0.00", System.Globalization.CultureInfo.InvariantCulture)
                                     End Sub
        AddHandler btnCicSave.Click, AddressOf BtnCicSave_Click
        AddHandler btnCicReset.Click, Sub()
                                          ' The factory value is 90, shown as 0.90. Reset stores
                                          ' it and passes it straight to Form1.SendTabanValue,
                                          ' with no need to press Save.
                                          Form1.gTabanX100 = 90
                                          lblCicVal.Text = "0.90"
                                          Form1.SendTabanValue(90)
                                          PlayClick()
                                      End Sub
        AddHandler btnCicKapat.Click, Sub() ShowPanel(panelMain)
        panelCicKal.Controls.AddRange(New Control() {lblCicBaslik, lblCicVal, _
                                                      btnCicUp, btnCicDown, btnCicSave, btnCicReset, btnCicKapat})
    End Sub

    ''' <summary>
    ''' Opens the manuals window without blocking, placed exactly over this form with the same
    ''' location and size.
    ''' </summary>
    Private Sub BtnKilavuzlar_Click(sender As Object, e As EventArgs)
        PlayClick()
        Dim f As New FormKilavuzlar
        f.StartPosition = FormStartPosition.Manual
        f.Location = Me.Location
        f.Size = Me.Size
        f.Show()
    End Sub
    ''' <summary>
    ''' Passes the current gTabanX100 as it stands. Unlike the volt and diode saves, this leaves the
    ''' CIC panel open.
    ''' </summary>
    Private Sub BtnCicSave_Click(sender As Object, e As EventArgs)
        PlayClick()
        Form1.SendTabanValue(Form1.gTabanX100)
    End Sub

    ' ================================================================
    '  PANEL BUILDER - DIYOT KALİBRASYON
    ' ================================================================
    Private Sub BuildDiyotKalPanel()
        panelDiyotKal.BackColor = clrBg
        panelDiyotKal.Dock = DockStyle.Fill
        SetSubTitle(lblDiyotBaslik, "")
        With lblDiyotVal
            .Font = New Font("Microsoft Sans Serif", 28, FontStyle.Bold)
            .ForeColor = clrTitle
            .Size = New Size(400, 50)
            .Location = New Point(4, 55)
            .TextAlign = ContentAlignment.MiddleCenter
            .BackColor = Color.Transparent
        End With
        SetSubButton(btnDiyotUp, 4, 115, 200, 50) : btnDiyotUp.Text = "▲ +"
        SetSubButton(btnDiyotDown, 212, 115, 200, 50) : btnDiyotDown.Text = "▼ -"
        SetSubButton(btnDiyotSave, 4, 175, 408, 40)
        SetCloseBtn(btnDiyotKapat, 4, 225) : btnDiyotKapat.Width = 408
        AddHandler btnDiyotUp.Click, Sub()
                                         ' Same clamp as the volt offset, -50..+50, and the same
                                         ' explicit plus sign for zero and positive values.
                                         If Form1.gDiyotOffset < 50 Then Form1.gDiyotOffset += 1
                                         lblDiyotVal.Text = IIf(Form1.gDiyotOffset >= 0, "+" & Form1.gDiyotOffset.ToString, Form1.gDiyotOffset.ToString)
                                     End Sub
        AddHandler btnDiyotDown.Click, Sub()
                                           If Form1.gDiyotOffset > -50 Then Form1.gDiyotOffset -= 1
                                           lblDiyotVal.Text = IIf(Form1.gDiyotOffset >= 0, "+" & Form1.gDiyotOffset.ToString, Form1.gDiyotOffset.ToString)
                                       End Sub
        AddHandler btnDiyotSave.Click, AddressOf BtnDiyotSave_Click
        AddHandler btnDiyotKapat.Click, Sub() ShowPanel(panelMain)
        panelDiyotKal.Controls.AddRange(New Control() {lblDiyotBaslik, lblDiyotVal, _
                                                        btnDiyotUp, btnDiyotDown, btnDiyotSave, btnDiyotKapat})
    End Sub

    ' ================================================================
    '  PANEL BUILDER - SOKET TOLERANSI
    ' ================================================================
    Private Sub BuildSoketTolPanel()
        panelSoketTol.BackColor = clrBg
        panelSoketTol.Dock = DockStyle.Fill
        SetSubTitle(lblSoketTolBaslik, "")
        With lblSoketTolVal
            .Font = New Font("Microsoft Sans Serif", 28, FontStyle.Bold)
            .ForeColor = clrTitle
            .Size = New Size(400, 50)
            .Location = New Point(4, 55)
            .TextAlign = ContentAlignment.MiddleCenter
            .BackColor = Color.Transparent
        End With
        SetSubButton(btnSoketTolUp, 4, 115, 200, 50) : btnSoketTolUp.Text = "▲ +"
        SetSubButton(btnSoketTolDown, 212, 115, 200, 50) : btnSoketTolDown.Text = "▼ -"
        ' The tolerance panel has no Save button, so its close button sits where Save does on the
        ' other panels, and ShowPanel makes this panel 220 high.
        SetCloseBtn(btnSoketTolKapat, 4, 175)
        AddHandler btnSoketTolUp.Click, Sub()
                                            ' Tolerance is a whole-number percent kept between 5
                                            ' and 25. The arrows change Form1.gSoketTolerans
                                            ' directly, with no separate save step.
                                            If Form1.gSoketTolerans < 25 Then Form1.gSoketTolerans += 1
                                            ' The percent sign goes before the number, so 12 shows
                                            ' "%12".
                                            lblSoketTolVal.Text = "%" & Form1.gSoketTolerans.ToString
                                            PlayClick()
                                        End Sub
        AddHandler btnSoketTolDown.Click, Sub()
                                              If Form1.gSoketTolerans > 5 Then Form1.gSoketTolerans -= 1
                                              lblSoketTolVal.Text = "%" & Form1.gSoketTolerans.ToString
                                              PlayClick()
                                          End Sub
        AddHandler btnSoketTolKapat.Click, Sub() ShowPanel(panelMain)
        panelSoketTol.Controls.AddRange(New Control() {lblSoketTolBaslik, lblSoketTolVal, _
                                                        btnSoketTolUp, btnSoketTolDown, btnSoketTolKapat})
    End Sub

    ' ================================================================
    '  EVENT HANDLERS
    ' ================================================================
    Private Sub BtnDil_Click(sender As Object, e As EventArgs)
        PlayClick()
        ' Colours are reset from the current gLang each time the panel opens, so the highlighted
        ' button matches Form1's state rather than the last click made here.
        If Form1.gLang Then
            btnDilTR.BackColor = clrBtnHot
            btnDilEN.BackColor = clrBtn
        Else
            btnDilTR.BackColor = clrBtn
            btnDilEN.BackColor = clrBtnHot
        End If
        ShowPanel(panelDil)
    End Sub
    Private Sub BtnOkuma_Click(sender As Object, e As EventArgs)
        PlayClick()
        ' Both choice pairs are reloaded from the Form1 fields before the panel is shown.
        If Form1.gSurekliOku Then
            btnOkumaSurekli.BackColor = clrBtnHot : btnOkuma1Kere.BackColor = clrBtn
        Else
            btnOkumaSurekli.BackColor = clrBtn : btnOkuma1Kere.BackColor = clrBtnHot
        End If
        If Form1.gSound Then
            btnSesAcik.BackColor = clrBtnHot : btnSesKapali.BackColor = clrBtn
        Else
            btnSesAcik.BackColor = clrBtn : btnSesKapali.BackColor = clrBtnHot
        End If
        ShowPanel(panelOkuma)
    End Sub
    Private Sub BtnVoltKal_Click(sender As Object, e As EventArgs)
        PlayClick()
        ' The readout is refreshed on entry from Form1.gVoltOffset, using the same sign formatting
        ' as the arrow handlers.
        lblVoltVal.Text = IIf(Form1.gVoltOffset >= 0, "+" & Form1.gVoltOffset.ToString, Form1.gVoltOffset.ToString)
        ShowPanel(panelVoltKal)
    End Sub
    Private Sub BtnDiyotKal_Click(sender As Object, e As EventArgs)
        PlayClick()
        lblDiyotVal.Text = IIf(Form1.gDiyotOffset >= 0, "+" & Form1.gDiyotOffset.ToString, Form1.gDiyotOffset.ToString)
        ShowPanel(panelDiyotKal)
    End Sub
    Private Sub BtnSoketTol_Click(sender As Object, e As EventArgs)
        PlayClick()
        lblSoketTolVal.Text = "%" & Form1.gSoketTolerans.ToString
        ShowPanel(panelSoketTol)
    End Sub
    Private Sub BtnDilTR_Click(sender As Object, e As EventArgs)
        ' The language changes only when it actually differs: Form1.SetLanguage runs, then
        ' UpdateTexts relabels this form. Clicking the language that is already active only
        ' refreshes the colours and plays the click.
        If Form1.gLang = False Then
            Form1.SetLanguage(True) : UpdateTexts()
        End If
        btnDilTR.BackColor = clrBtnHot : btnDilEN.BackColor = clrBtn : PlayClick()
    End Sub
    Private Sub BtnDilEN_Click(sender As Object, e As EventArgs)
        If Form1.gLang = True Then
            Form1.SetLanguage(False) : UpdateTexts()
        End If
        btnDilTR.BackColor = clrBtn : btnDilEN.BackColor = clrBtnHot : PlayClick()
    End Sub
    Private Sub BtnVoltSave_Click(sender As Object, e As EventArgs)
        ' Order is send first, then the click sound, then back to the main menu.
        Form1.SendVoltOffset() : PlayClick() : ShowPanel(panelMain)
    End Sub
    Private Sub BtnDiyotSave_Click(sender As Object, e As EventArgs)
        Form1.SendDiyotOffset() : PlayClick() : ShowPanel(panelMain)
    End Sub

    Private Sub BtnGuncelle_Click(sender As Object, e As EventArgs)
        ' Form1.CheckUpdateAndConfirm decides whether to go on. When it returns False, nothing on
        ' this form changes.
        If Not Form1.CheckUpdateAndConfirm() Then Exit Sub
        Dim lang As Boolean = Form1.gLang
        ' While downloading, the button is disabled, tinted orange and relabelled.
        ' WcGuncelle_Completed restores its text, colour and Enabled state before it looks at the
        ' result.
        btnGuncelle.Text = IIf(lang, "İNDİRİLİYOR...", "DOWNLOADING...")
        btnGuncelle.BackColor = Color.FromArgb(210, 140, 60)
        btnGuncelle.Enabled = False
        pbGuncelle.Value = 0
        pbGuncelle.Visible = True
        ' Fixed file name in the user's temp folder. Any earlier file with that name is
        ' overwritten by the new download.
        tmpSetupYolu = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "VoBox_Setup.exe")
        ' With Proxy set to Nothing, the request goes out directly and skips the system proxy.
        wcGuncelle.Proxy = Nothing
        ' The asynchronous download returns at once. Progress and completion arrive later through
        ' the WithEvents handlers below, on the UI thread.
        wcGuncelle.DownloadFileAsync(New Uri("https://alsavo.com/VOBOX2/VoBox_Setup.exe"), tmpSetupYolu)
    End Sub

    Private Sub WcGuncelle_ProgressChanged(sender As Object, e As System.Net.DownloadProgressChangedEventArgs) Handles wcGuncelle.DownloadProgressChanged
        ' ProgressPercentage runs from 0 to 100, which matches the bar's default range.
        pbGuncelle.Value = e.ProgressPercentage
    End Sub
    ''' <summary>
    ''' Runs on success, on error and on cancellation. The button and bar are restored first in
    ''' every case.
    ''' </summary>
    Private Sub WcGuncelle_Completed(sender As Object, e As System.ComponentModel.AsyncCompletedEventArgs) Handles wcGuncelle.DownloadFileCompleted
        Dim lang As Boolean = Form1.gLang
        pbGuncelle.Visible = False
        btnGuncelle.Text = IIf(lang, "GÜNCELLE", "UPDATE")
        btnGuncelle.BackColor = Color.SteelBlue
        btnGuncelle.Enabled = True
        ' Cancelled or failed downloads stop here, so only a finished file is launched.
        If e.Cancelled Then Exit Sub
        If e.Error IsNot Nothing Then
            MsgBox(IIf(lang, "İndirme hatası: " & e.Error.Message, "Download error: " & e.Error.Message), MsgBoxStyle.Critical)
            Exit Sub
        End If
        ' Starts the downloaded setup and then ends the whole application.
        Process.Start(tmpSetupYolu)
        Application.Exit()
    End Sub

    Private Sub BtnSesIndir_Click(sender As Object, e As EventArgs)
        Dim lang As Boolean = Form1.gLang
        ' The sound files are looked for in an mp3 folder next to the executable. Any file at all
        ' in that folder counts as installed.
        Dim mp3Klasor As String = Application.StartupPath & "\mp3"
        ' If files exist, the user must first agree to download again, and every path still has to
        ' pass the second confirmation below.
        If System.IO.Directory.Exists(mp3Klasor) AndAlso System.IO.Directory.GetFiles(mp3Klasor).Length > 0 Then
            If MsgBox(IIf(lang, "Ses dosyaları zaten yüklü." & vbCrLf & "Yine de indirilsin mi?", _
                "Sound files are already installed." & vbCrLf & "Download again anyway?"), MsgBoxStyle.Question + MsgBoxStyle.YesNo) _
               <> Windows.Forms.DialogResult.Yes Then Exit Sub
        End If
        If MsgBox(IIf(lang, "Ses dosyaları indirilecek. Devam edilsin mi?", "Sound files will be downloaded. Continue?"), _
                    MsgBoxStyle.Question + MsgBoxStyle.YesNo) <> Windows.Forms.DialogResult.Yes Then Exit Sub
        btnSesIndir.Text = IIf(lang, "İNDİRİLİYOR...", "DOWNLOADING...")
        btnSesIndir.BackColor = Color.FromArgb(210, 140, 60)
        btnSesIndir.Enabled = False
        pbSesIndir.Value = 0
        pbSesIndir.Visible = True
        ' The sound package is an executable saved under a fixed name in the temp folder.
        tmpMp3Yolu = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "Vobox2_mp3.exe")
        wcSesIndir.Proxy = Nothing
        wcSesIndir.DownloadFileAsync(New Uri("https://alsavo.com/VOBOX2/Vobox2_mp3.exe"), tmpMp3Yolu)
    End Sub

    Private Sub WcSesIndir_ProgressChanged(sender As Object, e As System.Net.DownloadProgressChangedEventArgs) Handles wcSesIndir.DownloadProgressChanged
        pbSesIndir.Value = e.ProgressPercentage
    End Sub
    ''' <summary>
    ''' Works like WcGuncelle_Completed, except that the application keeps running after the package
    ''' starts.
    ''' </summary>
    Private Sub WcSesIndir_Completed(sender As Object, e As System.ComponentModel.AsyncCompletedEventArgs) Handles wcSesIndir.DownloadFileCompleted
        Dim lang As Boolean = Form1.gLang
        pbSesIndir.Visible = False
        btnSesIndir.Text = IIf(lang, "SES DOSYALARINI İNDİR", "DOWNLOAD SOUND")
        btnSesIndir.BackColor = Color.SteelBlue
        btnSesIndir.Enabled = True
        If e.Cancelled Then Exit Sub
        If e.Error IsNot Nothing Then
            MsgBox(IIf(lang, "İndirme hatası: " & e.Error.Message, "Download error: " & e.Error.Message), MsgBoxStyle.Critical)
            Exit Sub
        End If
        ' ↓↓↓ MP3.exe'yi başlat, kapanmasını bekleme ↓↓↓
        Try
            ' A launch failure goes to the outer Catch, which shows a message and stops. A failure
            ' in the window handling alone is swallowed by the inner Try, and the final
            ' instruction box still appears.
            Dim p As Process = Process.Start(tmpMp3Yolu)
            Try
                ' Waits up to 3 seconds for the new process to become idle so its main window
                ' handle can exist. If the handle is still zero, the window is left alone.
                p.WaitForInputIdle(3000)
                If p.MainWindowHandle <> IntPtr.Zero Then
                    ShowWindow(p.MainWindowHandle, SW_RESTORE)
                    SetForegroundWindow(p.MainWindowHandle)
                End If
            Catch
            End Try
        Catch ex As Exception
            MsgBox(IIf(lang, "Kurulum dosyasi baslatilamadi: " & ex.Message, _
                       "Could not start setup file: " & ex.Message), MsgBoxStyle.Critical)
            Exit Sub
        End Try
        ' ↑↑↑ MP3.exe başladıktan sonra bu satıra devam ediyoruz ↑↑↑
        MsgBox(IIf(lang, "Açılan sayfada ""Ayıkla"" butonuna basınız.", _
                   "Please click the ""Extract"" button on the page that opens."), MsgBoxStyle.Information)
    End Sub

    ' ============================================================================
    '  KENDİ MENÜM toggle (Menü custom/server)
    ' ============================================================================
    Private Sub BtnKendiMenum_Click(sender As Object, e As EventArgs)
        ' Without gSocketOK the click does nothing. UpdateKendiMenumText also disables the button
        ' in that state.
        If Not Form1.gSocketOK Then Exit Sub
        PlayClick()
        ' The toggle is flipped in memory and written to the registry at once as "1" or "0".
        Form1.gKendiMenum = Not Form1.gKendiMenum
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\VoBox", "KendiMenum", IIf(Form1.gKendiMenum, "1", "0"))
        UpdateKendiMenumText()
    End Sub

    ''' <summary>
    ''' Text follows gKendiMenum and gLang, while the enabled state and colours follow gSocketOK.
    ''' This gives four looks: green or blue when unlocked, and muted grey-green or grey-blue when
    ''' locked.
    ''' </summary>
    Private Sub UpdateKendiMenumText()
        Dim lang As Boolean = Form1.gLang
        ' YAZILIMSIZ GÖRÜNÜM: kilit yoksa buton pasif/grileşir, tıklanamaz
        Dim bKilit As Boolean = Form1.gSocketOK
        btnKendiMenum.Enabled = bKilit
        btnKendiMenum.FlatAppearance.BorderColor = IIf(bKilit, Color.DimGray, Color.Gray)
        If Form1.gKendiMenum Then
            btnKendiMenum.Text = IIf(lang, "SOKET TESTER KAYNAĞI: KENDİ MENÜM" & vbCrLf & "(yerel klasör)", _
                                            "SOCKET TESTER SOURCE: MY MENU" & vbCrLf & "(local folder)")
            btnKendiMenum.BackColor = IIf(bKilit, Color.FromArgb(80, 160, 90), Color.FromArgb(120, 130, 120)) ' yeşilimsi vurgu / pasif
        Else
            btnKendiMenum.Text = IIf(lang, "SOKET TESTER KAYNAĞI: SUNUCU" & vbCrLf & "(varsayılan)", _
                                            "SOCKET TESTER SOURCE: SERVER" & vbCrLf & "(default)")
            btnKendiMenum.BackColor = IIf(bKilit, Color.SteelBlue, Color.FromArgb(120, 125, 135)) ' default mavi, kilitsiz pasif
        End If
    End Sub

    ' ============================================================================
    '  PROGRAMLA toggle (Kaydetme modu — BUZZER.MUTE command)
    ' ============================================================================
    Private Sub BtnProgramla_Click(sender As Object, e As EventArgs)
        ' Same gSocketOK guard as the other locked buttons.
        If Not Form1.gSocketOK Then Exit Sub
        ' Soket Tester menüsü açık DEĞİLSE uyar ve çık
        If Not Form1.SoketMenuAcikMi() Then
            Dim lang As Boolean = Form1.gLang
            MsgBox(IIf(lang, _
                       "Bu ozellik sadece 'IPH Soket Tester' menusu acikken kullanilabilir." & vbCrLf & _
                       "Once ana ekrandan Soket Tester'i acin.", _
                       "This feature is only available while the 'IPH Socket Tester' menu is open." & vbCrLf & _
                       "Please open Socket Tester from the main screen first."), _
                   MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        PlayClick()
        ' Program mode is flipped in memory, and its new value goes straight to
        ' Form1.SendBuzzerMute.
        Form1.gKaydetModu = Not Form1.gKaydetModu
        Form1.SendBuzzerMute(Form1.gKaydetModu)
        ' Programla açılırsa Kendi Menüm de aktif olur
        If Form1.gKaydetModu AndAlso Not Form1.gKendiMenum Then
            ' Turning program mode on only forces gKendiMenum on; turning it off leaves
            ' gKendiMenum as it was. This path does not write KendiMenum to the registry, unlike
            ' BtnKendiMenum_Click.
            Form1.gKendiMenum = True
            UpdateKendiMenumText()
        End If
        UpdateProgramlaText()
        ' Once this form's button is relabelled, control passes to Form1.ApplyProgramlaGorunum.
        Form1.ApplyProgramlaGorunum()

    End Sub

    Private Sub BtnYedekGeriYukle_Click(sender As Object, e As EventArgs)
        If Not Form1.gSocketOK Then Exit Sub
        PlayClick()
        Dim lang As Boolean = Form1.gLang
        Dim r As DialogResult = MsgBox( _
                IIf(lang, "Bu islem sunucudaki kayitli verilerinizi indirip yerel dosyalarin uzerine yazar." & vbCrLf & "Devam edilsin mi?", _
                         "This will download your saved data from the server and overwrite local files." & vbCrLf & "Continue?"), _
                MsgBoxStyle.YesNo + MsgBoxStyle.Question, _
                IIf(lang, "Yedegi Geri Yukle", "Restore Backup"))
        ' Any answer other than Yes, including closing the box, cancels. Only Yes reaches
        ' Form1.RestoreBackupFromServer.
        If r <> DialogResult.Yes Then Exit Sub
        Form1.RestoreBackupFromServer()
    End Sub
    ''' <summary>
    ''' Same pattern as UpdateKendiMenumText: gSocketOK sets the enabled state and colours, and
    ''' gKaydetModu sets the text, orange when on and blue when off.
    ''' </summary>
    Private Sub UpdateProgramlaText()
        Dim lang As Boolean = Form1.gLang
        Dim bKilit As Boolean = Form1.gSocketOK
        btnProgramla.Enabled = bKilit
        btnProgramla.FlatAppearance.BorderColor = IIf(bKilit, Color.DimGray, Color.Gray)
        If Form1.gKaydetModu Then
            btnProgramla.Text = IIf(lang, "PROGRAMLA: AÇIK" & vbCrLf & "(ÖLÇ basınca canlı değer kaydedilir)", _
                "PROGRAM: ON" & vbCrLf & "(MEASURE saves live value)")
            btnProgramla.BackColor = IIf(bKilit, Color.FromArgb(210, 140, 60), Color.FromArgb(140, 125, 105))
        Else
            btnProgramla.Text = IIf(lang, "PROGRAMLA: KAPALI" & vbCrLf & "(normal ölçüm)", _
                "PROGRAM: OFF" & vbCrLf & "(normal measurement)")
            btnProgramla.BackColor = IIf(bKilit, Color.SteelBlue, Color.FromArgb(120, 125, 135))
        End If
    End Sub

    ' ================================================================
    '  ON FORM CLOSING
    ' ================================================================
    Protected Overrides Sub OnFormClosing(ByVal e As System.Windows.Forms.FormClosingEventArgs)
        ' Errors while writing the registry values are ignored, so the form still closes. The base
        ' call runs last.
        On Error Resume Next
        ' Language is saved as "TR" or "EN" and reading mode as "1" or "0" on every close,
        ' whichever panels were used.
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\VoBox", "Dil", IIf(Form1.gLang, "TR", "EN"))
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\VoBox", "OkumaModu", IIf(Form1.gSurekliOku, "1", "0"))
        MyBase.OnFormClosing(e)
    End Sub

    ' ================================================================
    '  HELPERS
    ' ================================================================
    Private Sub ShowPanel(ByVal p As System.Windows.Forms.Panel)
        ' Hides every panel placed directly on the form, so after p is shown exactly one panel is
        ' visible.
        For Each c As Control In Me.Controls
            If TypeOf c Is System.Windows.Forms.Panel Then c.Visible = False
        Next
        p.Visible = True
        ' Heights per panel: 471 for the main menu and any panel not listed, 290 for the three
        ' calibration panels, 300 for sound, and 220 for language and tolerance. Width stays 416.
        Dim h As Integer = 471
        ' For example, volt calibration gets a 416x290 client area, which holds its close button
        ' at y=225 plus that button's 34-pixel height.
        If p Is panelVoltKal OrElse p Is panelDiyotKal OrElse p Is panelCicKal Then h = 290
        If p Is panelDil Then h = 220
        If p Is panelOkuma Then h = 300
        If p Is panelSoketTol Then h = 220
        Me.ClientSize = New Size(416, h)
    End Sub

    ' ================================================================
    '  CLIENT BAG - EKSİK LİSANSI SİMGELEME (KİLİTLİ) 
    ' ================================================================

    Public Sub RefreshLicenseButtons()
        ' Public method that re-applies the gSocketOK-dependent look of the locked buttons. Any
        ' error is ignored.
        On Error Resume Next
        ' Butonlar yalnızca kilit (gSocketOK) durumuna göre aktif/pasif görünür.
        UpdateKendiMenumText()
        UpdateProgramlaText()
        btnYedekGeriYukle.Enabled = Form1.gSocketOK
        btnYedekGeriYukle.FlatAppearance.BorderColor = IIf(Form1.gSocketOK, Color.DimGray, Color.Gray)
        btnYedekGeriYukle.BackColor = IIf(Form1.gSocketOK, Color.SteelBlue, Color.FromArgb(120, 125, 135))
    End Sub

    ''' <summary>
    ''' Sets every translatable text from gLang. It is called from the constructor and after a
    ''' language switch. Calibration readouts and the arrow captions are not touched.
    ''' </summary>
    Public Sub UpdateTexts()
        Dim lang As Boolean = Form1.gLang
        Me.Text = IIf(lang, "Ayarlar", "Settings")
        lblBaslik.Text = IIf(lang, "AYARLAR", "SETTINGS")
        btnDiyotKal.Text = IIf(lang, "DIYOT" & vbCrLf & "KALIBRASYON", "DIODE" & vbCrLf & "CALIBRATION")
        btnVoltKal.Text = IIf(lang, "VOLT" & vbCrLf & "KALIBRASYON", "VOLT" & vbCrLf & "CALIBRATION")
        btnKilavuzlar.Text = IIf(lang, "KULLANIM" & vbCrLf & "KILAVUZLARI", "USER" & vbCrLf & "MANUALS")
        btnDil.Text = IIf(lang, "DİL" & vbCrLf & "SEÇİMİ", "LANGUAGE" & vbCrLf & "SETTING")
        btnOkuma.Text = IIf(lang, "SES" & vbCrLf & "AYARLARI", "SOUND" & vbCrLf & "SETTINGS")
        btnGuncelle.Text = IIf(lang, "GÜNCELLE", "UPDATE")
        btnSesIndir.Text = IIf(lang, "SES DOSYALARINI İNDİR", "DOWNLOAD SOUND")
        btnYedekGeriYukle.Text = IIf(lang, "YEDEĞİ GERİ YÜKLE" & vbCrLf & "(sunucudan indir)", _
            "RESTORE BACKUP" & vbCrLf & "(download from server)")
        UpdateKendiMenumText()
        UpdateProgramlaText()
        btnSoketTol.Text = IIf(lang, "KARŞILAŞTIRMA" & vbCrLf & "TOLERANS AYARI", "COMPARISON" & vbCrLf & "TOLERANCE")
        lblDilBaslik.Text = IIf(lang, "DİL SEÇİMİ", "LANGUAGE")
        btnDilTR.Text = IIf(lang, "TÜRKÇE", "TURKISH")
        ' The English button keeps the same caption in both languages.
        btnDilEN.Text = "ENGLISH"
        btnDilKapat.Text = IIf(lang, "KAPAT", "CLOSE")
        lblOkumaBaslik.Text = IIf(lang, "SES AYARLARI", "SOUND SETTINGS")
        lblOkumaAltBaslik.Text = IIf(lang, "OKUMA SEÇENEĞİ", "READ OPTION")
        btnOkumaSurekli.Text = IIf(lang, "SÜREKLİ", "CONTINUOUS")
        btnOkuma1Kere.Text = IIf(lang, "1 KERE", "ONCE")
        lblSesAltBaslik.Text = IIf(lang, "SES", "SOUND")
        btnSesAcik.Text = IIf(lang, "SES AÇIK", "SOUND ON")
        btnSesKapali.Text = IIf(lang, "SES KAPALI", "SOUND OFF")
        btnOkumaKapat.Text = IIf(lang, "KAPAT", "CLOSE")
        lblVoltBaslik.Text = IIf(lang, "VOLT KALİBRASYON", "VOLT CALIBRATION")
        lblCicBaslik.Text = IIf(lang, "CIC KALİBRASYON", "CIC CALIBRATION")
        btnVoltSave.Text = IIf(lang, "KAYDET", "SAVE")
        btnVoltKapat.Text = IIf(lang, "KAPAT", "CLOSE")
        btnCicSave.Text = IIf(lang, "KAYDET", "SAVE")
        btnCicReset.Text = IIf(lang, "FABRİKA AYARI", "FACTORY RESET")
        btnCicKapat.Text = IIf(lang, "KAPAT", "CLOSE")
        lblDiyotBaslik.Text = IIf(lang, "DİYOT KALİBRASYON", "DIODE CALIBRATION")
        btnDiyotSave.Text = IIf(lang, "KAYDET", "SAVE")
        btnDiyotKapat.Text = IIf(lang, "KAPAT", "CLOSE")
        lblSoketTolBaslik.Text = IIf(lang, "KARŞILAŞTIRMA TOLERANS AYARI", "COMPARISON TOLERANCE")
        btnSoketTolKapat.Text = IIf(lang, "KAPAT", "CLOSE")
    End Sub

    ''' <summary>
    ''' All button sounds go through Form1.SafePlayPublic with "click". Any error in this method is
    ''' ignored, so a sound problem does not stop the handler that called it.
    ''' </summary>
    Private Sub PlayClick()
        On Error Resume Next
        Form1.SafePlayPublic("click")
    End Sub

    ''' <summary>
    ''' Menu buttons and sub buttons differ only in font size, 8.5 against 11. Both end with
    ''' Tema.AmberButonKur(btn, 10, Nothing).
    ''' </summary>
    Private Sub SetMenuButton(ByVal btn As System.Windows.Forms.Button, ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal h As Integer)
        btn.Size = New Size(w, h)
        btn.Location = New Point(x, y)
        btn.BackColor = clrBtn
        btn.ForeColor = clrBtnYazi
        btn.Font = New Font("Microsoft Sans Serif", 8.5!, FontStyle.Bold)
        btn.TextAlign = ContentAlignment.MiddleCenter
        Tema.AmberButonKur(btn, 10, Nothing)
    End Sub
    Private Sub SetSubButton(ByVal btn As System.Windows.Forms.Button, ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal h As Integer)
        btn.Size = New Size(w, h)
        btn.Location = New Point(x, y)
        btn.BackColor = clrBtn
        btn.ForeColor = clrBtnYazi
        btn.Font = New Font("Microsoft Sans Serif", 11, FontStyle.Bold)
        btn.TextAlign = ContentAlignment.MiddleCenter
        Tema.AmberButonKur(btn, 10, Nothing)
    End Sub
    ''' <summary>
    ''' Every sub-panel title sits at (4,14), 400x30, centred on a transparent background.
    ''' </summary>
    Private Sub SetSubTitle(ByVal lbl As System.Windows.Forms.Label, ByVal txt As String)
        lbl.Font = New Font("Microsoft Sans Serif", 14, FontStyle.Bold)
        lbl.ForeColor = clrTitle
        lbl.Size = New Size(400, 30) : lbl.Location = New Point(4, 14)
        lbl.TextAlign = ContentAlignment.MiddleCenter
        lbl.Text = txt
        lbl.BackColor = Color.Transparent
    End Sub
    Private Sub SetSubLabel(ByVal lbl As System.Windows.Forms.Label, ByVal x As Integer, ByVal y As Integer, ByVal txt As String)
        lbl.Font = New Font("Microsoft Sans Serif", 9.5!, FontStyle.Bold)
        lbl.ForeColor = clrText
        lbl.Size = New Size(408, 18) : lbl.Location = New Point(x, y)
        lbl.TextAlign = ContentAlignment.MiddleCenter
        lbl.Text = txt
        lbl.BackColor = Color.Transparent
    End Sub
    ''' <summary>
    ''' Close buttons are 400 wide by default. The calibration panels widen theirs to 408 after this
    ''' call.
    ''' </summary>
    Private Sub SetCloseBtn(ByVal btn As System.Windows.Forms.Button, ByVal x As Integer, ByVal y As Integer)
        btn.Size = New Size(400, 34) : btn.Location = New Point(x, y)
        btn.BackColor = clrClose : btn.ForeColor = Color.White
        btn.Font = New Font("Microsoft Sans Serif", 11, FontStyle.Regular)
        Tema.AmberButonKur(btn, 10, Nothing)
    End Sub

End Class
