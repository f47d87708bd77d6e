''' <summary>
''' One slot of the PCB Atlas grid. A card shows its photo, name and model, with a green mark when
''' all its test points are programmed; an empty slot (bos) shows its number and its add text.
''' Click and ContextMenuStrip are the Control's own.
''' </summary>
Public Class KartTile
    Inherits Control

    Private ReadOnly kartAdi As String
    Private ReadOnly resim As Image
    Private ReadOnly bos As Boolean
    Private ReadOnly programli As Boolean
    Private ReadOnly model As String
    Private ReadOnly numara As Integer

    Public Sub New(kartAdiParam As String, resimParam As Image, bosParam As Boolean, programliParam As Boolean, modelParam As String, numaraParam As Integer)
        kartAdi = kartAdiParam
        resim = resimParam
        bos = bosParam
        programli = programliParam
        model = modelParam
        numara = numaraParam

        Me.Text = kartAdi
        ' Five tiles with their margins fit one row of the 1000 px grid, also with a scroll bar.
        Me.Size = New Size(176, 176)
        Me.Margin = New Padding(6)
        Me.Cursor = Cursors.Hand
        Me.SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
    End Sub

    Protected Overrides Sub OnClick(e As EventArgs)
        ' A Control raises Click for every mouse button; the right button belongs to the
        ' ContextMenuStrip, so only the left one opens the card or the empty slot.
        If TypeOf e Is MouseEventArgs AndAlso DirectCast(e, MouseEventArgs).Button <> MouseButtons.Left Then Return
        MyBase.OnClick(e)
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim g = e.Graphics
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        g.Clear(If(Parent IsNot Nothing, Parent.BackColor, Tema.AmberSayfaZemin))
        Dim alan As New Rectangle(0, 0, Width - 1, Height - 1)

        Using sf As New StringFormat()
            sf.Alignment = StringAlignment.Center
            sf.LineAlignment = StringAlignment.Center
            sf.Trimming = StringTrimming.EllipsisCharacter
            sf.FormatFlags = StringFormatFlags.NoWrap

            If bos Then
                ' Bos yuva: kesik cerceve, ortada numara, altinda ekleme yazisi
                Using yol = Tema.YuvarlakDikdortgen(New Rectangle(1, 1, Width - 3, Height - 3), 10)
                    Using kalem As New Pen(Tema.AmberEkranCerceve, 1.5F)
                        kalem.DashStyle = Drawing2D.DashStyle.Dash
                        g.DrawPath(kalem, yol)
                    End Using
                End Using
                Using numaraFont As New Font(Tema.YaziBaslik.FontFamily, 30, FontStyle.Bold)
                    Using br As New SolidBrush(Tema.AmberEkranCerceve)
                        g.DrawString(numara.ToString(), numaraFont, br, New RectangleF(0, 20, Width, 80), sf)
                    End Using
                End Using
                Using br As New SolidBrush(Tema.AmberEkranAltYazi)
                    g.DrawString(kartAdi, Tema.YaziKucuk, br, New RectangleF(6, 108, Width - 12, 36), sf)
                End Using
                Return
            End If

            ' Kart: koyu ekran zemini, amber cerceve (programliysa yesil)
            Using yol = Tema.YuvarlakDikdortgen(alan, 10)
                Using dolgu As New SolidBrush(Tema.AmberEkranZemin)
                    g.FillPath(dolgu, yol)
                End Using
                Using kalem As New Pen(If(programli, Tema.AmberBaglantiYesil, Tema.AmberEkranCerceve), 2.0F)
                    g.DrawPath(kalem, yol)
                End Using
            End Using

            ' Foto: 160 x 112 alana oran korunarak sigdirilir
            Dim fotoAlani As New Rectangle(8, 8, Width - 16, 112)
            If resim IsNot Nothing Then
                Dim oran As Single = Math.Min(fotoAlani.Width / CSng(resim.Width), fotoAlani.Height / CSng(resim.Height))
                Dim w As Integer = CInt(resim.Width * oran), h As Integer = CInt(resim.Height * oran)
                g.DrawImage(resim, fotoAlani.X + (fotoAlani.Width - w) \ 2, fotoAlani.Y + (fotoAlani.Height - h) \ 2, w, h)
            Else
                Using br As New SolidBrush(Tema.AmberSayfaZemin)
                    g.FillRectangle(br, fotoAlani)
                End Using
            End If

            Using br As New SolidBrush(Tema.AmberEkranYazi)
                g.DrawString(kartAdi, Tema.YaziButon, br, New RectangleF(6, 124, Width - 12, 22), sf)
            End Using
            Using br As New SolidBrush(Tema.AmberEkranAltYazi)
                g.DrawString(model, Tema.YaziKucuk, br, New RectangleF(6, 146, Width - 12, 20), sf)
            End Using

            If programli Then
                ' Programli isareti: sag ust kosede yesil daire icinde tik
                Dim r As New Rectangle(Width - 30, 4, 24, 24)
                Using br As New SolidBrush(Tema.AmberBaglantiYesil)
                    g.FillEllipse(br, r)
                End Using
                Using kalem As New Pen(Color.White, 2.5F)
                    g.DrawLines(kalem, New Point() {New Point(r.X + 6, r.Y + 12), New Point(r.X + 10, r.Y + 17), New Point(r.X + 18, r.Y + 7)})
                End Using
            End If
        End Using
    End Sub
End Class
