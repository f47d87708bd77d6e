''' <summary>
''' Base of the PCB Atlas windows: a borderless form with its own title strip (title, close
''' button, drag to move) and IcerikAlani, the panel the forms fill. The strip is part of the
''' client area, so a form that sizes its content adds BaslikYuksekligi to its client height.
''' </summary>
Public Class FormOzel
    Inherits Form

    Public ReadOnly BaslikYuksekligi As Integer = 36
    Public IcerikAlani As Panel

    Private baslikSeridi As Panel
    Private lblBaslik As Label
    Private btnKapat As Label

    ' Surukleme: farenin basildigi nokta (ekran) ve o andaki form konumu
    Private surukleniyor As Boolean = False
    Private surukleBaslangicFare As Point
    Private surukleBaslangicForm As Point

    Public Sub New(baslik As String)
        Me.Text = baslik
        Me.FormBorderStyle = FormBorderStyle.None
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.BackColor = Tema.AmberSayfaZemin

        IcerikAlani = New Panel()
        IcerikAlani.Dock = DockStyle.Fill
        IcerikAlani.BackColor = Tema.AmberSayfaZemin
        Me.Controls.Add(IcerikAlani)

        baslikSeridi = New Panel()
        baslikSeridi.Dock = DockStyle.Top
        baslikSeridi.Height = BaslikYuksekligi
        baslikSeridi.BackColor = Tema.AmberPasifZemin
        Me.Controls.Add(baslikSeridi)
        ' The strip is docked first, so the content panel fills only what is left below it.
        IcerikAlani.BringToFront()

        btnKapat = New Label()
        btnKapat.Dock = DockStyle.Right
        btnKapat.Width = BaslikYuksekligi + 8
        btnKapat.Cursor = Cursors.Hand
        AddHandler btnKapat.Paint, AddressOf btnKapat_Paint
        AddHandler btnKapat.Click, Sub() Me.Close()
        baslikSeridi.Controls.Add(btnKapat)

        lblBaslik = New Label()
        lblBaslik.Dock = DockStyle.Fill
        lblBaslik.Text = baslik
        lblBaslik.Font = Tema.YaziBaslik
        lblBaslik.ForeColor = Tema.AmberPasifYazi
        lblBaslik.TextAlign = ContentAlignment.MiddleLeft
        lblBaslik.Padding = New Padding(12, 0, 0, 0)
        baslikSeridi.Controls.Add(lblBaslik)
        lblBaslik.BringToFront()

        ' The title label covers most of the strip, so both move the window.
        For Each c As Control In New Control() {baslikSeridi, lblBaslik}
            AddHandler c.MouseDown, AddressOf Baslik_MouseDown
            AddHandler c.MouseMove, AddressOf Baslik_MouseMove
            AddHandler c.MouseUp, Sub() surukleniyor = False
        Next
    End Sub

    Public Sub BaslikRenkleriniAyarla(arka As Color, yazi As Color)
        baslikSeridi.BackColor = arka
        lblBaslik.ForeColor = yazi
        btnKapat.ForeColor = yazi
        btnKapat.Invalidate()
    End Sub

    Private Sub Baslik_MouseDown(sender As Object, e As MouseEventArgs)
        If e.Button <> MouseButtons.Left Then Return
        surukleniyor = True
        surukleBaslangicFare = Cursor.Position
        surukleBaslangicForm = Me.Location
    End Sub

    Private Sub Baslik_MouseMove(sender As Object, e As MouseEventArgs)
        If Not surukleniyor Then Return
        ' Screen coordinates, because the strip moves with the form during the drag.
        Me.Location = New Point(surukleBaslangicForm.X + Cursor.Position.X - surukleBaslangicFare.X,
                                surukleBaslangicForm.Y + Cursor.Position.Y - surukleBaslangicFare.Y)
    End Sub

    Private Sub btnKapat_Paint(sender As Object, e As PaintEventArgs)
        ' Kapat isareti: 12 px'lik carpi, seridin ortasinda
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        Dim cx As Integer = btnKapat.Width \ 2
        Dim cy As Integer = btnKapat.Height \ 2
        Using kalem As New Pen(btnKapat.ForeColor, 2.2F)
            e.Graphics.DrawLine(kalem, cx - 6, cy - 6, cx + 6, cy + 6)
            e.Graphics.DrawLine(kalem, cx - 6, cy + 6, cx + 6, cy - 6)
        End Using
    End Sub

    ''' <summary>
    ''' Draws the 60 px arrow that marks the current test point, its tip at (x, y). "asagi" points
    ''' down from above the point, "yukari" up from below it, "sag" right from its left.
    ''' </summary>
    Public Sub OkCiz(g As Graphics, x As Integer, y As Integer, yon As String)
        ' The arrow is laid out pointing right with its tip at the origin, then turned.
        Dim uzunluk As Single = 60, govde As Single = 5, basUzunluk As Single = 22, basGenislik As Single = 13
        Dim noktalar() As PointF = {
            New PointF(0, 0),
            New PointF(-basUzunluk, -basGenislik),
            New PointF(-basUzunluk, -govde),
            New PointF(-uzunluk, -govde),
            New PointF(-uzunluk, govde),
            New PointF(-basUzunluk, govde),
            New PointF(-basUzunluk, basGenislik)
        }
        Dim aci As Single = 0
        If yon = "asagi" Then aci = 90
        If yon = "yukari" Then aci = -90
        Dim durum = g.Save()
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        g.TranslateTransform(x, y)
        g.RotateTransform(aci)
        Using dolgu As New SolidBrush(Tema.AmberEkranYazi)
            g.FillPolygon(dolgu, noktalar)
        End Using
        Using kenar As New Pen(Tema.AmberAktifYazi, 2.0F)
            g.DrawPolygon(kenar, noktalar)
        End Using
        g.Restore(durum)
    End Sub

    ''' <summary>
    ''' Splits a pinler.txt line (Ad~Deger~Tip-X-Y-W-H) on '-' from the first '-' after the last
    ''' '~' on, so a minus in the value, as in "TP1~-12~1-10-10-28-28", stays in the first field.
    ''' </summary>
    Protected Shared Function PinSatiriBol(satir As String) As String()
        Dim ayrac As Integer = satir.IndexOf("-"c, Math.Max(0, satir.LastIndexOf("~"c)))
        If ayrac < 0 Then Return {satir}
        Return {satir.Substring(0, ayrac)}.Concat(satir.Substring(ayrac + 1).Split("-"c)).ToArray()
    End Function
End Class
