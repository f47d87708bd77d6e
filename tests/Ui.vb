Imports System.Collections.Concurrent
Imports System.Reflection
Imports System.Threading

' Test helper: every test body runs on one STA thread, the program's UI thread (My.Forms
' default instances are per thread), and message boxes are answered and recorded.
Public Module Ui
    Private ReadOnly Isler As New BlockingCollection(Of Action)
    Private UiThread As Thread
    Public ReadOnly Mesajlar As New List(Of String)
    Public Cevap As DialogResult = DialogResult.No
    Private WithEvents KutuTimer As System.Windows.Forms.Timer

    Public Sub Run(body As Action)
        If UiThread Is Nothing Then
            UiThread = New Thread(AddressOf Dongu)
            UiThread.SetApartmentState(ApartmentState.STA)
            UiThread.IsBackground = True
            UiThread.Start()
            AddHandler AppDomain.CurrentDomain.DomainUnload, AddressOf Bitir
            AddHandler AppDomain.CurrentDomain.ProcessExit, AddressOf Bitir
        End If
        Dim hata As Exception = Nothing
        Using bitti As New ManualResetEventSlim()
            Isler.Add(Sub()
                          Try
                              body()
                          Catch ex As Exception
                              hata = ex
                          End Try
                          bitti.Set()
                      End Sub)
            If Not bitti.Wait(120000) Then Throw New TimeoutException("UI thread did not finish")
        End Using
        If hata IsNot Nothing Then Throw New Exception(hata.Message, hata)
    End Sub

    ' At the end of the run the UI thread closes its windows and ends, so the process can exit.
    Private Sub Bitir(sender As Object, e As EventArgs)
        If Isler.IsAddingCompleted Then Return
        Isler.Add(Sub()
                      KutuTimer.Stop()
                      For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                          f.Dispose()
                      Next
                  End Sub)
        Isler.CompleteAdding()
        UiThread.Join(10000)
    End Sub

    Private Sub Dongu()
        KutuTimer = New System.Windows.Forms.Timer With {.Interval = 50}
        KutuTimer.Start()
        For Each isl In Isler.GetConsumingEnumerable()
            isl()
            Application.DoEvents()
        Next
    End Sub

    ''' <summary>Pumps messages on the UI thread for the given time.</summary>
    Public Sub Pump(ms As Integer)
        Dim sw = Diagnostics.Stopwatch.StartNew()
        Do
            Application.DoEvents()
            Thread.Sleep(5)
        Loop While sw.ElapsedMilliseconds < ms
    End Sub

    ''' <summary>Pumps until the condition holds or the time runs out.</summary>
    Public Function PumpUntil(kosul As Func(Of Boolean), ms As Integer) As Boolean
        Dim sw = Diagnostics.Stopwatch.StartNew()
        Do
            Application.DoEvents()
            If kosul() Then Return True
            Thread.Sleep(5)
        Loop While sw.ElapsedMilliseconds < ms
        Return kosul()
    End Function

    ' Message boxes run a modal loop that still ticks this timer: record the text and answer.
    Private Sub KutuTimer_Tick(sender As Object, e As EventArgs) Handles KutuTimer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f.GetType().Name <> "MessageBoxForm" Then Continue For
            Dim alan = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            SyncLock Mesajlar
                Mesajlar.Add(If(alan IsNot Nothing, CStr(alan.GetValue(f)), f.Text))
            End SyncLock
            f.DialogResult = Cevap
        Next
    End Sub

    ''' <summary>Reads or calls a member of the program that is not public.</summary>
    Public Function Uye(o As Object, ad As String, ParamArray args() As Object) As Object
        Dim t As Type = If(TypeOf o Is Type, DirectCast(o, Type), o.GetType())
        Dim hedef As Object = If(TypeOf o Is Type, Nothing, o)
        Const B As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.FlattenHierarchy
        Do While t IsNot Nothing
            Dim m = t.GetMethods(B).FirstOrDefault(Function(x) x.Name = ad AndAlso x.GetParameters().Length = args.Length)
            If m IsNot Nothing Then Return m.Invoke(hedef, args)
            Dim p = t.GetProperty(ad, B)
            If p IsNot Nothing AndAlso args.Length = 0 Then Return p.GetValue(hedef)
            Dim f = t.GetField(ad, B)
            If f IsNot Nothing Then
                If args.Length = 1 Then f.SetValue(hedef, args(0)) : Return Nothing
                Return f.GetValue(hedef)
            End If
            t = t.BaseType
        Loop
        Throw New MissingMemberException(ad)
    End Function
End Module
