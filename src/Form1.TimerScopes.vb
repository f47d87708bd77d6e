' Holds the state objects behind Form1's one-shot Windows Forms timers and its image viewer
' window. Each scope class keeps a reference to the main form and the timer it owns. Its Tick
' handler stops and disposes that timer before doing its one action, so each timer fires once. The
' finish scopes chain two steps: on the sound tick they play an end sound when gSound is set, then
' start a 900 ms timer whose tick calls GosterRapor. ViewerScope links a viewer form and its Form2
' overlay to Form1's viewer controls, copying image, Olc button look and Prev/Next enable state
' back after each navigation.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Partial Friend Class MeasuredCorrectFinish
        ''' <summary>
        ''' Form whose GosterRapor the nested ReportOnceState reaches through its Scope field.
        ''' </summary>
        Public MainForm As Form1

        Partial Friend Class ReportOnceState
            ''' <summary>
            ''' Must be assigned before the timer starts, since the tick handler stops and disposes
            ''' it without a null check.
            ''' </summary>
            Public ReportTimer As Timer
            Public Scope As MeasuredCorrectFinish

            ''' <summary>
            ''' One-shot tick. The timer is stopped and disposed before the report is shown, so
            ''' GosterRapor runs once per timer.
            ''' </summary>
            Public Sub OnReportTimerTick(sender As Object, e As EventArgs)
                ReportTimer.Stop()
                ReportTimer.Dispose()
                Scope.MainForm.GosterRapor()
            End Sub
        End Class
    End Class

    ''' <summary>
    ''' Ondalikli okuma (Timer1_Tick): tam kisim caldiktan sonra ilk zamanlayici nokta sesini, ikinci
    ''' zamanlayici ondalik kismin dort haneli WAV'ini calar. Her zamanlayici bir kez tetiklenir.
    ''' </summary>
    Friend Class PinSoundSequence
        Public Owner As Form1
        ''' <summary>
        ''' Value spoken after the point, formatted with at least four digits: 25 plays 0025.wav,
        ''' while 12345 stays 12345.wav because the format pads but never truncates.
        ''' </summary>
        Public DecimalValue As Long
        ''' <summary>
        ''' Number of zero sounds the second timer plays before the decimal value; it counts down by
        ''' one per tick.
        ''' </summary>
        Public LeadingZeros As Integer
        ''' <summary>
        ''' File name without folder or extension, looked up in the mp3 folder under the startup
        ''' path.
        ''' </summary>
        Public PointSound As String
        Public FirstTimer As Timer
        Public SecondTimer As Timer

        ''' <summary>
        ''' Stores only the owner; the caller sets the value, zero count, sound name and both timers
        ''' before starting them.
        ''' </summary>
        Public Sub New(ByVal owner As Form1)
            Me.Owner = owner
        End Sub

        ''' <summary>
        ''' One shot: the timer is gone before the point sound plays, and with gSound off nothing is
        ''' heard.
        ''' </summary>
        Public Sub FirstTimer_Tick(sender As Object, e As EventArgs)
            FirstTimer.Stop()
            FirstTimer.Dispose()
            If Owner.gSound Then Owner.SafePlay(Application.StartupPath & "\mp3\" & PointSound & ".wav")
        End Sub

        Public Sub SecondTimer_Tick(sender As Object, e As EventArgs)
            ' Each zero before the decimal number plays on a tick of its own, 450 ms apart.
            If LeadingZeros > 0 Then
                LeadingZeros -= 1
                ' The zero's file name depends only on gLang.
                If Owner.gSound Then Owner.SafePlay(Application.StartupPath & "\mp3\" & IIf(Owner.gLang, "0000", "2000") & ".wav")
                ' Set on every zero tick, so the gaps after the first tick are 450 ms whatever
                ' interval the caller started with.
                SecondTimer.Interval = 450
                Exit Sub
            End If
            ' Reached once the count is zero or below; stopping here ends the sequence.
            SecondTimer.Stop()
            SecondTimer.Dispose()
            If Owner.gSound Then Owner.SafePlay(Application.StartupPath & "\mp3\" & Format(DecimalValue, "0000") & ".wav")
        End Sub
    End Class

    ''' <summary>
    ''' Delays a call to Form1.ImgLoad by the caller's interval, then throws the timer away.
    ''' </summary>
    Friend Class ImgLoadOnceScope
        Public ImgLoadTimer As Timer
        Public MainForm As Form1

        Public Sub OnImgLoadTimerTick(sender As Object, e As EventArgs)
            ImgLoadTimer.Stop()
            ImgLoadTimer.Dispose()
            MainForm.ImgLoad()
        End Sub
    End Class

    ''' <summary>
    ''' Ends a measurement by playing the end sound, then showing the report 900 ms later through a
    ''' second timer.
    ''' </summary>
    Friend Class MeasuredWrongFinish
        Public SoundTimer As Timer
        Public MainForm As Form1

        Public Sub OnSoundTimerTick(sender As Object, e As EventArgs)
            ' Each tick makes a fresh state, so every report timer has its own holder and handler.
            Dim state As New SoundReportState()
            state.Scope = Me
            ' Stopping before playing keeps this a single shot.
            SoundTimer.Stop()
            SoundTimer.Dispose()
            If MainForm.gSound Then
                ' Plays son.wav when gLang is set, otherwise enson.wav.
                MainForm.SafePlay(Application.StartupPath & "\mp3\" & IIf(MainForm.gLang, "son", "enson") & ".wav")
            End If
            state.ReportTimer = New Timer()
            ' The report appears 900 ms after the end sound starts, whether or not a sound was
            ' played.
            state.ReportTimer.Interval = 900
            ' The handler is an instance method of the state, which keeps state and timer
            ' reachable until the tick disposes the timer.
            AddHandler state.ReportTimer.Tick, AddressOf state.OnReportTimerTick
            state.ReportTimer.Start()
        End Sub

        ''' <summary>
        ''' Holder for the report timer; its tick runs GosterRapor once, in the same way as
        ''' ReportOnceState.
        ''' </summary>
        Friend Class SoundReportState
            Public ReportTimer As Timer
            Public Scope As MeasuredWrongFinish

            Public Sub OnReportTimerTick(sender As Object, e As EventArgs)
                ReportTimer.Stop()
                ReportTimer.Dispose()
                Scope.MainForm.GosterRapor()
            End Sub
        End Class
    End Class

    ''' <summary>
    ''' Same one-shot ImgLoad call as ImgLoadOnceScope.
    ''' </summary>
    Friend Class ContinuityCorrectAdvance
        Public ImgLoadTimer As Timer
        Public MainForm As Form1

        Public Sub OnImgLoadTimerTick(sender As Object, e As EventArgs)
            ImgLoadTimer.Stop()
            ImgLoadTimer.Dispose()
            MainForm.ImgLoad()
        End Sub
    End Class

    ''' <summary>
    ''' Same end-sound-then-report chain as MeasuredWrongFinish, with its own nested state type.
    ''' </summary>
    Friend Class ContinuityCorrectFinish
        Public SoundTimer As Timer
        Public MainForm As Form1

        Public Sub OnSoundTimerTick(sender As Object, e As EventArgs)
            Dim state As New SoundReportDelayState()
            state.Scope = Me
            SoundTimer.Stop()
            SoundTimer.Dispose()
            If MainForm.gSound Then
                MainForm.SafePlay(Application.StartupPath & "\mp3\" & IIf(MainForm.gLang, "son", "enson") & ".wav")
            End If
            state.ReportTimer = New Timer()
            state.ReportTimer.Interval = 900
            AddHandler state.ReportTimer.Tick, AddressOf state.OnReportTimerTick
            state.ReportTimer.Start()
        End Sub

        ''' <summary>
        ''' Report holder for this scope; the tick disposes the timer and then calls GosterRapor.
        ''' </summary>
        Friend Class SoundReportDelayState
            Public ReportTimer As Timer
            Public Scope As ContinuityCorrectFinish

            Public Sub OnReportTimerTick(sender As Object, e As EventArgs)
                ReportTimer.Stop()
                ReportTimer.Dispose()
                Scope.MainForm.GosterRapor()
            End Sub
        End Class
    End Class

    ''' <summary>
    ''' Same one-shot ImgLoad call as ImgLoadOnceScope.
    ''' </summary>
    Friend Class ContinuityWrongAdvance
        Public ImgLoadTimer As Timer
        Public MainForm As Form1

        Public Sub OnImgLoadTimerTick(sender As Object, e As EventArgs)
            ImgLoadTimer.Stop()
            ImgLoadTimer.Dispose()
            MainForm.ImgLoad()
        End Sub
    End Class

    ''' <summary>
    ''' Same end-sound-then-report chain as MeasuredWrongFinish.
    ''' </summary>
    Friend Class ContinuityWrongFinish
        Public SoundTimer As Timer
        Public MainForm As Form1

        Public Sub OnSoundTimerTick(sender As Object, e As EventArgs)
            Dim state As New SoundReportWaitState()
            state.Scope = Me
            SoundTimer.Stop()
            SoundTimer.Dispose()
            If MainForm.gSound Then
                MainForm.SafePlay(Application.StartupPath & "\mp3\" & IIf(MainForm.gLang, "son", "enson") & ".wav")
            End If
            state.ReportTimer = New Timer()
            state.ReportTimer.Interval = 900
            AddHandler state.ReportTimer.Tick, AddressOf state.OnReportTimerTick
            state.ReportTimer.Start()
        End Sub

        Friend Class SoundReportWaitState
            Public ReportTimer As Timer
            Public Scope As ContinuityWrongFinish

            Public Sub OnReportTimerTick(sender As Object, e As EventArgs)
                ReportTimer.Stop()
                ReportTimer.Dispose()
                Scope.MainForm.GosterRapor()
            End Sub
        End Class
    End Class

    ''' <summary>
    ''' Same one-shot ImgLoad call as ImgLoadOnceScope.
    ''' </summary>
    Friend Class DefaultWrongAdvance
        Public ImgLoadTimer As Timer
        Public MainForm As Form1

        Public Sub OnImgLoadTimerTick(sender As Object, e As EventArgs)
            ImgLoadTimer.Stop()
            ImgLoadTimer.Dispose()
            MainForm.ImgLoad()
        End Sub
    End Class

    ''' <summary>
    ''' Same end-sound-then-report chain as MeasuredWrongFinish.
    ''' </summary>
    Friend Class DefaultWrongFinish
        Public SoundTimer As Timer
        Public MainForm As Form1

        Public Sub OnSoundTimerTick(sender As Object, e As EventArgs)
            Dim state As New SoundReportPauseState()
            state.Scope = Me
            SoundTimer.Stop()
            SoundTimer.Dispose()
            If MainForm.gSound Then
                MainForm.SafePlay(Application.StartupPath & "\mp3\" & IIf(MainForm.gLang, "son", "enson") & ".wav")
            End If
            state.ReportTimer = New Timer()
            state.ReportTimer.Interval = 900
            AddHandler state.ReportTimer.Tick, AddressOf state.OnReportTimerTick
            state.ReportTimer.Start()
        End Sub

        Friend Class SoundReportPauseState
            Public ReportTimer As Timer
            Public Scope As DefaultWrongFinish

            Public Sub OnReportTimerTick(sender As Object, e As EventArgs)
                ReportTimer.Stop()
                ReportTimer.Dispose()
                Scope.MainForm.GosterRapor()
            End Sub
        End Class
    End Class

    ''' <summary>
    ''' Same one-shot ImgLoad call as ImgLoadOnceScope.
    ''' </summary>
    Friend Class ImgLoadLaterScope
        Public ImgLoadTimer As Timer
        Public MainForm As Form1

        Public Sub OnImgLoadTimerTick(sender As Object, e As EventArgs)
            ImgLoadTimer.Stop()
            ImgLoadTimer.Dispose()
            MainForm.ImgLoad()
        End Sub
    End Class

    ''' <summary>
    ''' Same end-sound-then-report chain as MeasuredWrongFinish.
    ''' </summary>
    Friend Class SoundReportLaterScope
        Public SoundTimer As Timer
        Public MainForm As Form1

        Public Sub OnSoundTimerTick(sender As Object, e As EventArgs)
            Dim state As New SoundReportLaterState()
            state.Scope = Me
            SoundTimer.Stop()
            SoundTimer.Dispose()
            If MainForm.gSound Then
                MainForm.SafePlay(Application.StartupPath & "\mp3\" & IIf(MainForm.gLang, "son", "enson") & ".wav")
            End If
            state.ReportTimer = New Timer()
            state.ReportTimer.Interval = 900
            AddHandler state.ReportTimer.Tick, AddressOf state.OnReportTimerTick
            state.ReportTimer.Start()
        End Sub

        Friend Class SoundReportLaterState
            Public ReportTimer As Timer
            Public Scope As SoundReportLaterScope

            Public Sub OnReportTimerTick(sender As Object, e As EventArgs)
                ReportTimer.Stop()
                ReportTimer.Dispose()
                Scope.MainForm.GosterRapor()
            End Sub
        End Class
    End Class

    ''' <summary>
    ''' Same one-shot ImgLoad call as ImgLoadOnceScope.
    ''' </summary>
    Friend Class ImgLoadHoldScope
        Public ImgLoadTimer As Timer
        Public MainForm As Form1

        Public Sub OnImgLoadTimerTick(sender As Object, e As EventArgs)
            ImgLoadTimer.Stop()
            ImgLoadTimer.Dispose()
            MainForm.ImgLoad()
        End Sub
    End Class

    ''' <summary>
    ''' Same end-sound-then-report chain as MeasuredWrongFinish.
    ''' </summary>
    Friend Class SoundReportHoldScope
        Public SoundTimer As Timer
        Public MainForm As Form1

        Public Sub OnSoundTimerTick(sender As Object, e As EventArgs)
            Dim state As New SoundReportHoldState()
            state.Scope = Me
            SoundTimer.Stop()
            SoundTimer.Dispose()
            If MainForm.gSound Then
                MainForm.SafePlay(Application.StartupPath & "\mp3\" & IIf(MainForm.gLang, "son", "enson") & ".wav")
            End If
            state.ReportTimer = New Timer()
            state.ReportTimer.Interval = 900
            AddHandler state.ReportTimer.Tick, AddressOf state.OnReportTimerTick
            state.ReportTimer.Start()
        End Sub

        Friend Class SoundReportHoldState
            Public ReportTimer As Timer
            Public Scope As SoundReportHoldScope

            Public Sub OnReportTimerTick(sender As Object, e As EventArgs)
                ReportTimer.Stop()
                ReportTimer.Dispose()
                Scope.MainForm.GosterRapor()
            End Sub
        End Class
    End Class

    ''' <summary>
    ''' Binds a click handler to closing one given form.
    ''' </summary>
    Friend Class CloseFormScope
        Public TargetForm As Form

        Public Sub OnCloseClicked(s As Object, ev As EventArgs)
            TargetForm.Close()
        End Sub
    End Class

    ''' <summary>
    ''' The viewer's controls plus Form1's viewer state; the handlers copy Form1's state into the
    ''' viewer, as Form1's buttons hold the real logic.
    ''' </summary>
    Friend Class ViewerScope
        Public NextButton As Button
        Public OlcButton As Button
        Public PrevButton As Button
        Public ViewerForm As Form
        ''' <summary>
        ''' Viewer size in pixels, used with ViewerWidth to keep the overlay inside the viewer.
        ''' </summary>
        Public ViewerHeight As Integer
        Public OverlayForm As Form2
        Public ViewerPicture As PictureBox
        ''' <summary>
        ''' Stopped and disposed both when the overlay is gone and when the viewer closes.
        ''' </summary>
        Public SyncTimer As Timer
        Public CloseTimer As Timer
        Public ViewerWidth As Integer
        Public MainForm As Form1

        Public Sub SyncViewerImage(sender As Object, e As EventArgs)
            ' Assigns only when Form1 has an image and it is a different object, so an unchanged
            ' image is not set again.
            If MainForm.imgViewerPb IsNot Nothing AndAlso MainForm.imgViewerPb.Image IsNot Nothing AndAlso ViewerPicture.Image IsNot MainForm.imgViewerPb.Image Then
                ViewerPicture.Image = MainForm.imgViewerPb.Image
            End If
        End Sub

        ''' <summary>
        ''' FormClosed handler: the close timer must not tick after its form is gone.
        ''' </summary>
        Public Sub StopCloseTimer(s As Object, ev2 As FormClosedEventArgs)
            CloseTimer.Stop()
            CloseTimer.Dispose()
        End Sub

        ''' <summary>
        ''' Form1 moves back first; after 300 ms the viewer copies the new image and button states.
        ''' </summary>
        Public Sub OnPrevButtonClick(s As Object, ev As EventArgs)
            Dim state As New PrevTimerState()
            state.Scope = Me
            MainForm.ImgPrev_Click(s, ev)
            state.PrevTimer = New Timer()
            state.PrevTimer.Interval = 300
            AddHandler state.PrevTimer.Tick, AddressOf state.OnPrevTimerTick
            state.PrevTimer.Start()
        End Sub

        Public Sub OnNextButtonClick(s As Object, ev As EventArgs)
            MainForm.ImgNext_Click(s, ev)
            ' A missing Form1 picture box after advancing closes the viewer instead of scheduling
            ' a refresh.
            If MainForm.imgViewerPb Is Nothing Then
                ViewerForm.Close()
            Else
                Dim state As New NextTimerState()
                state.Scope = Me
                state.NextTimer = New Timer()
                state.NextTimer.Interval = 300
                AddHandler state.NextTimer.Tick, AddressOf state.OnNextTimerTick
                state.NextTimer.Start()
            End If
        End Sub

        ''' <summary>
        ''' Copied at once with no timer, because ImgOlc_Click has already updated imgViewerOlc when
        ''' it returns.
        ''' </summary>
        Public Sub OnOlcButtonClick(s As Object, ev As EventArgs)
            MainForm.ImgOlc_Click(s, ev)
            OlcButton.Text = MainForm.imgViewerOlc.Text
            OlcButton.BackColor = MainForm.imgViewerOlc.BackColor
        End Sub

        Public Sub ShowOverlay(s As Object, ev As EventArgs)
            Try
                ' Shows the overlay owned by the viewer only if it exists, is not disposed and is
                ' hidden; any exception is swallowed and the overlay stays as it was.
                If OverlayForm IsNot Nothing AndAlso Not OverlayForm.IsDisposed AndAlso Not OverlayForm.Visible Then
                    OverlayForm.Show(ViewerForm)
                End If
            Catch ex As Exception
            End Try
        End Sub

        Public Sub SyncOverlayPosition(s As Object, ev As EventArgs)
            ' Once the overlay is gone, the timer stops itself so this handler ends.
            If OverlayForm Is Nothing OrElse OverlayForm.IsDisposed Then
                SyncTimer.Stop()
                SyncTimer.Dispose()
            Else
                ' Overlay text is refreshed from Label8 (value) and Label6 (unit) on every tick.
                OverlayForm.UpdateDisplay(MainForm.Label8.Text, MainForm.Label6.Text)
                Dim origin As Point = ViewerForm.PointToScreen(Point.Empty)
                Dim maxX, maxY As Integer
                Dim minX As Integer = origin.X
                Dim minY As Integer = origin.Y
                ' Clamps the overlay inside the viewer. With origin (100, 50), width 840 and
                ' height 370, maxX = 620 and maxY = 290, so an overlay at (700, 10) moves to (620,
                ' 50).
                maxX = origin.X + ViewerWidth - 320
                maxY = origin.Y + ViewerHeight - 40 - 90
                ' If the viewer is narrower than 320, maxX falls below minX and Math.Max pins the
                ' overlay to the left edge.
                Dim newX As Integer = Math.Max(minX, Math.Min(OverlayForm.Left, maxX))
                Dim newY As Integer = Math.Max(minY, Math.Min(OverlayForm.Top, maxY))
                ' The location is written only when it changed, so a still overlay is not moved
                ' every tick.
                If OverlayForm.Left <> newX OrElse OverlayForm.Top <> newY Then
                    OverlayForm.Location = New Point(newX, newY)
                End If
            End If
        End Sub

        Public Sub HandleViewerClosed(s As Object, ev As FormClosedEventArgs)
            SyncTimer.Stop()
            SyncTimer.Dispose()
            ' The overlay is closed with the viewer so it does not float on alone.
            If OverlayForm IsNot Nothing AndAlso Not OverlayForm.IsDisposed Then
                OverlayForm.Close()
            End If
        End Sub

        Friend Class PrevTimerState
            Public PrevTimer As Timer
            Public Scope As ViewerScope

            ''' <summary>
            ''' Runs 300 ms after the Prev click; if Form1 has no image, the viewer keeps its
            ''' current picture.
            ''' </summary>
            Public Sub OnPrevTimerTick(sender As Object, e As EventArgs)
                PrevTimer.Stop()
                PrevTimer.Dispose()
                If Scope.MainForm.imgViewerPb IsNot Nothing AndAlso Scope.MainForm.imgViewerPb.Image IsNot Nothing Then
                    Scope.ViewerPicture.Image = Scope.MainForm.imgViewerPb.Image
                End If
                Scope.OlcButton.Text = Scope.MainForm.imgViewerOlc.Text
                Scope.OlcButton.BackColor = Scope.MainForm.imgViewerOlc.BackColor
                ' Only Prev's enabled state is copied here.
                Scope.PrevButton.Enabled = Scope.MainForm.imgViewerPrev.Enabled
            End Sub
        End Class

        Friend Class NextTimerState
            Public NextTimer As Timer
            Public Scope As ViewerScope

            ''' <summary>
            ''' Same steps as PrevTimerState, and the Next button's enabled state is refreshed too.
            ''' </summary>
            Public Sub OnNextTimerTick(sender As Object, e As EventArgs)
                NextTimer.Stop()
                NextTimer.Dispose()
                If Scope.MainForm.imgViewerPb IsNot Nothing AndAlso Scope.MainForm.imgViewerPb.Image IsNot Nothing Then
                    Scope.ViewerPicture.Image = Scope.MainForm.imgViewerPb.Image
                End If
                Scope.OlcButton.Text = Scope.MainForm.imgViewerOlc.Text
                Scope.OlcButton.BackColor = Scope.MainForm.imgViewerOlc.BackColor
                Scope.PrevButton.Enabled = Scope.MainForm.imgViewerPrev.Enabled
                Scope.NextButton.Enabled = Scope.MainForm.imgViewerNext.Enabled
            End Sub
        End Class
    End Class

    ''' <summary>
    ''' Parameterless delegate for an Olc-button-pressed event.
    ''' </summary>
    Public Delegate Sub OlcButonBasildiEventHandler()

End Class
