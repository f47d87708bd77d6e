''' <summary>
''' Joins Form1 to the HID driver (mcHID.dll). The driver's events are fetched on the UI thread by a
''' timer and handed to the form: takma/cikarma, each followed by a change, and every waiting input
''' report while read notify is on.
''' </summary>
Module HIDDLLInterface
    Private hostForm As Form1
    Private WithEvents olayTimer As Timer

    Public Function ConnectToHID(ByVal pHostForm As Form1) As Boolean
        hostForm = pHostForm
        ConnectToHID = mcHID.Surucu.Connect()
        olayTimer = New Timer With {.Interval = 20}
        olayTimer.Start()
        ' Takili cihaz baglanirken bildirilir
        olayTimer_Tick(Nothing, Nothing)
    End Function

    Public Function DisconnectFromHID() As Boolean
        If olayTimer IsNot Nothing Then olayTimer.Stop()
        Return mcHID.Surucu.Disconnect()
    End Function

    Private Sub olayTimer_Tick(sender As Object, e As EventArgs) Handles olayTimer.Tick
        Dim pHandle As Integer
        Do
            Select Case mcHID.Surucu.Olay(pHandle)
                Case mcHID.Surucu.NOTIFY_PLUGGED : hostForm.OnPlugged(pHandle)
                Case mcHID.Surucu.NOTIFY_UNPLUGGED : hostForm.OnUnplugged(pHandle)
                Case mcHID.Surucu.NOTIFY_CHANGED : hostForm.OnChanged()
                Case mcHID.Surucu.NOTIFY_READ : hostForm.OnRead(pHandle)
                Case Else : Exit Do
            End Select
        Loop
    End Sub

    Public Function hidGetHandle(ByVal pVendorID As Integer, ByVal pProductID As Integer) As Integer
        Return mcHID.Surucu.GetHandle(pVendorID, pProductID)
    End Function

    Public Function hidGetVendorID(ByVal pHandle As Integer) As Integer
        Return mcHID.Surucu.GetVendorID(pHandle)
    End Function

    Public Function hidGetProductID(ByVal pHandle As Integer) As Integer
        Return mcHID.Surucu.GetProductID(pHandle)
    End Function

    Public Sub hidSetReadNotify(ByVal pHandle As Integer, ByVal pValue As Boolean)
        mcHID.Surucu.SetReadNotify(pHandle, pValue)
    End Sub

    ''' <summary>pData is the first byte of the report buffer: the driver fills the whole report.</summary>
    Public Function hidRead(ByVal pHandle As Integer, ByRef pData As Byte) As Boolean
        Return mcHID.Surucu.Read(pHandle, pData)
    End Function

    ''' <summary>pData is the first byte of the report buffer: the driver sends the whole report.</summary>
    Public Function hidWriteEx(ByVal pVendorID As Integer, ByVal pProductID As Integer, ByRef pData As Byte) As Boolean
        Return mcHID.Surucu.WriteEx(pVendorID, pProductID, pData)
    End Function
End Module
