''' <summary>
''' A borderless, always-on-top overlay shows one value and unit in large aqua text; black is the
''' transparency key, so only the text shows. The user can drag it anywhere on the virtual screen,
''' and a double-click closes it and brings BoundaryForm back to the front. Form1's viewer code
''' calls UpdateDisplay and keeps it inside the viewer.
''' </summary>
Public Class Form2
    Inherits Form

    ' --- Overlay ---
    Private dragging As Boolean = False
    Private dragStartScreen As Point
    ''' <summary>
    ''' The form restored by a double-click; with none set, a double-click just closes the overlay.
    ''' </summary>
    Public BoundaryForm As Form = Nothing
    Public BigW As Integer = 840
    Public BigH As Integer = 370
    Public BigBtnH As Integer = 40

    Public Sub New()
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.TopMost = True
        Me.ShowInTaskbar = False
        MyBase.BackColor = System.Drawing.Color.Black
        ' Black matches the label's background, so the whole backdrop is see-through.
        Me.TransparencyKey = System.Drawing.Color.Black
        Me.Size = New Size(320, 90)
        Me.StartPosition = FormStartPosition.Manual

        ' Değer label
        lblValue.AutoSize = False
        lblValue.Size = New Size(320, 90)
        lblValue.Location = New Point(0, 0)
        lblValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 36, FontStyle.Bold)
        lblValue.ForeColor = Color.Aqua
        lblValue.BackColor = Color.Black
        lblValue.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        lblValue.Text = "----"
        lblValue.Cursor = Cursors.SizeAll
        lblValue.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.Controls.Add(lblValue)
        ' Wired on both form and label, because the label covers the whole 320x90 client area.
        AddHandler Me.MouseDown, AddressOf Drag_MouseDown
        AddHandler Me.MouseMove, AddressOf Drag_MouseMove
        AddHandler Me.MouseUp, AddressOf Drag_MouseUp
        AddHandler lblValue.MouseDown, AddressOf Drag_MouseDown
        AddHandler lblValue.MouseMove, AddressOf Drag_MouseMove
        AddHandler lblValue.MouseUp, AddressOf Drag_MouseUp
        AddHandler lblValue.DoubleClick, AddressOf Overlay_DoubleClick

    End Sub
    Public Sub UpdateDisplay(ByVal val As String, ByVal unit As String)
        ' "12.5" with "mm" gives "12.5  mm".
        lblValue.Text = val & "  " & unit

    End Sub
    ''' <summary>
    ''' Shown without taking focus from the window beneath.
    ''' </summary>
    Protected Overrides ReadOnly Property ShowWithoutActivation As Boolean
        Get
            Return True
        End Get
    End Property
    Private Sub Drag_MouseDown(sender As Object, e As MouseEventArgs)
        If e.Button = MouseButtons.Left Then
            dragging = True
            dragStartScreen = Cursor.Position
        End If
    End Sub
    Private Sub Drag_MouseMove(sender As Object, e As MouseEventArgs)
        If dragging Then
            Dim cur As Point = Cursor.Position
            ' Moves by the cursor change since the last move, then makes the current point the new
            ' start.
            Dim newX As Integer = Me.Location.X + cur.X - dragStartScreen.X
            Dim newY As Integer = Me.Location.Y + cur.Y - dragStartScreen.Y
            Dim scr As Rectangle = SystemInformation.VirtualScreen
            Dim tolerance As Integer = 40
            ' Keeps at least 40 px reachable. With the screen from 0 to 1920 and width 320, X
            ' stays between -280 and 1880; the top edge never goes above the screen.
            newX = Math.Max(scr.Left - Me.Width + tolerance, Math.Min(newX, scr.Right - tolerance))
            newY = Math.Max(scr.Top, Math.Min(newY, scr.Bottom - tolerance))
            Me.Location = New Point(newX, newY)
            dragStartScreen = cur
        End If
    End Sub
    Private Sub Drag_MouseUp(sender As Object, e As MouseEventArgs)
        dragging = False
    End Sub
    Private Sub Overlay_DoubleClick(sender As Object, e As EventArgs)
        ' Read before Close so it can still be restored afterwards.
        Dim src As Form = BoundaryForm
        Me.Close()   ' await yok, direkt kapatıyoruz
        If src IsNot Nothing AndAlso Not src.IsDisposed Then
            src.Show()
            src.Visible = True
            If src.WindowState = FormWindowState.Minimized Then
                src.WindowState = FormWindowState.Normal
            End If
            src.Activate()
            ' Setting TopMost briefly lifts the form above other windows without leaving it
            ' pinned.
            src.TopMost = True
            src.BringToFront()
            src.TopMost = False
        End If
    End Sub
End Class
