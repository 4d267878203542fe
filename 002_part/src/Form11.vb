''' <summary>
''' Draws the graph of y = x squared onto one shared 420 by 520 bitmap and shows it in PictureBox1,
''' with buttons that each redraw it at a different axis scale. memori clears the bitmap and draws
''' the dotted 40-pixel grid, the frame and the axes. Each scale button calls memori first, then
''' writes its own tick labels, builds a point array from x and x squared in pixels, and traces a
''' spline through it with DrawCurve. The fields g, img, i, s, kx and ky are shared by all handlers,
''' so each redraw replaces the previous picture. Clicking the picture offers to copy the current
''' image to the clipboard, and Button9 opens Form12.
''' </summary>
Public Class Form11
    ''' <summary>
    ''' Italic font used only for the x and y axis letters; fnt below is used for the numeric tick
    ''' labels.
    ''' </summary>
    Dim fnte As New Font("Times New Roman", 14, FontStyle.Italic)
    ''' <summary>
    ''' The bitmap is 520 pixels tall but the frame and grid stop at 490, so the bottom rows stay a
    ''' white strip below the frame.
    ''' </summary>
    Dim img As New Bitmap(420, 520)
    ''' <summary>
    ''' One Graphics bound to img for the life of the form; all drawing goes through it, so memori
    ''' has to run before each new graph to wipe the old one.
    ''' </summary>
    Dim g As Graphics = graphics.FromImage(img)
    Dim fnt As New Font("ＭＳ　Ｐ明朝", 10)
    Dim mypen1 As New Pen(Color.Black, 1)
    Dim mypen2 As New Pen(Color.Black, 3)
    ''' <summary>
    ''' Shared loop counter and origin; each scale button sets kx and ky to 210 and 450, the pixel
    ''' where the axes cross.
    ''' </summary>
    Dim i, kx, ky As Integer
    Dim s As String
    'memori''
    Sub memori()
        Dim mypen0 As New Pen(Color.Black, 1)
        mypen0.DashStyle = Drawing2D.DashStyle.Dot
        ' Filling the whole bitmap white first erases the previous curve and labels; without it,
        ' curves from different scales would pile up on the same image.
        g.FillRectangle(Brushes.White, 0, 0, 420, 520)
        g.DrawRectangle(mypen2, 0, 0, 419, 490)
        ' Vertical grid lines at x = 10, 50, ..., 410; the one for i = 5 falls at 210, under the y
        ' axis.
        For i = 0 To 10
            g.DrawLine(mypen0, i * 40 + 10, 0, i * 40 + 10, 490)
        Next i
        ' Horizontal lines run from y = 10 to 450 in 40-pixel steps, so i = 11 lies on the x axis
        ' at 450 and one grid cell is 40 pixels in both directions.
        For i = 0 To 11
            g.DrawLine(mypen0, 0, i * 40 + 10, 420, i * 40 + 10)
        Next i
        ' Solid axes through the origin pixel (210, 450); only the upper half plane is shown,
        ' since y = x squared is never negative.
        g.DrawLine(mypen1, 210, 0, 210, 490)
        g.DrawLine(mypen1, 0, 450, 420, 450)
        g.DrawString("x", fnte, Brushes.Black, 405, 430)
        g.DrawString("y", fnte, Brushes.Black, 210, -5)
        mypen0.Dispose()
    End Sub
    '目盛幅4'
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' Four units per grid cell, so kz = 10 pixels per unit on both axes.
        Dim kz As Integer
        memori()
        For i = 0 To 10
            ' Label value is (i - 5) * 4, so i = 0 gives -20 at the left edge and i = 5 gives 0 at
            ' the y axis; one-character labels such as 0, 4 and 8 get two leading spaces to line
            ' up with wider ones.
            s = ((i - 5) * 4).ToString
            If s.Length = 1 Then s = "  " + s
            g.DrawString(s, fnt, Brushes.Black, i * 40, 450)
        Next i
        For i = 1 To 11
            s = (i * 4).ToString
            If s.Length = 1 Then s = "  " + s
            g.DrawString(s, fnt, Brushes.Black, 190, 440 - i * 40)
        Next i
        kx = 210
        ky = 450
        kz = 10
        ' Each point is (x * kz + kx, ky - x² * kz), with the y term subtracted because bitmap y
        ' grows downward; x = 3 gives (240, 360). At x = ±7 the value 49 puts the point 40 pixels
        ' above the bitmap, so only the part of the curve inside is visible.
        Dim p1 As New Point(-7 * kz + kx, ky - 49 * kz)
        Dim p2 As New Point(-5 * kz + kx, ky - 25 * kz)
        Dim p3 As New Point(-4 * kz + kx, ky - 16 * kz)
        Dim p4 As New Point(-3 * kz + kx, ky - 9 * kz)
        Dim p5 As New Point(-2 * kz + kx, ky - 4 * kz)
        Dim p6 As New Point(-1 * kz + kx, ky - 1 * kz)
        Dim p7 As New Point(0 * kz + kx, ky - 0 * kz)
        Dim p8 As New Point(1 * kz + kx, ky - 1 * kz)
        Dim p9 As New Point(2 * kz + kx, ky - 4 * kz)
        Dim p10 As New Point(3 * kz + kx, ky - 9 * kz)
        Dim p11 As New Point(4 * kz + kx, ky - 16 * kz)
        Dim p12 As New Point(5 * kz + kx, ky - 25 * kz)
        Dim p13 As New Point(7 * kz + kx, ky - 49 * kz)
        Dim p0 As Point() = {p1, p2, p3, p4, p5, p6, p7, p8, p9, p10, p11, p12, p13}
        ' DrawCurve with tension 0.5 passes a smooth spline through the points in array order, so
        ' they must run from left to right for one unbroken parabola.
        g.DrawCurve(mypen2, p0, 0.5)
        PictureBox1.Image = img
    End Sub

    '目盛幅1/2'
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Dim kz As Integer
        memori()
        For i = 1 To 10 Step 2
            s = ((i - 5) / 2).ToString
            If s.Length = 1 Then s = "  " + s
            g.DrawString(s, fnt, Brushes.Black, i * 40 - 8, 450)
        Next i
        For i = 2 To 11 Step 2
            s = (i / 2).ToString
            If s.Length = 1 Then s = "  " + s
            g.DrawString(s, fnt, Brushes.Black, 190, 440 - i * 40)
        Next i
        kx = 210
        ky = 450
        ' A cell is half a unit, so kz = 80 pixels per unit; x = 1 maps to (290, 370), while x =
        ' ±4 rises to y = 450 - 1280, far above the bitmap.
        kz = 80
        Dim p3 As New Point(-4 * kz + kx, ky - 16 * kz)
        Dim p4 As New Point(-3 * kz + kx, ky - 9 * kz)
        Dim p5 As New Point(-2 * kz + kx, ky - 4 * kz)
        Dim p6 As New Point(-1 * kz + kx, ky - 1 * kz)
        Dim p7 As New Point(0 * kz + kx, ky - 0 * kz)
        Dim p8 As New Point(1 * kz + kx, ky - 1 * kz)
        Dim p9 As New Point(2 * kz + kx, ky - 4 * kz)
        Dim p10 As New Point(3 * kz + kx, ky - 9 * kz)
        Dim p11 As New Point(4 * kz + kx, ky - 16 * kz)
        Dim p0 As Point() = {p3, p4, p5, p6, p7, p8, p9, p10, p11}
        g.DrawCurve(mypen2, p0, 0.5)
        PictureBox1.Image = img
    End Sub

    '目盛幅1/4'
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        Dim kz As Integer
        memori()
        For i = 1 To 10 Step 2
            ' The division yields a Double, so i = 3 gives -0.5, written with the current
            ' culture's decimal separator; only one-character results such as 0 and 1 are padded.
            s = ((i - 5) / 4).ToString
            If s.Length = 1 Then s = "  " + s
            g.DrawString(s, fnt, Brushes.Black, i * 40 - 8, 450)
        Next i
        For i = 2 To 11 Step 2
            s = (i / 4).ToString
            If s.Length = 1 Then s = "  " + s
            g.DrawString(s, fnt, Brushes.Black, 190, 440 - i * 40)
        Next i
        kx = 210
        ky = 450
        ' At 160 pixels per unit, x = 1 lands at (370, 290), while x = 2 is already at 530, beyond
        ' the 420-pixel width, so only the middle of the point list shows.
        kz = 160
        Dim p3 As New Point(-4 * kz + kx, ky - 16 * kz)
        Dim p4 As New Point(-3 * kz + kx, ky - 9 * kz)
        Dim p5 As New Point(-2 * kz + kx, ky - 4 * kz)
        Dim p6 As New Point(-1 * kz + kx, ky - 1 * kz)
        Dim p7 As New Point(0 * kz + kx, ky - 0 * kz)
        Dim p8 As New Point(1 * kz + kx, ky - 1 * kz)
        Dim p9 As New Point(2 * kz + kx, ky - 4 * kz)
        Dim p10 As New Point(3 * kz + kx, ky - 9 * kz)
        Dim p11 As New Point(4 * kz + kx, ky - 16 * kz)
        Dim p0 As Point() = {p3, p4, p5, p6, p7, p8, p9, p10, p11}
        g.DrawCurve(mypen2, p0, 0.5)
        PictureBox1.Image = img
    End Sub

    '目盛幅1/8'
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        Dim kz As Integer
        memori()
        For i = 1 To 10 Step 2
            s = ((i - 5) / 8).ToString
            If s.Length = 1 Then s = "  " + s
            g.DrawString(s, fnt, Brushes.Black, i * 40 - 8, 450)
        Next i
        For i = 2 To 11 Step 2
            s = (i / 8).ToString
            If s.Length = 1 Then s = "  " + s
            g.DrawString(s, fnt, Brushes.Black, 190, 440 - i * 40)
        Next i
        kx = 210
        ky = 450
        ' At 320 pixels per unit, even x = ±1 maps to 530 or -110 horizontally, outside the
        ' bitmap, so only the bottom of the spline around the vertex is visible.
        kz = 320
        Dim p3 As New Point(-4 * kz + kx, ky - 16 * kz)
        Dim p4 As New Point(-3 * kz + kx, ky - 9 * kz)
        Dim p5 As New Point(-2 * kz + kx, ky - 4 * kz)
        Dim p6 As New Point(-1 * kz + kx, ky - 1 * kz)
        Dim p7 As New Point(0 * kz + kx, ky - 0 * kz)
        Dim p8 As New Point(1 * kz + kx, ky - 1 * kz)
        Dim p9 As New Point(2 * kz + kx, ky - 4 * kz)
        Dim p10 As New Point(3 * kz + kx, ky - 9 * kz)
        Dim p11 As New Point(4 * kz + kx, ky - 16 * kz)
        Dim p0 As Point() = {p3, p4, p5, p6, p7, p8, p9, p10, p11}
        g.DrawCurve(mypen2, p0, 0.5)
        PictureBox1.Image = img
    End Sub

    '目盛幅1/16'
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        Dim kz As Integer
        memori()
        For i = 1 To 10 Step 2
            s = ((i - 5) / 16).ToString
            If s.Length = 1 Then s = "  " + s
            g.DrawString(s, fnt, Brushes.Black, i * 40 - 8, 450)
        Next i
        For i = 2 To 11 Step 2
            s = (i / 16).ToString
            If s.Length = 1 Then s = "  " + s
            g.DrawString(s, fnt, Brushes.Black, 190, 440 - i * 40)
        Next i
        kx = 210
        ky = 450
        ' At 640 pixels per unit, every point except the vertex at (210, 450) lies outside the
        ' bitmap.
        kz = 640
        Dim p3 As New Point(-4 * kz + kx, ky - 16 * kz)
        Dim p4 As New Point(-3 * kz + kx, ky - 9 * kz)
        Dim p5 As New Point(-2 * kz + kx, ky - 4 * kz)
        Dim p6 As New Point(-1 * kz + kx, ky - 1 * kz)
        Dim p7 As New Point(0 * kz + kx, ky - 0 * kz)
        Dim p8 As New Point(1 * kz + kx, ky - 1 * kz)
        Dim p9 As New Point(2 * kz + kx, ky - 4 * kz)
        Dim p10 As New Point(3 * kz + kx, ky - 9 * kz)
        Dim p11 As New Point(4 * kz + kx, ky - 16 * kz)
        Dim p0 As Point() = {p3, p4, p5, p6, p7, p8, p9, p10, p11}
        g.DrawCurve(mypen2, p0, 0.5)
        PictureBox1.Image = img
    End Sub

    '目盛幅8'
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        Dim kz As Integer
        memori()
        For i = 1 To 10 Step 2
            ' Eight units per cell, labelled only on odd i as -32, -16, 0, 16 and 32.
            s = ((i - 5) * 8).ToString
            If s.Length = 1 Then s = "  " + s
            g.DrawString(s, fnt, Brushes.Black, i * 40 - 8, 450)
        Next i
        For i = 2 To 11 Step 2
            s = (i * 8).ToString
            If s.Length = 1 Then s = "  " + s
            g.DrawString(s, fnt, Brushes.Black, 190, 440 - i * 40)
        Next i
        kx = 210
        ky = 450
        ' Points are listed in steps m of 5. Here x is 40 m pixels, which is 8 m units at 5 pixels
        ' per unit, and y is m² * 320 pixels, which is 64 m² units, so every point satisfies y = x
        ' squared. For example, m = 1 gives p8 = (250, 130), the point (8, 64).
        kz = 320
        Dim p1 As New Point(-50 * 8 * 1 + kx, ky - 100 * kz)
        Dim p2 As New Point(-25 * 8 * 1 + kx, ky - 25 * kz)
        Dim p3 As New Point(-20 * 8 * 1 + kx, ky - 16 * kz)
        Dim p4 As New Point(-15 * 8 * 1 + kx, ky - 9 * kz)
        Dim p5 As New Point(-10 * 8 * 1 + kx, ky - 4 * kz)
        Dim p6 As New Point(-5 * 8 * 1 + kx, ky - 1 * kz)
        Dim p7 As New Point(0 * 8 * 1 + kx, ky - 0 * kz)
        Dim p8 As New Point(5 * 8 * 1 + kx, ky - 1 * kz)
        Dim p9 As New Point(10 * 8 * 1 + kx, ky - 4 * kz)
        Dim p10 As New Point(15 * 8 * 1 + kx, ky - 9 * kz)
        Dim p11 As New Point(20 * 8 * 1 + kx, ky - 16 * kz)
        Dim p12 As New Point(25 * 8 * 1 + kx, ky - 25 * kz)
        Dim p13 As New Point(50 * 8 * 1 + kx, ky - 100 * kz)
        Dim p0 As Point() = {p1, p2, p3, p4, p5, p6, p7, p8, p9, p10, p11, p12, p13}
        g.DrawCurve(mypen2, p0, 0.5)
        PictureBox1.Image = img
    End Sub

    '目盛幅2'
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim kz As Integer
        memori()
        For i = 0 To 10
            s = ((i - 5) * 2).ToString
            If s.Length = 1 Then s = "  " + s
            g.DrawString(s, fnt, Brushes.Black, i * 40, 450)
        Next i
        For i = 1 To 11
            s = (i * 2).ToString
            If s.Length = 1 Then s = "  " + s
            g.DrawString(s, fnt, Brushes.Black, 190, 440 - i * 40)
        Next i
        kx = 210
        ky = 450
        ' Two units per cell gives 20 pixels per unit; x = 5 maps to (310, -50), just above the
        ' bitmap.
        kz = 20
        Dim p2 As New Point(-5 * kz * 1 + kx, ky - 25 * kz * 1)
        Dim p3 As New Point(-4 * kz * 1 + kx, ky - 16 * kz * 1)
        Dim p4 As New Point(-3 * kz * 1 + kx, ky - 9 * kz * 1)
        Dim p5 As New Point(-2 * kz * 1 + kx, ky - 4 * kz * 1)
        Dim p6 As New Point(-1 * kz * 1 + kx, ky - 1 * kz * 1)
        Dim p7 As New Point(0 * kz * 1 + kx, ky - 0 * kz * 1)
        Dim p8 As New Point(1 * kz * 1 + kx, ky - 1 * kz * 1)
        Dim p9 As New Point(2 * kz * 1 + kx, ky - 4 * kz * 1)
        Dim p10 As New Point(3 * kz * 1 + kx, ky - 9 * kz * 1)
        Dim p11 As New Point(4 * kz * 1 + kx, ky - 16 * kz * 1)
        Dim p12 As New Point(5 * kz * 1 + kx, ky - 25 * kz * 1)
        Dim p0 As Point() = {p2, p3, p4, p5, p6, p7, p8, p9, p10, p11, p12}
        g.DrawCurve(mypen2, p0, 0.5)
        PictureBox1.Image = img
    End Sub
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        ' Opens Form12 through its default instance.
        Form12.Show()
    End Sub

    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        Dim result As DialogResult
        ' Yes/No confirmation before anything is copied; choosing No leaves the clipboard
        ' untouched.
        result = MessageBox.Show("クリックボードにコピーしますか？" _
               , "" _
               , MessageBoxButtons.YesNo _
               , MessageBoxIcon.Information)
        If result = DialogResult.Yes Then
            With PictureBox1
                ' Skips the copy when the picture box holds no image.
                If Not (.Image Is Nothing) Then
                    ' Passing True keeps the image on the clipboard after the application exits.
                    ClipBoard.SetDataObject(.Image, True)
                    MessageBox.Show("クリックボードにコピーしました。")
                End If
            End With
        End If
    End Sub

    '目盛幅1'
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        memori()
        For i = 0 To 10
            ' One unit per cell; the Integer i - 5 is converted implicitly to the drawn text,
            ' without the padding the y labels get.
            g.DrawString(i - 5, fnt, Brushes.Black, i * 40, 450)
        Next i
        For i = 1 To 11
            s = (i).ToString
            If s.Length = 1 Then s = "  " + s
            g.DrawString(s, fnt, Brushes.Black, 190, 440 - i * 40)
        Next i
        kx = 210
        ky = 450

        ' Scale 1 uses the factor 40 directly instead of kz: x = 2 gives (290, 290), and x = ±4
        ' puts y at 450 - 640 = -190, above the bitmap.
        Dim p1 As New Point(-4 * 40 + kx, ky - 16 * 40)
        Dim p2 As New Point(-3 * 40 + kx, ky - 9 * 40)
        Dim p3 As New Point(-2 * 40 + kx, ky - 4 * 40)
        Dim p4 As New Point(-1 * 40 + kx, ky - 1 * 40)
        Dim p5 As New Point(0 * 40 + kx, ky - 0 * 40)
        Dim p6 As New Point(1 * 40 + kx, ky - 1 * 40)
        Dim p7 As New Point(2 * 40 + kx, ky - 4 * 40)
        Dim p8 As New Point(3 * 40 + kx, ky - 9 * 40)
        Dim p9 As New Point(4 * 40 + kx, ky - 16 * 40)
        Dim p0 As Point() = {p1, p2, p3, p4, p5, p6, p7, p8, p9}
        g.DrawCurve(mypen2, p0, 0.5)
        PictureBox1.Image = img
    End Sub
    Private Sub Form11_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Draws the empty grid at start-up so the picture box shows the axes before any scale is
        ' chosen.
        memori()
        PictureBox1.Image = img
    End Sub
End Class
