''' <summary>The jobs of the unit forms Form71, Form81 and Form91, through the default instances.</summary>
Public Class UnitFormTests

    ''' <summary>The three 1300-wide problem blocks of a 3題印刷 sheet.</summary>
    Shared ReadOnly ThreeBlocks As Rectangle() = {
        New Rectangle(3, 0, 1290, 640), New Rectangle(3, 645, 1290, 640), New Rectangle(3, 1290, 1290, 640)}

    ''' <summary>
    ''' Each row gives the problem button n and the answer slots it fills; Form71 uses four slots
    ''' per set up to problem 4, then two, so problem 5 fills only 17 and 18.
    ''' </summary>
    <Theory>
    <InlineData(1, 1, 4)>
    <InlineData(2, 5, 8)>
    <InlineData(3, 9, 12)>
    <InlineData(4, 13, 16)>
    <InlineData(5, 17, 18)>
    <InlineData(6, 19, 20)>
    Sub Form71_problem_button_draws_its_problem_and_fills_its_answers(n As Integer, first As Integer, last As Integer)
        Dim f = Forms.Form71
        AssertProblem(f, n, Function() f.monnum, f.monkotas, first, last)
    End Sub

    <Fact>
    Sub Form71_answer_button()
        ' AssertAnswers closes every window first, so this default instance is a new Form71 whose
        ' answer picture starts blank until problem 1 is drawn.
        AssertAnswers(Function() Forms.Form71, 1)
    End Sub

    <Fact>
    Sub Form71_hint_button_opens_Form74_to_Form76()
        Dim f = Forms.Form71
        f.Show()
        ' No problem was chosen first, and Form71's hint button still opens all three windows.
        Click(f, "Button9")
        Assert.True(IsOpen(Of _1次関数.Form74)())
        Assert.True(IsOpen(Of _1次関数.Form75)())
        Assert.True(IsOpen(Of _1次関数.Form76)())
    End Sub

    <Fact>
    Sub Form71_sheet_shows_in_Form72_and_Form73_gets_the_answers()
        Dim f = Forms.Form71
        ' Form71 shares Form72 and the six-cell layout with Form11's sheet, and the sheet must
        ' show the very Bitmap held in f.canvas.
        AssertSheet(f, f.canvas, Function() Forms.Form72, Function() Forms.Form73, Form11Tests.SixCells)
        ' CopiedAnswers reads Form73's private monkotas by reflection; slots 1 to 20 cover all six
        ' of Form71's problems, and only equality is checked, so two empty slots also match.
        Dim answers = CopiedAnswers(Forms.Form73)
        For i = 1 To 20
            Assert.Equal(f.monkotas(i), answers(i))
        Next
    End Sub

    <Theory>
    <InlineData(1, 1, 5)>
    <InlineData(2, 6, 10)>
    <InlineData(3, 11, 13)>
    Sub Form81_problem_button_draws_its_problem_and_fills_its_answers(n As Integer, first As Integer, last As Integer)
        Dim f = Forms.Form81
        AssertProblem(f, n, Function() f.monnum, f.monkotas, first, last)
    End Sub

    <Fact>
    Sub Form81_answer_button()
        AssertAnswers(Function() Forms.Form81, 2)
    End Sub

    ' The hint windows depend on the last problem: 1 opens Form84; 2 opens Form84 to Form86; 3
    ' opens Form86 and Form54.
    <Theory>
    <InlineData(1, True, False, False, False)>
    <InlineData(2, True, True, True, False)>
    <InlineData(3, False, False, True, True)>
    Sub Form81_hint_button_opens_the_windows_of_the_current_problem(n As Integer, f84 As Boolean, f85 As Boolean, f86 As Boolean, f54 As Boolean)
        ' IsOpen counts any visible instance, so windows left from an earlier row are closed first
        ' or they would read as opened here.
        CloseAll()
        Dim f = Forms.Form81
        f.Show()
        ' The hint button opens windows by the last problem clicked, so the problem comes before
        ' Button9.
        Click(f, "Button" & n)
        Click(f, "Button9")
        Assert.Equal(f84, IsOpen(Of _1次関数.Form84)())
        Assert.Equal(f85, IsOpen(Of _1次関数.Form85)())
        Assert.Equal(f86, IsOpen(Of _1次関数.Form86)())
        Assert.Equal(f54, IsOpen(Of _1次関数.Form54)())
    End Sub

    <Fact>
    Sub Form81_sheet_shows_in_Form82_and_Form83_draws_the_answers()
        Dim f = Forms.Form81
        ' Form81's sheet holds three 1290 x 640 blocks, each needing over 100 dark pixels in every
        ' third pixel.
        AssertSheet(f, f.canvas, Function() Forms.Form82, Function() Forms.Form83, ThreeBlocks)
    End Sub

    ' Form81's problem 1: of the two x for the asked area, the first lies on AB (monkotas(1),
    ' y by monkotas(2)) and the second on AD (monkotas(3), y by monkotas(4)), at the same area.
    <Fact>
    Sub Form81_problem1_answers_lie_in_their_ranges_at_the_same_area()
        Dim f = Forms.Form81
        f.Show()
        ' Problems are random, so thirty draws are checked.
        For t = 1 To 30
            Click(f, "Button1")
            ' After the markers are stripped, splitting on " と " leaves the two x values for Num,
            ' so "#5/2#" reads as 2.5.
            Dim xs = f.monkotas(5).Replace("@cm@", "").Replace("x=", "").Split({" と "}, StringSplitOptions.None).Select(AddressOf Num).ToArray()
            Dim areas = New Double(1) {}
            For i = 0 To 1
                ' Slots 1 and 3 hold x ranges such as "xの変域 0≦x≦4", which split into their two
                ' ends.
                Dim range = f.monkotas(1 + 2 * i).Replace("xの変域 ", "").Split({"≦x≦"}, StringSplitOptions.None)
                Assert.InRange(xs(i), Num(range(0)), Num(range(1)))
                Dim ab = Line(f.monkotas(2 + 2 * i))
                ' The area is the line's y at that x: for y=2x+1 at x=3 it is 7.
                areas(i) = ab(0) * xs(i) + ab(1)
            Next
            Assert.Equal(areas(0), areas(1), 9)
        Next
    End Sub

    <Theory>
    <InlineData(1, 1, 4)>
    <InlineData(2, 5, 7)>
    <InlineData(3, 8, 11)>
    Sub Form91_problem_button_draws_its_problem_and_fills_its_answers(n As Integer, first As Integer, last As Integer)
        Dim f = Forms.Form91
        ' Form91 fills four, three and four slots for its three problems.
        AssertProblem(f, n, Function() f.monnum, f.monkotas, first, last)
    End Sub

    ' Problem 2's speeds are per minute, so its graph's speed axis reads (m/分).
    ' The label sits at (50, 133) of the graph, which is copied into the picture at (700, -30).
    <Fact>
    Sub Form91_problem2_graph_labels_the_speed_axis_per_minute()
        Dim f = Forms.Form91
        f.Show()
        Click(f, "Button2")
        Dim expected As New Bitmap(80, 16)
        Using g = Graphics.FromImage(expected), font As New Font("ＭＳ Ｐゴシック", 12)
            g.FillRectangle(Brushes.White, 0, 0, 80, 16)
            g.DrawString("(m/分)", font, Brushes.Black, 0, 0)
        End Using
        Dim shown = CType(f.PictureBox1.Image, Bitmap)
        For x = 0 To 79
            For y = 0 To 15
                ' The label's (50, 133) plus the copy offset (700, -30) gives (750, 103); only
                ' dark or light is compared, so shading differences do not count.
                Assert.Equal(expected.GetPixel(x, y).GetBrightness() < 0.5, shown.GetPixel(750 + x, 103 + y).GetBrightness() < 0.5)
            Next
        Next
    End Sub

    <Fact>
    Sub Form91_answer_button()
        AssertAnswers(Function() Forms.Form91, 3)
    End Sub

    <Theory>
    <InlineData(1, True, False, False)>
    <InlineData(2, False, True, False)>
    <InlineData(3, False, False, True)>
    Sub Form91_hint_button_opens_the_window_of_the_current_problem(n As Integer, f94 As Boolean, f95 As Boolean, f96 As Boolean)
        ' Each of Form91's problems opens exactly one hint window, so earlier windows are closed
        ' before checking.
        CloseAll()
        Dim f = Forms.Form91
        f.Show()
        Click(f, "Button" & n)
        Click(f, "Button9")
        Assert.Equal(f94, IsOpen(Of _1次関数.Form94)())
        Assert.Equal(f95, IsOpen(Of _1次関数.Form95)())
        Assert.Equal(f96, IsOpen(Of _1次関数.Form96)())
    End Sub

    <Fact>
    Sub Form91_sheet_shows_in_Form92_and_Form93_draws_the_answers()
        Dim f = Forms.Form91
        AssertSheet(f, f.canvas, Function() Forms.Form92, Function() Forms.Form93, ThreeBlocks)
    End Sub

End Class
