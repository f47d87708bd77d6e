' Stand-in for mcHID.dll (the Windows HID driver DLL) and for the meter itself (VID 1240, PID 32).
' The meter counts as attached while the file named by VOBOX_HID_IN exists; each line in it is one
' 16-byte input report as hex pairs, delivered in order. Every report the program writes is appended
' as one hex line to the file named by VOBOX_HID_OUT. It makes no readings of its own.
Public Module Surucu
    Public Const NOTIFY_PLUGGED As Integer = 1
    Public Const NOTIFY_UNPLUGGED As Integer = 2
    Public Const NOTIFY_CHANGED As Integer = 3
    Public Const NOTIFY_READ As Integer = 4

    Const CihazVID As Integer = 1240
    Const CihazPID As Integer = 32
    Const CihazHandle As Integer = 1
    Const GirisBoyu As Integer = 16
    Const CikisBoyu As Integer = 15

    Dim takili As Boolean
    Dim degisti As Boolean
    Dim okumaBildirimi As Boolean
    Dim okunanBayt As Long
    ReadOnly bekleyenler As New Queue(Of String)

    Public Function Connect() As Boolean
        takili = False : degisti = False : okumaBildirimi = False
        Return True
    End Function

    Public Function Disconnect() As Boolean
        takili = False
        Return True
    End Function

    ''' <summary>Next event for the host: takma/cikarma, then a change, then waiting reports while read notify is on; 0 when none.</summary>
    Public Function Olay(ByRef pHandle As Integer) As Integer
        pHandle = CihazHandle
        If degisti Then degisti = False : Return NOTIFY_CHANGED
        Dim dosya As String = Environment.GetEnvironmentVariable("VOBOX_HID_IN")
        Dim var As Boolean = dosya <> "" AndAlso File.Exists(dosya)
        If var <> takili Then
            takili = var : degisti = True : okumaBildirimi = False
            okunanBayt = 0 : bekleyenler.Clear()
            Return If(var, NOTIFY_PLUGGED, NOTIFY_UNPLUGGED)
        End If
        If Not takili OrElse Not okumaBildirimi Then Return 0
        If bekleyenler.Count = 0 Then SatirlariAl(dosya)
        If bekleyenler.Count > 0 Then Return NOTIFY_READ
        Return 0
    End Function

    ' Reads the complete lines added since the last look.
    Private Sub SatirlariAl(dosya As String)
        Try
            Using fs As New FileStream(dosya, FileMode.Open, FileAccess.Read, FileShare.ReadWrite Or FileShare.Delete)
                If fs.Length <= okunanBayt Then Return
                fs.Seek(okunanBayt, SeekOrigin.Begin)
                Dim veri(CInt(fs.Length - okunanBayt) - 1) As Byte
                Dim n As Integer = fs.Read(veri, 0, veri.Length)
                Dim bas As Integer = 0
                For i As Integer = 0 To n - 1
                    If veri(i) = 10 Then
                        bekleyenler.Enqueue(Text.Encoding.ASCII.GetString(veri, bas, i - bas))
                        bas = i + 1
                    End If
                Next
                okunanBayt += bas
            End Using
        Catch ex As IOException
        End Try
    End Sub

    Public Function GetHandle(ByVal pVendorID As Integer, ByVal pProductID As Integer) As Integer
        If takili AndAlso pVendorID = CihazVID AndAlso pProductID = CihazPID Then Return CihazHandle
        Return 0
    End Function

    Public Function GetVendorID(ByVal pHandle As Integer) As Integer
        Return If(pHandle = CihazHandle, CihazVID, 0)
    End Function

    Public Function GetProductID(ByVal pHandle As Integer) As Integer
        Return If(pHandle = CihazHandle, CihazPID, 0)
    End Function

    Public Sub SetReadNotify(ByVal pHandle As Integer, ByVal pValue As Boolean)
        If pHandle = CihazHandle AndAlso takili Then okumaBildirimi = pValue
    End Sub

    ''' <summary>Fills the whole 16-byte input report that pData starts.</summary>
    Public Function Read(ByVal pHandle As Integer, ByRef pData As Byte) As Boolean
        If pHandle <> CihazHandle OrElse Not takili OrElse bekleyenler.Count = 0 Then Return False
        Dim hex As String = bekleyenler.Dequeue().Replace(" ", "").Trim()
        If hex = "" Then Return False
        Dim rapor(GirisBoyu - 1) As Byte
        For i As Integer = 0 To Math.Min(GirisBoyu, hex.Length \ 2) - 1
            rapor(i) = Convert.ToByte(hex.Substring(i * 2, 2), 16)
        Next
        System.Runtime.CompilerServices.Unsafe.CopyBlock(pData, rapor(0), GirisBoyu)
        Return True
    End Function

    ''' <summary>Sends the 15-byte output report that pData starts: appended to VOBOX_HID_OUT as one hex line.</summary>
    Public Function WriteEx(ByVal pVendorID As Integer, ByVal pProductID As Integer, ByRef pData As Byte) As Boolean
        If GetHandle(pVendorID, pProductID) = 0 Then Return False
        Dim rapor(CikisBoyu - 1) As Byte
        System.Runtime.CompilerServices.Unsafe.CopyBlock(rapor(0), pData, CikisBoyu)
        Dim dosya As String = Environment.GetEnvironmentVariable("VOBOX_HID_OUT")
        If dosya <> "" Then File.AppendAllText(dosya, BitConverter.ToString(rapor).Replace("-", " ") & vbLf)
        Return True
    End Function
End Module
