' Provides the shared WinForms look: read-only colors and fonts, a rounded-rectangle path builder,
' owner-drawn buttons, flat-button styling, icon bitmaps drawn in code, and an image loader.
' AmberButonKur stores each button's icon and corner radius in its Tag and hooks Paint, and
' AmberButon_Paint reads them back and shapes the body with YuvarlakDikdortgen. The icon functions
' draw on a 24-unit grid scaled to the requested pixel size. Colors and fonts are single
' module-wide instances, so disposing a font would break every control that uses it.
Imports System.Drawing.Drawing2D

Module Tema

#Region "Tema Renkleri"
    ' Arka plan
    Public ReadOnly ArkaPlan As Color = Color.FromArgb(24, 26, 30)
    Public ReadOnly Panel As Color = Color.FromArgb(32, 35, 40)
    Public ReadOnly PanelHover As Color = Color.FromArgb(42, 46, 52)

    ' Turkuaz vurgu rengi
    Public ReadOnly Vurgu As Color = Color.FromArgb(0, 200, 210)
    Public ReadOnly VurguKoyu As Color = Color.FromArgb(0, 150, 160)

    ' Metin renkleri
    Public ReadOnly MetinAna As Color = Color.FromArgb(230, 232, 235)
    Public ReadOnly MetinSoluk As Color = Color.FromArgb(140, 145, 150)

    ' Hata rengi
    Public ReadOnly Tehlike As Color = Color.FromArgb(210, 70, 70)

    ' Kenarlik renkleri
    Public ReadOnly Kenarlik As Color = Color.FromArgb(55, 59, 66)

    ' Cerceve turuncusu
    Public ReadOnly CerceveTuruncu As Color = Color.FromArgb(250, 190, 140)

    ' Nötr "kirli beyaz" renk
    Public ReadOnly KirliBeyaz As Color = Color.FromArgb(232, 234, 238)

    ''' <summary>
    ''' AmberSayfaZemin is the background the amber button painter uses when a button has no parent.
    ''' </summary>
    Public ReadOnly AmberSayfaZemin As Color = Color.FromArgb(26, 24, 20)
    Public ReadOnly AmberEkranZemin As Color = Color.FromArgb(16, 14, 10)
    Public ReadOnly AmberEkranCerceve As Color = Color.FromArgb(138, 109, 47)
    Public ReadOnly AmberEkranYazi As Color = Color.FromArgb(255, 176, 32)
    Public ReadOnly AmberEkranAltYazi As Color = Color.FromArgb(200, 155, 74)
    Public ReadOnly AmberAktifZemin As Color = Color.FromArgb(214, 138, 46)
    Public ReadOnly AmberAktifYazi As Color = Color.FromArgb(26, 20, 10)
    Public ReadOnly AmberLed As Color = Color.FromArgb(255, 239, 194)
    Public ReadOnly AmberPasifZemin As Color = Color.FromArgb(224, 216, 196)
    Public ReadOnly AmberPasifKenarlik As Color = Color.FromArgb(70, 65, 53)
    Public ReadOnly AmberPasifYazi As Color = Color.FromArgb(40, 34, 22)
    Public ReadOnly AmberIkonPasif As Color = Color.FromArgb(184, 178, 160)
    Public ReadOnly AmberBaglantiYesil As Color = Color.FromArgb(76, 175, 80)

#End Region

#Region "Tipografi"
    ''' <summary>
    ''' These fonts are created once when the module initializes and are shared; YaziButon is what
    ''' UygulaFlatButon assigns to buttons.
    ''' </summary>
    Public ReadOnly YaziBaslik As New Font("Segoe UI", 11, FontStyle.Bold)
    Public ReadOnly YaziNormal As New Font("Segoe UI", 9.5, FontStyle.Regular)
    Public ReadOnly YaziKucuk As New Font("Segoe UI", 8, FontStyle.Regular)
    Public ReadOnly YaziButon As New Font("Segoe UI", 9.5, FontStyle.Bold)
#End Region

    ' Yuvarlatilmis dikdortgen path olusturur
    Public Function YuvarlakDikdortgen(alan As Rectangle, yaricap As Integer) As GraphicsPath
        ' Each corner is a quarter circle inside a d by d box. For example, a 100x40 area with
        ' radius 12 gives d=24, with arcs at (0,0), (76,0), (76,16) and (0,16). GraphicsPath links
        ' consecutive arcs with straight edges, and CloseFigure joins the last arc back to the
        ' first. The caller owns the returned path and must dispose it.
        Dim yol As New GraphicsPath()
        Dim d As Integer = yaricap * 2
        yol.AddArc(alan.X, alan.Y, d, d, 180, 90)
        yol.AddArc(alan.Right - d, alan.Y, d, d, 270, 90)
        yol.AddArc(alan.Right - d, alan.Bottom - d, d, d, 0, 90)
        yol.AddArc(alan.X, alan.Bottom - d, d, d, 90, 90)
        yol.CloseFigure()
        Return yol
    End Function

#Region "Amber Button Kur"
    ''' <summary>
    ''' Per-button paint settings are carried in Button.Tag. The defaults here match AmberButonKur's
    ''' optional parameters, so a fallback instance paints like a default setup.
    ''' </summary>
    Public Class AmberButonVerisi
        Public Ikon As Image = Nothing
        Public KoseYaricap As Integer = 12
    End Class

    Public Sub AmberButonKur(btn As Button, Optional koseYaricap As Integer = 12, Optional ikon As Image = Nothing)
        btn.FlatStyle = FlatStyle.Flat
        btn.FlatAppearance.BorderSize = 0
        btn.UseVisualStyleBackColor = False
        btn.TextAlign = ContentAlignment.MiddleCenter

        ' An existing Tag is kept. Only an AmberButonVerisi Tag is updated; a button whose Tag
        ' holds another object is painted with default settings.
        btn.Tag = If(btn.Tag, New AmberButonVerisi())
        If TypeOf btn.Tag Is AmberButonVerisi Then
            DirectCast(btn.Tag, AmberButonVerisi).Ikon = ikon
            DirectCast(btn.Tag, AmberButonVerisi).KoseYaricap = koseYaricap
        End If

        ' Removing the handler first keeps repeated setup calls from attaching it twice.
        ' RemoveHandler does nothing when the handler is not attached.
        RemoveHandler btn.Paint, AddressOf AmberButon_Paint
        AddHandler btn.Paint, AddressOf AmberButon_Paint
    End Sub

    Private Sub AmberButon_Paint(sender As Object, e As PaintEventArgs)
        Dim btn = DirectCast(sender, Button)
        ' Without stored settings, a fresh default instance is used on every paint.
        Dim veri As AmberButonVerisi = If(TypeOf btn.Tag Is AmberButonVerisi, DirectCast(btn.Tag, AmberButonVerisi), New AmberButonVerisi())

        e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
        e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit

        ' Filling the whole client area with the parent's color makes the corners outside the
        ' rounded body blend into the parent.
        Dim ebeveynArka = If(btn.Parent IsNot Nothing, btn.Parent.BackColor, AmberSayfaZemin)
        Using arkaPlan As New SolidBrush(ebeveynArka)
            e.Graphics.FillRectangle(arkaPlan, New Rectangle(0, 0, btn.Width, btn.Height))
        End Using

        ' Shrinking by one pixel keeps the path's right and bottom edges inside the client area,
        ' so they are not clipped.
        Dim alan As New Rectangle(0, 0, btn.Width - 1, btn.Height - 1)
        Using yuvarlak = YuvarlakDikdortgen(alan, veri.KoseYaricap)
            Using dolgu As New SolidBrush(btn.BackColor)
                e.Graphics.FillPath(dolgu, yuvarlak)
            End Using

            ' Without an icon, the text gets 8 px of padding on each side.
            Dim yaziAlani As New RectangleF(8, 0, btn.Width - 16, btn.Height)
            If veri.Ikon IsNot Nothing Then
                ' The icon is capped at 20 px and shrinks for short buttons, then is centered
                ' vertically. A 40 px button gives size 20 at y=10; a 24 px button gives size 14
                ' at y=5.
                Dim ikonBoyut As Integer = Math.Min(20, btn.Height - 10)
                Dim ikonY As Integer = (btn.Height - ikonBoyut) \ 2
                e.Graphics.DrawImage(veri.Ikon, New Rectangle(10, ikonY, ikonBoyut, ikonBoyut))
                ' The text starts after a 10 px margin, the icon and an 8 px gap, and keeps an 8
                ' px right margin. At width 120 with a 20 px icon, the text starts at x=38 and is
                ' 74 px wide.
                yaziAlani = New RectangleF(10 + ikonBoyut + 8, 0, btn.Width - (10 + ikonBoyut + 8) - 8, btn.Height)
            End If

            Using yaziFirca As New SolidBrush(btn.ForeColor)
                Using sf As New StringFormat()
                    sf.Alignment = StringAlignment.Center
                    sf.LineAlignment = StringAlignment.Center
                    ' Text that does not fit is cut with an ellipsis rather than wrapping out of
                    ' the button.
                    sf.Trimming = StringTrimming.EllipsisCharacter
                    e.Graphics.DrawString(btn.Text, btn.Font, yaziFirca, yaziAlani, sf)
                End Using
            End Using
        End Using
    End Sub
#End Region

    ''' <summary>
    ''' Nothing for a Color parameter is Color.Empty, so an omitted or Empty argument falls back to
    ''' Vurgu for the fill and black for the text. Any explicit color, even transparent black, is
    ''' used as given.
    ''' </summary>
    Public Sub UygulaFlatButon(b As Button, Optional dolgu As Color = Nothing, Optional metin As Color = Nothing)
        b.FlatStyle = FlatStyle.Flat
        b.FlatAppearance.BorderSize = 0
        b.BackColor = If(dolgu = Nothing, Vurgu, dolgu)
        b.ForeColor = If(metin = Nothing, Color.Black, metin)
        b.Font = YaziButon
        b.Cursor = Cursors.Hand
    End Sub

