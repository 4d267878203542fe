''' <summary>The rules that the unit forms' jobs rest on.</summary>
Public Class RulesTests

    ' Each form that draws text carries its own LenB, sLeft and sRight.
    <Theory>
    <InlineData("Form11")>
    <InlineData("Form13")>
    <InlineData("Form53")>
    <InlineData("Form71")>
    <InlineData("Form73")>
    <InlineData("Form81")>
    <InlineData("Form83")>
    <InlineData("Form91")>
    <InlineData("Form93")>
    Sub LenB_counts_Shift_JIS_bytes_and_sLeft_sRight_count_characters(form As String)
        Dim t = GetType(_1次関数.Form11).Assembly.GetType("_1次関数." & form)
        Dim fn = Function(name As String, args As Object()) t.GetMethod(name).Invoke(Nothing, args)
        Assert.Equal(4, fn("LenB", {"y=2x"}))
        Assert.Equal(4, fn("LenB", {"問題"}))
        Assert.Equal(5, fn("LenB", {"x=ｱ問"}))
        Assert.Equal("問題", fn("sLeft", {"問題です", 2}))
        Assert.Equal("です", fn("sRight", {"問題です", 2}))
        Assert.Equal("ab", fn("sLeft", {"ab", 5}))
        Assert.Equal("ab", fn("sRight", {"ab", 5}))
        Assert.Equal("", fn("sLeft", {"ab", 0}))
        Dim ex = Assert.Throws(Of Reflection.TargetInvocationException)(Sub() fn("sRight", {"ab", -1}))
        Assert.IsType(Of ArgumentOutOfRangeException)(ex.InnerException)
    End Sub

    Shared Function Foot(form As String, x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer, x3 As Integer, y3 As Integer) As Integer()
        Return If(form = "Form71", Forms.Form71.Tkten(x1, y1, x2, y2, x3, y3), Forms.Form91.Tkten(x1, y1, x2, y2, x3, y3))
    End Function

    Shared Function Perpendicular(form As String, x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer, cx As Integer, cy As Integer) As Integer()
        Return CallByName(CallByName(Forms, form, CallType.Get), "Suisen", CallType.Method, x1, y1, x2, y2, cx, cy)
    End Function

    ' Tkten: the foot of the perpendicular from (x3, y3) to the line through the first two points.
    <Theory>
    <InlineData("Form71")>
    <InlineData("Form91")>
    Sub Tkten_gives_the_foot_of_the_perpendicular(form As String)
        Assert.Equal({0, 3, 0}, Foot(form, 0, 0, 10, 0, 3, 5))
        Assert.Equal({0, 5, 5}, Foot(form, 0, 0, 10, 10, 0, 10))
        Assert.Equal({0, 2, 4}, Foot(form, 0, 0, 1, 2, 6, 2))
    End Sub

    ' Suisen: a second point of the perpendicular through (cx, cy) to the line through the first
    ' two points, in its three branches.
    <Theory>
    <InlineData("Form71", 0, 0, 10, 10, 5, 5)>
    <InlineData("Form71", 5, 0, 15, 10, 5, 0)>
    <InlineData("Form71", 3, 0, 3, 9, 3, 4)>
    <InlineData("Form91", 0, 0, 10, 10, 5, 5)>
    <InlineData("Form91", 5, 0, 15, 10, 5, 0)>
    <InlineData("Form91", 3, 0, 3, 9, 3, 4)>
    <InlineData("Form11", 3, 0, 3, 9, 3, 4)>
    <InlineData("Form81", 3, 0, 3, 9, 3, 4)>
    Sub Suisen_gives_a_point_on_the_perpendicular(form As String, x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer, cx As Integer, cy As Integer)
        Dim p = Perpendicular(form, x1, y1, x2, y2, cx, cy)
        Assert.False(p(1) = cx AndAlso p(2) = cy)
        Assert.Equal(0, (p(1) - cx) * (x2 - x1) + (p(2) - cy) * (y2 - y1))
    End Sub

    Shared Function Gcd(a As Integer, b As Integer) As Integer
        Return If(b = 0, Math.Abs(a), Gcd(b, a Mod b))
    End Function

    ' Form71's answers: every equation of a problem set is a different line, its fractions are in
    ' lowest terms, and the first line of set 5, through two points, has a whole slope.
    <Theory>
    <InlineData(1, 1, 4)>
    <InlineData(2, 5, 8)>
    <InlineData(3, 9, 12)>
    <InlineData(4, 13, 16)>
    <InlineData(5, 17, 18)>
    <InlineData(6, 19, 20)>
    Sub Form71_answers_are_distinct_lines_in_lowest_terms(n As Integer, first As Integer, last As Integer)
        Dim f = Forms.Form71
        f.Show()
        For t = 1 To 20
            Click(f, "Button" & n)
            Dim lines = New List(Of String)
            For i = first To last
                Dim s = f.monkotas(i)
                For Each m As Text.RegularExpressions.Match In Text.RegularExpressions.Regex.Matches(s, "#(\d+)/(\d+)#")
                    Assert.Equal(1, Gcd(CInt(m.Groups(1).Value), CInt(m.Groups(2).Value)))
                Next
                Dim ab = Line(s)
                lines.Add(ab(0) & "," & ab(1))
            Next
            Assert.Equal(lines.Count, lines.Distinct().Count())
            If n = 5 Then Assert.DoesNotContain("/", f.monkotas(17).Split("x"c)(0))
        Next
    End Sub

    ' Form91's problem 3 on the quadrilateral OABC: (1) is line AC, (2) the parallel through B with
    ' its x-intercept D, and (3) the line from A through the midpoint of OD, which halves the area.
    ' So (1) and (3) meet at A, whose coordinates are whole, and C is a whole point right of A.
    <Fact>
    Sub Form91_problem3_answers_fit_the_quadrilateral()
        Dim f = Forms.Form91
        f.Show()
        For t = 1 To 20
            Click(f, "Button3")
            Dim ac = Line(f.monkotas(8))
            Dim parallel = Line(f.monkotas(9))
            Dim half = Line(f.monkotas(11))
            Assert.Equal(ac(0), parallel(0), 9)
            Dim d = -parallel(1) / parallel(0)
            Assert.Equal(d, Num(f.monkotas(10).Replace("座標(", "").Replace(",0)", "")), 9)
            Assert.Equal(d / 2, -half(1) / half(0), 9)
            Dim ax = (half(1) - ac(1)) / (ac(0) - half(0))
            Dim ay = ac(0) * ax + ac(1)
            Assert.InRange(Math.Round(ax, 9), 2, 4)
            Assert.InRange(Math.Round(ay, 9), 5, 8)
            Assert.Equal(Math.Round(ax), ax, 9)
            Assert.Equal(Math.Round(ay), ay, 9)
            Dim cx = -ac(1) / ac(0)
            Assert.Equal(Math.Round(cx), cx, 9)
            Assert.True(cx > ax)
        Next
    End Sub

End Class
