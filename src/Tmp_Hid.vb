' GECICI: issue 3 yardimcisi gercek uyeleri yazinca bu dosyayi siler.
Module HIDDLLInterface
    Public Function ConnectToHID(f As Form) As Boolean
        Return False
    End Function
    Public Function DisconnectFromHID() As Boolean
        Return True
    End Function
    Public Function hidGetHandle(v As Integer, p As Integer) As Integer
        Return 0
    End Function
    Public Function hidGetVendorID(h As Integer) As Integer
        Return 0
    End Function
    Public Function hidGetProductID(h As Integer) As Integer
        Return 0
    End Function
    Public Function hidRead(h As Integer, ByRef b As Byte) As Boolean
        Return False
    End Function
    Public Function hidWriteEx(v As Integer, p As Integer, ByRef b As Byte) As Boolean
        Return False
    End Function
    Public Sub hidSetReadNotify(h As Integer, o As Boolean)
    End Sub
End Module
Partial Public Class Form1
    Private Sub BeginProg()
    End Sub
End Class