#Region "Ikonlar"
    ''' <summary>
    ''' Every icon function uses the same scheme: a new 32-bit ARGB bitmap starts transparent, and
    ''' coordinates on a 24x24 design grid are multiplied by s. At the default size 18, s=0.75, so
    ''' the point (4,19) lands at (3,14.25). Pen widths scale the same way. The caller owns the
    ''' bitmap.
    ''' </summary>
    Public Function IkonDiyot(renk As Color, Optional boyut As Integer = 18) As Bitmap
        Dim bmp As New Bitmap(boyut, boyut)
        Using g As Graphics = Graphics.FromImage(bmp)
            g.SmoothingMode = SmoothingMode.AntiAlias
            ' Dividing by a Single literal keeps the scale fractional; integer division would
            ' round 18/24 down to zero.
            Dim s = boyut / 24.0F
            Using br As New SolidBrush(renk)
                g.FillPolygon(br, New PointF() {
                    New PointF(4 * s, 5 * s),
                    New PointF(4 * s, 19 * s),
                    New PointF(15 * s, 12 * s)
                })
            End Using
            ' The pen draws the bar at the triangle's tip and the two short leads on the
            ' centerline.
            Using kalem As New Pen(renk, 2.2F * s)
                g.DrawLine(kalem, 15 * s, 4 * s, 15 * s, 20 * s)
                g.DrawLine(kalem, 2 * s, 12 * s, 4 * s, 12 * s)
                g.DrawLine(kalem, 15 * s, 12 * s, 21 * s, 12 * s)
            End Using
        End Using
        Return bmp
    End Function

    Public Function IkonVoltmetre(renk As Color, Optional boyut As Integer = 18) As Bitmap
        Dim bmp As New Bitmap(boyut, boyut)
        Using g As Graphics = Graphics.FromImage(bmp)
            g.SmoothingMode = SmoothingMode.AntiAlias
            g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
            Dim s = boyut / 24.0F
            Using kalem As New Pen(renk, 1.6F * s)
                g.DrawEllipse(kalem, 2 * s, 2 * s, 20 * s, 20 * s)
            End Using
            ' The letter's font size scales with s, and the 1*s downward offset of the layout box
            ' nudges the glyph toward the circle's visual center.
            Using br As New SolidBrush(renk), font As New Font("Arial", 10 * s, FontStyle.Regular)
                Using sf As New StringFormat()
                    sf.Alignment = StringAlignment.Center
                    sf.LineAlignment = StringAlignment.Center
                    g.DrawString("V", font, br, New RectangleF(0, 1 * s, boyut, boyut), sf)
                End Using
            End Using
        End Using
        Return bmp
    End Function

    Public Function IkonSoket(renk As Color, Optional boyut As Integer = 18) As Bitmap
        Dim bmp As New Bitmap(boyut, boyut)
        Using g As Graphics = Graphics.FromImage(bmp)
            g.SmoothingMode = SmoothingMode.AntiAlias
            Dim s = boyut / 24.0F
            Using kalem As New Pen(renk, 1.6F * s)
                g.DrawRectangle(kalem, 3 * s, 7 * s, 14 * s, 10 * s)
                g.DrawLine(kalem, 7 * s, 10 * s, 7 * s, 14 * s)
                g.DrawLine(kalem, 10 * s, 10 * s, 10 * s, 14 * s)
                g.DrawLine(kalem, 13 * s, 10 * s, 13 * s, 14 * s)
                g.DrawLine(kalem, 17 * s, 12 * s, 21 * s, 12 * s)
            End Using
        End Using
        Return bmp
    End Function

    Public Function IkonCic(renk As Color, Optional boyut As Integer = 18) As Bitmap
        Dim bmp As New Bitmap(boyut, boyut)
        Using g As Graphics = Graphics.FromImage(bmp)
            g.SmoothingMode = SmoothingMode.AntiAlias
            Dim s = boyut / 24.0F
            Using kalem As New Pen(renk, 1.6F * s)
                g.DrawRectangle(kalem, 7 * s, 4 * s, 10 * s, 16 * s)
                g.DrawLine(kalem, 3 * s, 8 * s, 7 * s, 8 * s)
                g.DrawLine(kalem, 3 * s, 12 * s, 7 * s, 12 * s)
                g.DrawLine(kalem, 3 * s, 16 * s, 7 * s, 16 * s)
                g.DrawLine(kalem, 17 * s, 8 * s, 21 * s, 8 * s)
                g.DrawLine(kalem, 17 * s, 12 * s, 21 * s, 12 * s)
                g.DrawLine(kalem, 17 * s, 16 * s, 21 * s, 16 * s)
            End Using
            Using delik As New SolidBrush(renk)
                g.FillEllipse(delik, 10 * s, 5.5F * s, 4 * s, 4 * s)
            End Using
        End Using
        Return bmp
    End Function

    ''' <summary>
    ''' Eight tooth dots sit at 45-degree steps on radius 9 around the center (12,12). For example,
    ''' i=2 gives angle pi/2 and a tooth centered at (12,21) before scaling. A solid hub of radius
    ''' 6.5 is drawn over their inner parts.
    ''' </summary>
    Public Function IkonDisli(renk As Color, Optional boyut As Integer = 18) As Bitmap
        Dim bmp As New Bitmap(boyut, boyut)
        Using g As Graphics = Graphics.FromImage(bmp)
            g.SmoothingMode = SmoothingMode.AntiAlias
            Dim s = boyut / 24.0F
            Dim merkez As New PointF(12 * s, 12 * s)
            Dim disYaricap As Single = 9 * s
            Dim dolguYaricap As Single = 6.5F * s
            Dim disCapi As Single = 3.2F * s
            Using br As New SolidBrush(renk)
                For i As Integer = 0 To 7
                    Dim aci As Double = i * (Math.PI / 4)
                    Dim x As Single = CSng(Math.Cos(aci)) * disYaricap
                    Dim y As Single = CSng(Math.Sin(aci)) * disYaricap
                    g.FillEllipse(br, merkez.X + x - disCapi / 2, merkez.Y + y - disCapi / 2, disCapi, disCapi)
                Next
                g.FillEllipse(br, merkez.X - dolguYaricap, merkez.Y - dolguYaricap, dolguYaricap * 2, dolguYaricap * 2)
            End Using
            ' Under SourceCopy, the transparent brush overwrites pixels instead of blending. With
            ' SourceOver, painting transparent would change nothing, so no center hole of radius 3
            ' would appear. Blending is restored afterwards.
            g.CompositingMode = CompositingMode.SourceCopy
            Using sil As New SolidBrush(Color.Transparent)
                g.FillEllipse(sil, merkez.X - 3 * s, merkez.Y - 3 * s, 6 * s, 6 * s)
            End Using
            g.CompositingMode = CompositingMode.SourceOver
        End Using
        Return bmp
    End Function

    ''' <summary>
    ''' The icon is a square board outline with one stepped trace and two filled pads.
    ''' </summary>
    Public Function IkonPcbAtlas(renk As Color, Optional boyut As Integer = 18) As Bitmap
        Dim bmp As New Bitmap(boyut, boyut)
        Using g As Graphics = Graphics.FromImage(bmp)
            g.SmoothingMode = SmoothingMode.AntiAlias
            Dim s = boyut / 24.0F
            Using kalem As New Pen(renk, 1.6F * s)
                g.DrawRectangle(kalem, 3 * s, 3 * s, 18 * s, 18 * s)
                g.DrawLine(kalem, 3 * s, 12 * s, 9 * s, 12 * s)
                g.DrawLine(kalem, 9 * s, 12 * s, 9 * s, 6 * s)
                g.DrawLine(kalem, 9 * s, 6 * s, 15 * s, 6 * s)
                g.DrawLine(kalem, 15 * s, 6 * s, 15 * s, 18 * s)
            End Using
            Using br As New SolidBrush(renk)
                g.FillEllipse(br, 5.5F * s, 5.5F * s, 3 * s, 3 * s)
                g.FillEllipse(br, 16 * s, 16 * s, 3 * s, 3 * s)
            End Using
        End Using
        Return bmp
    End Function

    ''' <summary>
    ''' Two diagonal arrows point to opposite corners, each drawn as two short legs plus a shaft.
    ''' </summary>
    Public Function IkonEkran(renk As Color, Optional boyut As Integer = 18) As Bitmap
        Dim bmp As New Bitmap(boyut, boyut)
        Using g As Graphics = Graphics.FromImage(bmp)
            g.SmoothingMode = SmoothingMode.AntiAlias
            Dim s = boyut / 24.0F
            Using kalem As New Pen(renk, 1.8F * s)
                g.DrawLine(kalem, 3 * s, 9 * s, 3 * s, 3 * s)
                g.DrawLine(kalem, 3 * s, 3 * s, 9 * s, 3 * s)
                g.DrawLine(kalem, 3 * s, 3 * s, 10 * s, 10 * s)
                g.DrawLine(kalem, 21 * s, 15 * s, 21 * s, 21 * s)
                g.DrawLine(kalem, 21 * s, 21 * s, 15 * s, 21 * s)
                g.DrawLine(kalem, 21 * s, 21 * s, 14 * s, 14 * s)
            End Using
        End Using
        Return bmp
    End Function
#End Region

    Public Function ResimYukle(yol As String) As Image
        ' Reading the whole file into memory first means the image is decoded from a memory stream
        ' rather than from the file. A missing or unreadable path throws here.
        Dim bytes As Byte() = IO.File.ReadAllBytes(yol)
        ' The stream is not closed because the returned image may still read from it.
        Dim ms As New IO.MemoryStream(bytes)
        Return Image.FromStream(ms)
    End Function

End Module
