' Declares the main window as a Windows Forms form and holds the state that its event handlers
' share: the controls behind the settings, calibration, read-mode, language and diode panels,
' several timers, Win32 calls for sound and window handling, and flags for connection, licence and
' measurement. Friend fields can be read and set by other classes in the same assembly. Private
' ones stay inside this class. Field initializers run first, then the constructor runs
' InitializeComponent to build the controls. Dispose releases the components container before
' handing off to the base form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Container for the designer-registered components. It stays Nothing until something is added,
    ''' which is why Dispose checks it before calling Dispose on it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' WithEvents lets Handles clauses attach handlers to these controls. Assigning a new control
    ''' to one of these fields moves its handlers to that new control.
    ''' </summary>
    Friend WithEvents PanelAyar As System.Windows.Forms.Panel
    Friend WithEvents LabelAyarBaslik As System.Windows.Forms.Label
    Friend WithEvents ButtonAyarDiyotKal As System.Windows.Forms.Button
    Friend WithEvents ButtonAyarB4 As System.Windows.Forms.Button
    Friend WithEvents ButtonAyarB5 As System.Windows.Forms.Button
    Friend WithEvents ButtonAyarB6 As System.Windows.Forms.Button
    Friend WithEvents ButtonAyarKapat As System.Windows.Forms.Button
    Friend WithEvents ButtonAyarOkumaModu As System.Windows.Forms.Button
    Friend WithEvents ButtonAyarVoltKal As System.Windows.Forms.Button
    Friend WithEvents PanelVoltKal As System.Windows.Forms.Panel
    Friend WithEvents LabelVoltKalTitle As System.Windows.Forms.Label
    Friend WithEvents LabelVoltKalVal As System.Windows.Forms.Label
    Friend WithEvents ButtonVoltKalUp As System.Windows.Forms.Button
    Friend WithEvents ButtonVoltKalDown As System.Windows.Forms.Button
    Friend WithEvents ButtonVoltKalSave As System.Windows.Forms.Button
    Friend WithEvents ButtonVoltKalClose As System.Windows.Forms.Button
    Friend WithEvents ButtonVoltKalReset As System.Windows.Forms.Button
    ''' <summary>
    ''' These Windows Forms timers raise Tick on the UI thread, so their handlers can change
    ''' controls without marshalling.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Timer_Reconnect As System.Windows.Forms.Timer
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents Button13 As System.Windows.Forms.Button
    Friend WithEvents Button14 As System.Windows.Forms.Button
    Friend WithEvents Button15 As System.Windows.Forms.Button
    Friend WithEvents Button16 As System.Windows.Forms.Button
    Friend WithEvents Button17 As System.Windows.Forms.Button
    Friend WithEvents Button18 As System.Windows.Forms.Button
    Friend WithEvents Button19 As System.Windows.Forms.Button
    Friend WithEvents Button20 As System.Windows.Forms.Button
    Friend WithEvents Button21 As System.Windows.Forms.Button
    Friend WithEvents Button22 As System.Windows.Forms.Button
    Friend WithEvents Button23 As System.Windows.Forms.Button
    Friend WithEvents Button24 As System.Windows.Forms.Button
    Friend WithEvents Button25 As System.Windows.Forms.Button
    Friend WithEvents Button26 As System.Windows.Forms.Button
    Friend WithEvents Button27 As System.Windows.Forms.Button
    Friend WithEvents Button28 As System.Windows.Forms.Button
    Friend WithEvents Button29 As System.Windows.Forms.Button
    Friend WithEvents Button30 As System.Windows.Forms.Button
    Friend WithEvents Button31 As System.Windows.Forms.Button
    Friend WithEvents Button32 As System.Windows.Forms.Button
    Friend WithEvents Button33 As System.Windows.Forms.Button
    Friend WithEvents Button34 As System.Windows.Forms.Button
    Friend WithEvents Button35 As System.Windows.Forms.Button
    Friend WithEvents Button36 As System.Windows.Forms.Button
    Friend WithEvents Button37 As System.Windows.Forms.Button
    Friend WithEvents Button38 As System.Windows.Forms.Button
    Friend WithEvents Button39 As System.Windows.Forms.Button
    Friend WithEvents Button40 As System.Windows.Forms.Button
    Friend WithEvents Button41 As System.Windows.Forms.Button
    Friend WithEvents Button42 As System.Windows.Forms.Button
    Friend WithEvents Button43 As System.Windows.Forms.Button
    Friend WithEvents Button44 As System.Windows.Forms.Button
    Friend WithEvents Button45 As System.Windows.Forms.Button
    Friend WithEvents Button46 As System.Windows.Forms.Button
    Friend WithEvents Button47 As System.Windows.Forms.Button
    Friend WithEvents Button48 As System.Windows.Forms.Button
    Friend WithEvents PanelOkuma As System.Windows.Forms.Panel
    Friend WithEvents LabelOkumaTitle As System.Windows.Forms.Label
    Friend WithEvents ButtonOkumaSurekli As System.Windows.Forms.Button
    Friend WithEvents ButtonOkuma1Kere As System.Windows.Forms.Button
    Friend WithEvents ButtonOkumaKapat As System.Windows.Forms.Button
    Friend WithEvents LabelOkumaAlt As System.Windows.Forms.Label
    Friend WithEvents LabelSesAlt As System.Windows.Forms.Label
    Friend WithEvents ButtonSesAcik As System.Windows.Forms.Button
    Friend WithEvents ButtonSesKapali As System.Windows.Forms.Button
    Friend WithEvents PanelDil As System.Windows.Forms.Panel
    Friend WithEvents LabelDilTitle As System.Windows.Forms.Label
    Friend WithEvents ButtonDilTR As System.Windows.Forms.Button
    Friend WithEvents ButtonDilEN As System.Windows.Forms.Button
    Friend WithEvents ButtonDilKapat As System.Windows.Forms.Button
    Friend WithEvents PanelDiyot As System.Windows.Forms.Panel
    Friend WithEvents LabelDiyotTitle As System.Windows.Forms.Label
    Friend WithEvents LabelDiyotVal As System.Windows.Forms.Label
    Friend WithEvents ButtonDiyotUp As System.Windows.Forms.Button
    Friend WithEvents ButtonDiyotDown As System.Windows.Forms.Button
    Friend WithEvents ButtonDiyotSave As System.Windows.Forms.Button
    Friend WithEvents ButtonDiyotClose As System.Windows.Forms.Button
    Friend WithEvents ButtonDiyotReset As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents Timer3 As System.Windows.Forms.Timer
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Timer4 As System.Windows.Forms.Timer
    Friend WithEvents Timer5 As System.Windows.Forms.Timer
    Friend WithEvents Timer6 As System.Windows.Forms.Timer

    Private Const APP_VERSION As String = "2.2"
    ''' <summary>
    ''' Starts as Nothing, so code must check for Nothing before using or reusing this settings
    ''' window.
    ''' </summary>
    Dim settingsForm As Form3 = Nothing
    ''' <summary>
    ''' In VB the number in parentheses is the upper bound, not the length. If BufferInSize were 64,
    ''' BufferIn would hold 65 bytes with indices 0 to 64. The same rule sizes BufferOut and indata.
    ''' </summary>
    Dim BufferIn(BufferInSize) As Byte
    Dim BufferOut(BufferOutSize) As Byte
    ''' <summary>
    ''' The Win32 ShowWindow command that restores a minimized window. It is meant to be passed as
    ''' nCmdShow.
    ''' </summary>
    Private Const SW_RESTORE As Int32 = 9
    ''' <summary>
    ''' This is the ANSI variant, so the sound name is marshalled as an ANSI string. Pass SND_ASYNC
    ''' to return at once, or SND_SYNC to block the calling thread until playback ends.
    ''' </summary>
    Private Declare Function sndPlaySound Lib "winmm.dll" Alias "sndPlaySoundA" (ByVal _
                 lpszSoundName As String, ByVal _
                 uflags As Integer) As Integer
    Private Const SND_ASYNC As Integer = &H1
    Private Const SND_SYNC As Integer = 0
    ''' <summary>
    ''' Reads a window's long value at index nIndex. It is usually paired with SetWindowLong as a
    ''' read, modify, write sequence on the same handle and index.
    ''' </summary>
    Private Declare Function GetWindowLong Lib "user32" Alias "GetWindowLongA" (
   ByVal hwnd As IntPtr, ByVal nIndex As Integer) As Integer
    Private Declare Function SetWindowLong Lib "user32" Alias "SetWindowLongA" (
   ByVal hwnd As IntPtr,
   ByVal nIndex As Integer, ByVal dwNewLong As Integer) As Integer
    ''' <summary>
    ''' SetForegroundWindow and ShowWindow operate on a window handle, for example the form's
    ''' Handle.
    ''' </summary>
    Private Declare Function SetForegroundWindow Lib "user32" (
   ByVal hWnd As IntPtr) As Boolean
    Private Declare Function ShowWindow Lib "user32" (
   ByVal hWnd As IntPtr,
   ByVal nCmdShow As Integer) As Boolean
    ''' <summary>
    ''' Plain Dim fields here are Private to the class. Booleans start False unless an initializer
    ''' says otherwise.
    ''' </summary>
    Dim HidConnected As Boolean
    Dim DataReadyFlag As Boolean
    Friend gLang As Boolean ' True: TR, False: EN
    Friend gSound As Boolean

    Dim ghold As Boolean
    ''' <summary>
    ''' Has the same upper bound as BufferIn, so each received byte has a Char slot at the same
    ''' index.
    ''' </summary>
    Dim indata(BufferInSize) As Char

    Dim DataProgress As Boolean

    ''' <summary>
    ''' Starts True, unlike most other Boolean flags in this class, which start False.
    ''' </summary>
    Friend gSurekliOku As Boolean = True
    Private lastReadVal As String = ""

    Dim Timer2Stat As Boolean

    Dim ActiveMode As Integer
    Dim Timer4Timeout As Boolean

    ''' <summary>
    ''' These Friend flags start False. gCihazAktivasyonByte starts at 1, not 0.
    ''' </summary>
    Friend gSerialOK As Boolean = False
    Friend gSocketOK As Boolean = False
    Friend gKartOK As Boolean = False
    Friend gCihazAktivasyonByte As Integer = 1
    Friend gInternetVarKontrolEdildi As Boolean = False
    Friend gSonInternetErisimBasarili As Boolean = False
    Friend gLisansBelirsizInternetYok As Boolean = False
    Private gLisansUyariGosterildi As Boolean = False
    Dim gReceivedSN As String = ""
    Private gAutoUploadDone As Boolean = False

    ''' <summary>
    ''' In VB the "= False" initializer applies only to gSMB. gCIC2 is still False through the
    ''' Boolean default.
    ''' </summary>
    Dim gCIC2 As Boolean, gSMB As Boolean = False
    Dim gSHK As Boolean = False

    ''' <summary>
    ''' Both fonts are created once during construction and shared for the form's lifetime, at 51.84
    ''' and 21.3 points bold.
    ''' </summary>
    Dim fontBig As New Font("Microsoft Sans Serif", 51.84, FontStyle.Bold)
    Dim fontMed As New Font("Microsoft Sans Serif", 21.3, FontStyle.Bold)
    Dim gCICOL As Boolean = False
    Dim gCICTickCount As Integer = 0
    Dim lastOlcButonState As Byte = 0          ' Buton durumu takibi
    ''' <summary>
    ''' Two heights are held for the form: 165 as a Friend value and 471 as a Private one. Switching
    ''' between them changes the height by 306 pixels.
    ''' </summary>
    Friend gKompaktYukseklik As Integer = 165  ' Normal menü yüksekliği
    Private gGenisYukseklik As Integer = 471   ' Ölçüm sırasında yükseklik

    ' ===== DİNAMİK ANA MENÜ SİSTEMİ =====
    Private gBtnBos As Button = Nothing
    ' Genişletilmiş ana menü butonları listesi
    Private gAnaMenuButonlari As Button() = Nothing
    ''' <summary>
    ''' The Point and Size that follow are value types. Until they are assigned they read as (0,0)
    ''' and 0×0, not Nothing.
    ''' </summary>
    Private gBtnST As Button = Nothing          '"SOCKET TEST" butonu
    ' LCD Panel (dinamik konumlandırma için)
    Private gLcdPanel As Panel = Nothing
    ' ST butonunun orijinal konumu
    Private gSTOrijinalKonum As Point
    Private gSTOrijinalBoyut As Size

    ''' <summary>
    ''' The delegate type comes from OlcButonBasildiEventHandler. RaiseEvent does nothing when no
    ''' handler is attached.
    ''' </summary>
    Public Event OlcButonBasildi As OlcButonBasildiEventHandler

    ' ===== TEST BİTTİ DURUMU =====
    Private gTestBitti As Boolean = False
    ' ===== ÖLÇÜM GEÇİŞ MEŞGULİYETİ =====
    Private gOlcGecisMesgul As Boolean = False
    ''' <summary>
    ''' The candidate text and hit count start empty and at zero.
    ''' </summary>
    Private voltStableCandidate As String = ""
    Private voltStableHits As Integer = 0

    ' ===== X-RAY SHK VALUE'S =====
    Private gSHKVolt As String = "0.00 V"
    ''' <summary>
    ''' These values are kept as formatted text with the unit included, not as numbers.
    ''' </summary>
    Private gSHKAkim As String = "0.00 A"

    ' ===== CANLI AYAR DEĞİŞKENLERİ =====
    Friend gDiyotOffset As Integer = 0
    Friend gVoltOffset As Integer = 0
    ''' <summary>
    ''' The base value is 90 and the socket tolerance is 5. Both are Friend, so other classes can
    ''' change them while the form is running.
    ''' </summary>
    Friend gTabanX100 As Integer = 90
    Friend gSoketTolerans As Integer = 5
    Friend gKendiMenum As Boolean = False      ' Kendi menümü aç aktifse True
    Friend gKaydetModu As Boolean = False      ' Kaydet Modu - ölçülen değerlerden birini seçip kaydet
    ''' <summary>
    ''' Each entry is a whole string array. The list starts empty, not Nothing.
    ''' </summary>
    Friend gHataliPinler As New List(Of String())  ' Hatalı pinler

    ' ===== TEST SONUÇ SOCKET ADI (Loglama ve Auto Upload için) =====
    Friend gTestSoketAdi As String = ""
    Private gSelectedIphoneModel As String = "" ' Selected iPhone Model (Location Test)

    ' ===== Label2 Timer değişkenleri =====
    Private gLabel2Timer As Integer = -1        ' -1 = devre dışı
    ''' <summary>
    ''' DateTime.MinValue acts as the "not started" value, paired with -1 in gLabel2Timer.
    ''' </summary>
    Private gLabel2StartTime As DateTime = DateTime.MinValue  ' StandBy'ın başladığı an

    ' Overlay Form2
    Private overlayForm As Form2 = Nothing

    ' Çift tıklamayı önlemek için
    Private lastClickTime As DateTime = DateTime.MinValue

    ' Çerçeveler için kalemler
    Private penCerceve As New Pen(Tema.CerceveTuruncu, 2)
    ''' <summary>
    ''' Both pens are 2 pixels wide and built once, so paint code reuses them instead of creating
    ''' new ones on each paint.
    ''' </summary>
    Private penAqua As New Pen(Color.Aqua, 2)

    ' ===== YENİ TASARIM MENÜ: SEÇ =====
    Private gSecPanel As Panel = Nothing
    Private gSecList As ListBox = Nothing
    ''' <summary>
    ''' Uses the default string comparer, so keys are matched case-sensitively.
    ''' </summary>
    Private gSecItemProgramli As New Dictionary(Of String, Boolean)
    ''' <summary>
    ''' FromArgb with three arguments gives a fully opaque colour (alpha 255). ReadOnly fields can
    ''' be set only here or in the constructor.
    ''' </summary>
    Private ReadOnly renkSoketProgramli As Color = Color.FromArgb(20, 120, 40)  ' Koyu yeşil
    Private ReadOnly renkSoketProgramsiz As Color = Color.FromArgb(150, 140, 120)  ' Koyu Bej/Gri

    ' CIC Bar
    Private cicBarSegments As Panel() = Nothing
    ''' <summary>
    ''' The bar segments and container stay Nothing until built, so code that updates the bar must
    ''' check them first.
    ''' </summary>
    Private cicBarContainer As Panel = Nothing

    ' ===== iPhone IMG Viewer =====
    Private imgViewerUrl As String = ""           ' Seçili iPhone ImageView URL'si
    Private imgBuyukDegerLabel As Label = Nothing ' Büyük değer etiketi

    ' Bir önceki seçilen ana menü butonu
    Private gLastModelBtn As Button = Nothing
    ' Son kullanılan model butonlarının orijinal metinleri
    Private gLastModelItems As String() = Nothing
    ' ===== KENDİ MENÜM SİSTEMİ =====
    ' Kendi menüm dosyasının yolu
    Private gKendiMenumTxtPath As String = ""

    ' iPhone ImageView Viewer
    Private imgViewerIndex As Integer = 0
    ''' <summary>
    ''' All viewer parts start as Nothing and are expected to be created together before the viewer
    ''' is shown. imgViewerIndex starts at 0.
    ''' </summary>
    Private imgViewerFrame As Panel = Nothing       ' Ana çerçeve
    Private imgViewerPb As PictureBox = Nothing     ' Resim kutusu
    Private imgViewerPrev As Button = Nothing       ' Önceki buton
    Private imgViewerNext As Button = Nothing       ' Sonraki buton
    Private imgViewerClose As Button = Nothing      ' Kapat butonu
    Private imgViewerInfo As Label = Nothing        ' Bilgi etiketi
    Private imgViewerOlc As Button = Nothing        ' ÖLÇ Buton
    Private imgViewerBasaDon As Button = Nothing    ' BAŞA DÖN Buton
    Private imgViewerSonuc As Label = Nothing       ' Ölçülen değer gösterimi
    Private imgAutoTimer As Timer = Nothing         ' Kendiliğinden geçiş timer'ı

    ''' <summary>
    ''' Each entry is a string array. The list starts empty.
    ''' </summary>
    Private pinList As New List(Of String())
    Private gImgSoketAdi As String = ""

    ''' <summary>
    ''' Field initializers have already run when this body starts. The WithEvents control fields
    ''' stay Nothing until InitializeComponent assigns them, so no control can be touched before
    ''' that call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The debugger steps over this method instead of into it.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes sure MyBase.Dispose still runs if components.Dispose throws.
        Try
            ' When disposing is False the call comes from finalization, and managed objects such
            ' as the components container are left alone. AndAlso stops before Dispose is called
            ' on a Nothing reference.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
