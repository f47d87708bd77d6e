Public Class StartTests
    <Fact>
    Public Sub J1_StartShowsAmberMenuAndNoDevice()
        Ui.Run(Sub()
                   ' a fresh start without a device, whatever the tests before left
                   Environment.SetEnvironmentVariable("VOBOX_HID_IN", "")
                   WindowsApplication5.My.MyProject.Forms.Form1 = Nothing
                   Dim f = WindowsApplication5.My.MyProject.Forms.Form1
                   f.Show()
                   Ui.Pump(300)
                   Assert.True(f.Button1.Visible)
                   Assert.Equal("Cihaz yok!", f.Label2.Text)
                   ' the no-device text stands above the big reading that shares its place
                   Assert.True(f.Label2.Visible AndAlso f.Controls.GetChildIndex(f.Label2) < f.Controls.GetChildIndex(f.Label8))
               End Sub)
    End Sub
End Class
