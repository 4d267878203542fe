''' <summary>The グラフ program's start menu, Form11 (y = x² at eight scales) and Form24 (y = a/x).</summary>
Public Class GraphTests

    ''' <summary>Is there, within 2 px of (x, y), a pixel that the drawing made dark and the bare grid has light?</summary>
    Shared Function CurveNear(bare As Bitmap, img As Bitmap, x As Integer, y As Integer) As Boolean
        For dy = -2 To 2
            For dx = -2 To 2
                If img.GetPixel(x + dx, y + dy).GetBrightness() < 0.5 AndAlso bare.GetPixel(x + dx, y + dy).GetBrightness() >= 0.5 Then Return True
            Next
        Next
        Return False
    End Function

    ''' <summary>Is there, within 2 px of (x, y), a pixel of exactly this colour?</summary>
    Shared Function ColourNear(img As Bitmap, x As Integer, y As Integer, c As Color) As Boolean
        For dy = -2 To 2
            For dx = -2 To 2
                If img.GetPixel(x + dx, y + dy).ToArgb() = c.ToArgb() Then Return True
            Next
        Next
        Return False
    End Function

    ''' <summary>Raises KeyPress on the box, so the program's own handler runs.</summary>
    Shared Function Press(box As TextBox, key As Char) As KeyPressEventArgs
        Dim e = New KeyPressEventArgs(key)
        GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(box, {e})
        Return e
    End Function

    Shared Function SameArea(a As Bitmap, b As Bitmap, r As Rectangle) As Boolean
        For y = r.Top To r.Bottom - 1
            For x = r.Left To r.Right - 1
                If a.GetPixel(x, y).ToArgb() <> b.GetPixel(x, y).ToArgb() Then Return False
            Next
        Next
        Return True
    End Function

    <Fact>
    Sub Menu_buttons_open_Form11_and_Form24()
        CloseAll()
        Dim menu = GraphForms.Form1
        menu.Show()
        Click(menu, "Button1")
        Assert.True(IsOpen(Of グラフ.Form11)())
        Click(menu, "Button2")
        Assert.True(IsOpen(Of グラフ.Form24)())
        CloseAll()
    End Sub

    ' Each scale button draws the grid, the label for y at the gridline 10 steps up (row 40) and
    ' y = x² through the origin and through one point of the curve at that scale.
    <Theory>
    <InlineData("Button1", 250, 410, "10")>
    <InlineData("Button2", 250, 370, "20")>
    <InlineData("Button3", 250, 290, "40")>
    <InlineData("Button8", 250, 130, "80")>
    <InlineData("Button4", 290, 370, "  5")>
    <InlineData("Button5", 370, 290, "2.5")>
    <InlineData("Button6", 370, 370, "1.25")>
    <InlineData("Button7", 370, 410, "0.625")>
    Sub Scale_button_draws_grid_labels_and_parabola(button As String, x As Integer, y As Integer, label As String)
        CloseAll()
        Dim f = GraphForms.Form11
        f.Show()
        Dim bare = New Bitmap(f.PictureBox1.Image)
        Click(f, If(button = "Button1", "Button2", "Button1"))
        f.PictureBox1.Image = Nothing
        Click(f, button)
        Dim img = DirectCast(f.PictureBox1.Image, Bitmap)
        Assert.True(CurveNear(bare, img, 210, 450))
        Assert.True(CurveNear(bare, img, x, y))
        Assert.True(CurveNear(bare, img, 420 - x, y))
        Assert.True(SameArea(bare, img, New Rectangle(20, 470, 180, 17)))
        Dim expected = New Bitmap(bare)
        Using g = Graphics.FromImage(expected)
            g.DrawString(label, New Font("ＭＳ　Ｐ明朝", 10), Brushes.Black, 190, 40)
        End Using
        Assert.True(SameArea(expected, img, New Rectangle(180, 36, 50, 20)))
    End Sub

    <Fact>
    Sub Parabola_button_opens_Form12()
        Dim f = GraphForms.Form11
        f.Show()
        Click(f, "Button9")
        Assert.True(IsOpen(Of グラフ.Form12)())
    End Sub

    ' y = a/x at 20 px a unit from (210, 230): for a = 2, x = ±2 gives y = ±1, 20 px off the axis.
    <Fact>
    Sub Draw_button_draws_a_over_x_in_the_chosen_colour_and_sign()
        CloseAll()
        Dim f = GraphForms.Form24
        f.Show()
        Dim bare = New Bitmap(f.PictureBox1.Image)
        f.TextBox11.Text = ""
        Click(f, "Button7")
        Assert.True(SameArea(bare, DirectCast(f.PictureBox1.Image, Bitmap), New Rectangle(0, 0, 420, 460)))
        f.TextBox11.Text = "2"
        Assert.Equal("-", f.Label24.Text)
        f.ComboBox1.SelectedItem = "赤"
        Click(f, "Button7")
        Dim img = DirectCast(f.PictureBox1.Image, Bitmap)
        Assert.True(ColourNear(img, 170, 210, Color.Red))
        Assert.True(ColourNear(img, 250, 250, Color.Red))
        Assert.False(ColourNear(img, 170, 250, Color.Red))
        Assert.False(ColourNear(img, 250, 210, Color.Red))
        Click(f, "Button8")
        f.ComboBox1.SelectedItem = "青"
        Click(f, "Button7")
        Assert.True(ColourNear(img, 170, 250, Color.Blue))
        Assert.True(ColourNear(img, 250, 210, Color.Blue))
        Assert.True(ColourNear(img, 170, 210, Color.Red))
    End Sub

    <Fact>
    Sub Sign_button_flips_the_sign_label()
        Dim f = GraphForms.Form24
        f.Show()
        Dim before = f.Label24.Text
        Click(f, "Button8")
        Assert.Equal(If(before = "-", "", "-"), f.Label24.Text)
        Click(f, "Button8")
        Assert.Equal(before, f.Label24.Text)
        ' A sign typed in the box is the one the button flips next, twice over whatever came before.
        For n = 1 To 2
            Press(f.TextBox11, "+"c)
            Click(f, "Button8")
            Assert.Equal("-", f.Label24.Text)
        Next
    End Sub

    <Fact>
    Sub Clear_button_leaves_the_bare_grid()
        CloseAll()
        Dim f = GraphForms.Form24
        f.Show()
        Dim bare = New Bitmap(f.PictureBox1.Image)
        f.ComboBox1.SelectedItem = "緑"
        Click(f, "Button7")
        Click(f, "Button2")
        Assert.True(SameArea(bare, DirectCast(f.PictureBox1.Image, Bitmap), New Rectangle(0, 0, 420, 460)))
    End Sub

    ' The program's own KeyPress handler runs as the text box raises the event.
    <Theory>
    <InlineData("7"c, False, Nothing)>
    <InlineData(ChrW(8), False, Nothing)>
    <InlineData("a"c, True, Nothing)>
    <InlineData("+"c, True, "")>
    <InlineData("-"c, True, "-")>
    Sub Coefficient_box_takes_digits_and_sets_the_sign(key As Char, swallowed As Boolean, sign As String)
        Dim f = GraphForms.Form24
        f.Show()
        f.Label24.Text = "x"
        Assert.Equal(swallowed, Press(f.TextBox11, key).Handled)
        Assert.Equal(If(sign, "x"), f.Label24.Text)
    End Sub

End Class
