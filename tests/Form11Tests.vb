''' <summary>The 1次関数 program's start menu and Form11, through the default instances.</summary>
Public Class Form11Tests

    ''' <summary>The six 600 x 600 problem cells of a 6題印刷 sheet.</summary>
    Friend Shared ReadOnly SixCells As Rectangle() = {
        New Rectangle(25, 0, 600, 600), New Rectangle(675, 0, 600, 600),
        New Rectangle(25, 645, 600, 600), New Rectangle(675, 645, 600, 600),
        New Rectangle(25, 1290, 600, 600), New Rectangle(675, 1290, 600, 600)}

    <Fact>
    Sub Menu_buttons_open_each_unit_form()
        CloseAll()
        Dim menu = Forms.Form1
        menu.Show()
        Click(menu, "Button1")
        Assert.True(IsOpen(Of _1次関数.Form11)())
        Click(menu, "Button2")
        Assert.True(IsOpen(Of _1次関数.Form71)())
        Click(menu, "Button3")
        Assert.True(IsOpen(Of _1次関数.Form81)())
        Click(menu, "Button4")
        Assert.True(IsOpen(Of _1次関数.Form91)())
        CloseAll()
    End Sub

    <Theory>
    <InlineData(1, 1, 6)>
    <InlineData(2, 7, 12)>
    <InlineData(3, 13, 18)>
    <InlineData(4, 19, 22)>
    <InlineData(5, 23, 26)>
    <InlineData(6, 27, 30)>
    Sub Problem_button_draws_its_problem_and_fills_its_answers(n As Integer, first As Integer, last As Integer)
        Dim f = Forms.Form11
        AssertProblem(f, n, Function() f.monnum, f.monkotas, first, last)
    End Sub

    ' ア, イ and ウ are table cells: each must lie on the answer line at one of the table's x,
    ' and they run left to right.
    <Theory>
    <InlineData(1, 1, 4)>
    <InlineData(2, 7, 10)>
    <InlineData(3, 13, 16)>
    Sub Table_answers_lie_on_the_answer_line(n As Integer, first As Integer, eq As Integer)
        Dim f = Forms.Form11
        f.Show()
        For t = 1 To 20
            Click(f, "Button" & n)
            Dim ab = Line(f.monkotas(eq))
            Dim xs = Enumerable.Range(first, 3).Select(Function(i) (Num(f.monkotas(i)) - ab(1)) / ab(0)).ToArray()
            For Each x In xs
                Assert.Equal(Math.Round(x), x, 6)
            Next
            Assert.True(xs(0) < xs(1) AndAlso xs(1) < xs(2), f.monkotas(eq))
        Next
    End Sub

    ' Problems 4 and 5: the x answer to (3) gives a whole y from -10 to 10, and the y range of (4)
    ' comes from an x range of width 5 to 19 whose ends are on the line, written in x's order.
    <Theory>
    <InlineData(4, 19)>
    <InlineData(5, 23)>
    Sub Point_problems_answers_fit_their_line(n As Integer, eq As Integer)
        Dim f = Forms.Form11
        f.Show()
        For t = 1 To 20
            Click(f, "Button" & n)
            Dim ab = Line(f.monkotas(eq))
            Dim y = ab(0) * Num(f.monkotas(eq + 2).Substring(2)) + ab(1)
            Assert.Equal(Math.Round(y), y, 6)
            Assert.InRange(y, -10, 10)
            Dim range = f.monkotas(eq + 3)
            Dim sep = If(ab(0) > 0, "≦y≦", "≧y≧")
            Assert.Contains(sep, range)
            Dim ends = range.Split({sep}, StringSplitOptions.None).Select(Function(s) (Double.Parse(s) - ab(1)) / ab(0)).ToArray()
            Assert.InRange(ends(0), -15, -5)
            Assert.InRange(ends(1) - ends(0), 5, 19)
        Next
    End Sub

    ' Problem 6 marks with ○ exactly the answers that are linear functions.
    <Fact>
    Sub Problem6_marks_only_linear_answers()
        Dim f = Forms.Form11
        f.Show()
        For t = 1 To 20
            Click(f, "Button6")
            For i = 27 To 30
                Dim s = f.monkotas(i)
                Assert.NotEqual(s.Contains("/x"), s.EndsWith(" ○"))
                If s.EndsWith(" ○") Then Line(s)
            Next
        Next
    End Sub

    <Fact>
    Sub Answer_button_draws_the_current_answers_and_nothing_before_a_problem()
        AssertAnswers(Function() Forms.Form11, 4)
    End Sub

    <Fact>
    Sub Six_problem_sheet_shows_in_Form72_and_Form13_gets_the_answers()
        Dim f = Forms.Form11
        Array.Clear(f.monkotas, 0, f.monkotas.Length)
        AssertSheet(f, f.canvas, Function() Forms.Form72, Function() Forms.Form13, SixCells)
        Dim answers = CopiedAnswers(Forms.Form13)
        For i = 1 To 30
            Assert.False(String.IsNullOrEmpty(f.monkotas(i)))
            Assert.Equal(f.monkotas(i), answers(i))
        Next
    End Sub

    <Fact>
    Sub Hint_button_opens_the_hint_windows()
        Dim f = Forms.Form11
        f.Show()
        Click(f, "Button9")
        Assert.True(IsOpen(Of _1次関数.Form14)())
        Assert.True(IsOpen(Of _1次関数.Form15)())
        Assert.True(IsOpen(Of _1次関数.Form16)())
    End Sub

End Class
