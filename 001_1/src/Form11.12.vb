' Generates practice problems on linear functions and their answer keys. Each problem is drawn on
' a 600-pixel square with g and shown by assigning img to PictureBox1, while its answers are
' stored as strings in monkotas and monnum records which problem was drawn last. mon3 builds a
' value table with three hidden cells, mon4 and mon5 describe a line by its constant term or its
' slope plus one point, and mon6 mixes four word problems in which only some relations are linear.
' Button7 reads monnum to choose which monkotas slots to write into img3 for PictureBox3, so it
' only shows answers for the problem generated most recently. Button8 runs all six generators in
' turn and copies img into a shared canvas after each one, because every generator repaints the
' same image.
Partial Public Class Form11
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Draws problem 3: a two-row table of x and y = p·x + n over nine columns, with three y cells
    ''' replaced by the labels ア, イ and ウ, and fills monkotas slots 13 to 18 with the answers.
    ''' </summary>
    Public Sub mon3()
        Dim mon(10) As Integer, i As Integer
        Dim a As Integer, b As Integer
        Dim ans As Integer, ans3 As String, x As String


        ' monnum sends Button7 to slots 13 to 18, and the answer pane is blanked so an earlier
        ' answer key does not stay next to a new problem.
        monnum = 3
        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)
        PictureBox3.Image = img3
        ' Horizontal rules at 100, 140 and 200 and a vertical rule at 54 separate the row headings
        ' from nine columns, each 60 pixels wide.
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        g.DrawLine(pen2b, 25, 100, 585, 100)
        g.DrawLine(pen2b, 25, 140, 585, 140)
        g.DrawLine(pen2b, 25, 200, 585, 200)
        g.DrawLine(pen2b, 54, 100, 54, 200)
        i = 1
        g.DrawString("x", fntcc, Brushes.Black, 28, 100 - i)
        g.DrawString("y", fntcc, Brushes.Black, 28, 150 - i)
        ' From here on, i serves as a small vertical offset for the cell text.
        i = 6
        ' a (1 or 2) is the step between x values and b shifts the range; b is 5..9 or -19..-9, so
        ' with j from 0 to 8 the x row runs from (b-4)·a to (b+4)·a. Example: a=2 and b=5 give 2,
        ' 4, …, 18.
        a = rnd.Next(1, 3)
        If rnd.Next(0, 2) < 1 Then
            b = rnd.Next(5, 10)
        Else
            b = -1 * (rnd.Next(9, 20))
        End If
        For j As Integer = 0 To 8
            ans = (j - 4 + b) * a
            ' Each extra character moves the text 8 pixels left so numbers end near the same
            ' point; |x| is at most 46 and |y| at most 9·46+9 = 423, so every value has four
            ' characters or fewer and one of the cases always applies.
            Select Case ans.ToString.Length
                Case 1
                    g.DrawString(ans.ToString, fnt, Brushes.Black, 65 + 60 * j + 8, 100 + i)
                Case 2
                    g.DrawString(ans.ToString, fnt, Brushes.Black, 65 + 60 * j + 8 - 8, 100 + i)
                Case 3
                    g.DrawString(ans.ToString, fnt, Brushes.Black, 65 + 60 * j + 8 - 16, 100 + i)
                Case 4
                    g.DrawString(ans.ToString, fnt, Brushes.Black, 65 + 60 * j + 8 - 24, 100 + i)
            End Select
        Next j

        Dim p As Integer, w As Integer, n As Integer
        ' p is the slope: 1..9, with a random sign applied below, so it is never zero.
        p = rnd.Next(1, 10)
        w = 1
        ' rnd.Next(1, 11) - 10 gives -9..0, and the loop discards 0, so the constant n is always
        ' in -9..-1.
        Do
            n = rnd.Next(1, 11) - 10
        Loop Until n <> 0

        If rnd.Next(0, 2) < 1 Then
            p = p
        Else
            p = -1 * p
        End If
        For j As Integer = 0 To 8
            ' Each y cell is p times the x value in the same column, plus n. Example: a=2, b=5,
            ' p=3 and n=-4 give y=2 under x=2.
            ans = p * a * (j - 4 + b) + n
            Select Case ans.ToString.Length
                Case 1
                    g.DrawString(ans.ToString, fnt, Brushes.Black, 65 + 60 * j + 8, 150 + i)
                Case 2
                    g.DrawString(ans.ToString, fnt, Brushes.Black, 65 + 60 * j + 8 - 8, 150 + i)
                Case 3
                    g.DrawString(ans.ToString, fnt, Brushes.Black, 65 + 60 * j + 8 - 16, 150 + i)
                Case 4
                    g.DrawString(ans.ToString, fnt, Brushes.Black, 65 + 60 * j + 8 - 24, 150 + i)
            End Select
        Next j

        ' Picks three different columns from 0..7 for the blanks and sorts them, so ア, イ and ウ run
        ' left to right and the last column is never hidden; mon(4) is used only as swap space.
        mon(1) = rnd.Next(0, 8)
        Do
            mon(2) = rnd.Next(0, 8)
        Loop Until mon(1) <> mon(2)
        If mon(1) > mon(2) Then
            mon(4) = mon(2)
            mon(2) = mon(1)
            mon(1) = mon(4)
        End If
        ' After the first swap mon(1) < mon(2), and the new mon(3) moves down by at most two swaps
        ' to restore ascending order.
        Do
            mon(3) = rnd.Next(0, 8)
        Loop Until mon(1) <> mon(3) And mon(2) <> mon(3)
        If mon(3) < mon(2) Then
            mon(4) = mon(3)
            mon(3) = mon(2)
            mon(2) = mon(4)
        End If
        If mon(2) < mon(1) Then
            mon(4) = mon(2)
            mon(2) = mon(1)
            mon(1) = mon(4)
        End If

        ' Each hidden cell is painted white first to erase the y value drawn above, then boxed and
        ' labelled.
        g.FillRectangle(Brushes.White, 63 + 60 * mon(1) - 8, 142, 62, 53)
        g.DrawRectangle(pen1b, 63 + 60 * mon(1), 152, 47, 33)
        g.DrawString(" ア ", fnt, Brushes.Black, 65 + 60 * mon(1) - 11, 150 + i)
        g.FillRectangle(Brushes.White, 63 + 60 * mon(2) - 8, 142, 62, 53)
        g.DrawRectangle(pen1b, 63 + 60 * mon(2), 152, 47, 33)
        g.DrawString(" イ ", fnt, Brushes.Black, 65 + 60 * mon(2) - 11, 150 + i)
        g.FillRectangle(Brushes.White, 63 + 60 * mon(3) - 8, 142, 62, 53)
        g.DrawRectangle(pen1b, 63 + 60 * mon(3), 152, 47, 33)
        g.DrawString(" ウ ", fnt, Brushes.Black, 65 + 60 * mon(3) - 11, 150 + i)

        ' The answers for ア, イ and ウ use the same formula as the y row, so they match the erased
        ' values.
        ans = p * a * (mon(1) - 4 + b) + n
        monkotas(13) = ans.ToString
        ans = p * a * (mon(2) - 4 + b) + n
        monkotas(14) = ans.ToString
        ans = p * a * (mon(3) - 4 + b) + n
        monkotas(15) = ans.ToString
        ' Builds the equation text and writes a slope of ±1 as x or -x; p cannot be 0, so the four
        ' cases cover every value.
        Select Case p
            Case Is < -1
                monkotas(16) = "y=" & p.ToString & "x"
            Case Is = -1
                monkotas(16) = "y=-x"
            Case Is = 1
                monkotas(16) = "y=x"
            Case Is > 1
                monkotas(16) = "y=" & p.ToString & "x"
        End Select
        ' Since n is negative here, its own minus sign joins it to the equation, e.g. "y=3x-4".
        Select Case n
            Case Is < 0
                monkotas(16) = monkotas(16) & n.ToString
            Case Is = 0
                monkotas(16) = monkotas(16)
            Case Is > 0
                monkotas(16) = monkotas(16) & "+" & n.ToString
        End Select

        ' Question (3) asks for y at an x whose size is 5a up to 10a-1 with a random sign, e.g.
        ' 10..19 when a=2; that y becomes the answer in slot 17.
        mon(5) = rnd.Next(5 * a, 10 * a)
        If rnd.Next(0, 2) < 1 Then
            mon(5) = mon(5)
        Else
            mon(5) = -1 * mon(5)
        End If
        ans = p * mon(5) + n
        monkotas(17) = "y=" & ans.ToString
        ' Question (4) gives a y value and asks for x. The loop keeps this x's size different from
        ' question (3)'s before its sign is chosen, and the x itself is the answer in slot 18.
        Do
            mon(6) = rnd.Next(5 * a, 10 * a)
        Loop Until Math.Abs(mon(5)) <> mon(6)
        If rnd.Next(0, 2) < 1 Then
            mon(6) = mon(6)
        Else
            mon(6) = -1 * mon(6)
        End If
        ans = p * mon(6) + n
        ans3 = "y=" & ans.ToString
        monkotas(18) = "x=" & mon(6).ToString

        PictureBox1.Image = img

        x = "　下の表は，yがxの１次関数のものである。問いに答えなさい。"
        ' The heading, the statement and the four questions are laid out below the table, which
        ' ends at 200.
        gyou2(0, 0, "３．", 5)
        gyou2(30, 0, x, 20)
        gyou2(20, 220, "(1)　ア～ウの値を求めなさい。", 25)
        gyou2(20, 315, "(2)  yをxの式で表しなさい。", 25)
        gyou2(20, 410, "(3)  x=" & mon(5).ToString & "のときのyの値を求めなさい。", 25)
        gyou2(20, 505, "(4)  " & ans3 & "のときのxの値を求めなさい。", 25)
    End Sub

    ''' <summary>
    ''' Regenerates problem 4; Button5 and Button6 below do the same for problems 5 and 6.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        mon4()
    End Sub

    ''' <summary>
    ''' Draws problem 4: the line y = m·x + m1 is described by its constant m1 and one point, and
    ''' monkotas slots 19 to 22 receive the equation, a y value, an x value and a y range.
    ''' </summary>
    Public Sub mon4()
        Dim m As Integer, m1 As Integer, a As Integer, x As Integer, xa As Integer, j As Integer
        Dim kai As Integer, ans As String
        Dim b As Integer, b1 As Integer, c As Integer, c1 As Integer
        Dim d As String, e As String

        monnum = 4
        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)
        PictureBox3.Image = img3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        ' m is ±1..9 and m1 is ±1..10, so neither one can be zero.
        m = rnd.Next(1, 10)
        If rnd.Next(0, 2) < 1 Then
            m = -1 * m
        End If
        monkotas(19) = "y=" & m.ToString & "x"
        ' A slope of ±1 is written as x or -x rather than 1x.
        If m = 1 Then monkotas(19) = "y=x"
        If m = -1 Then monkotas(19) = "y=-x"
        m1 = rnd.Next(1, 11)
        If rnd.Next(0, 2) < 1 Then
            m1 = -1 * m1
        End If
        Select Case m1
            Case Is < 0
                monkotas(19) = monkotas(19) & m1.ToString
            Case Is = 0
                monkotas(19) = monkotas(19)
            Case Is > 0
                monkotas(19) = monkotas(19) & "+" & m1.ToString
        End Select
        ' a is -13..12, and question (2) asks for y at x=a.
        a = rnd.Next(0, 26) - 13
        x = m * a + m1
        monkotas(20) = "y=" & x.ToString

        ' x is reused as the y value given in question (3), from -10..10. Solving m·X + m1 = x
        ' gives X = (x - m1)/m, which is kept as the numerator xa and the denominator j.
        x = rnd.Next(0, 21) - 10
        xa = x - m1
        j = m
        ' Moves the sign into the numerator so the denominator is positive.
        If j < 0 Then
            j = -1 * j
            xa = -1 * xa
        End If
        ' kai ends as the largest k up to 100 that divides both; j is at most 9, so this is their
        ' gcd. If xa is 0, every k divides it, kai equals j and the answer becomes x=0. Example:
        ' m=4, m1=3, x=5 give xa=2, j=4, kai=2, so the answer is "x=#1/2#".
        kai = 1
        For k As Integer = 1 To 100
            If xa Mod k = 0 And j Mod k = 0 Then kai = k
        Next k
        ' Both divisions are exact because kai divides each value, so CInt does no rounding.
        xa = CInt(xa / kai)
        j = CInt(j / kai)
        If xa < 0 Then
            e = "-"
        Else
            e = ""
        End If
        If j = 1 Then
            monkotas(21) = "x=" & xa.ToString
        Else
            ' The sign is written before the # pair and the numerator inside it as an absolute
            ' value.
            monkotas(21) = "x=" & e & "#" & Math.Abs(xa).ToString & "/" & j.ToString & "#"
        End If

        ' The point given in the statement uses x=b from -7..8, which is nonzero and differs from
        ' a and from xa; d holds the "x=b のとき y=…" clause.
        Do
            b = rnd.Next(0, 16) - 7
        Loop Until b <> a And xa <> b And b <> 0
        d = "x=" & b.ToString & "のときy=" & (m * b + m1).ToString

        ' Sets the domain for question (4): c is -15..-5 and c1 lies 5..19 above c, while b and b1
        ' are reused as the y values at the two ends.
        c = rnd.Next(0, 11) - 15
        c1 = c + rnd.Next(5, 20)
        b = m * c + m1
        b1 = m * c1 + m1
        ' A positive slope makes y grow with x, so the range reads b≦y≦b1; for a negative slope
        ' the same ends are joined with ≧, which keeps them in the order of the x range.
        If m > 0 Then
            monkotas(22) = b.ToString & "≦y≦" & b1.ToString
        Else
            monkotas(22) = b.ToString & "≧y≧" & b1.ToString
        End If

        ' The statement reveals m1 and one point, so the student has to find the slope.
        ans = "　yがxの１次関数で定数部分が" & m1.ToString & "で," & d & "であった。以下の問いに答えなさい。"
        gyou2(0, 0, "４．", 5)
        gyou2(30, 0, ans, 20)
        gyou2(20, 100, "(1)", 5)
        gyou2(20, 200, "(2)", 5)
        gyou2(20, 300, "(3)", 5)
        gyou2(20, 400, "(4)", 5)
        gyou2(60, 100, "　yをxの式で表しなさい。", 25)
        gyou2(60, 200, "  x=" & a.ToString & "のとき，yの値を求めなさい。", 25)
        gyou2(60, 300, "  y=" & x.ToString & "のとき，xの値を求めなさい。", 25)
        gyou2(60, 400, "  xの変域が" & c.ToString & "≦x≦" & c1.ToString & "のときのyの変域を求めなさい。", 18)

        PictureBox1.Image = img
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        mon5()
    End Sub

    ''' <summary>
    ''' Works like mon4 but fills slots 23 to 26, and its statement reveals the slope m instead of
    ''' the constant, so the student solves for m1; the questions sit 40 pixels lower.
    ''' </summary>
    Public Sub mon5()
        Dim m As Integer, m1 As Integer, a As Integer, x As Integer, xa As Integer, j As Integer
        Dim kai As Integer, ans As String
        Dim b As Integer, b1 As Integer, c As Integer, c1 As Integer
        Dim d As String, e As String

        monnum = 5
        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)
        PictureBox3.Image = img3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        m = rnd.Next(1, 10)
        If rnd.Next(0, 2) < 1 Then
            m = -1 * m
        End If
        monkotas(23) = "y=" & m.ToString & "x"
        If m = 1 Then monkotas(23) = "y=x"
        If m = -1 Then monkotas(23) = "y=-x"
        m1 = rnd.Next(1, 11)
        If rnd.Next(0, 2) < 1 Then
            m1 = -1 * m1
        End If
        Select Case m1
            Case Is < 0
                monkotas(23) = monkotas(23) & m1.ToString
            Case Is = 0
                monkotas(23) = monkotas(23)
            Case Is > 0
                monkotas(23) = monkotas(23) & "+" & m1.ToString
        End Select
        a = rnd.Next(0, 26) - 13
        x = m * a + m1
        monkotas(24) = "y=" & x.ToString

        x = rnd.Next(0, 21) - 10
        xa = x - m1
        j = m
        If j < 0 Then
            j = -1 * j
            xa = -1 * xa
        End If
        kai = 1
        For k As Integer = 1 To 100
            If xa Mod k = 0 And j Mod k = 0 Then kai = k
        Next k
        xa = CInt(xa / kai)
        j = CInt(j / kai)
        If xa < 0 Then
            e = "-"
        Else
            e = ""
        End If
        If j = 1 Then
            monkotas(25) = "x=" & xa.ToString
        Else
            monkotas(25) = "x=" & e & "#" & Math.Abs(xa).ToString & "/" & j.ToString & "#"
        End If

        Do
            b = rnd.Next(0, 16) - 7
        Loop Until b <> a And xa <> b And b <> 0
        d = "x=" & b.ToString & "のときy=" & (m * b + m1).ToString

        c = rnd.Next(0, 11) - 15
        c1 = c + rnd.Next(5, 20)
        b = m * c + m1
        b1 = m * c1 + m1
        If m > 0 Then
            monkotas(26) = b.ToString & "≦y≦" & b1.ToString
        Else
            monkotas(26) = b.ToString & "≧y≧" & b1.ToString
        End If

        ans = "　yがxの１次関数でxに比例する部分の定数が" & m.ToString & "で," & d & "であった。以下の問いに答えなさい。"
        gyou2(0, 0, "５．", 5)
        gyou2(30, 0, ans, 20)
        gyou2(20, 140, "(1)", 5)
        gyou2(20, 240, "(2)", 5)
        gyou2(20, 340, "(3)", 5)
        gyou2(20, 440, "(4)", 5)
        gyou2(60, 140, "　yをxの式で表しなさい。", 25)
        gyou2(60, 240, "  x=" & a.ToString & "のとき，yの値を求めなさい。", 25)
        gyou2(60, 340, "  y=" & x.ToString & "のとき，xの値を求めなさい。", 25)
        gyou2(60, 440, "  xの変域が" & c.ToString & "≦x≦" & c1.ToString & "のときのyの変域を求めなさい。", 18)

        PictureBox1.Image = img
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        mon6()
    End Sub

    ''' <summary>
    ''' Draws problem 6: four situations, each chosen from three variants, for which the student
    ''' writes y in terms of x and marks the linear ones with ○; the answers go to slots 27 to 30.
    ''' </summary>
    Public Sub mon6()
        Dim ketu As String, kotae As String
        Dim aa As String, bb As String, cc As String, dd As String
        Dim x As Integer, y As Integer, yaku As Integer, a As Integer
        Dim mon(3) As Integer

        monnum = 6
        ' The strings start empty, and each Select uses Next(0, 3), which yields 0..2 and so
        ' matches the three cases.
        aa = ""
        bb = ""
        cc = ""
        dd = ""
        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)
        PictureBox3.Image = img3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        Select Case rnd.Next(0, 3)
            ' Case 0, perimeter: y = 2x + 2·side. Case 1, fixed perimeter 2·mon(1): y = -x +
            ' mon(1). Case 2, area: y = mon(1)/x, which is not linear and gets no ○.
            Case 0
                mon(1) = rnd.Next(2, 10)
                aa = "　長方形の周囲の長さがy@cm@で，縦が" & mon(1).ToString & "@cm@で，横がx@cm@"
                monkotas(27) = "y=2x+" & (mon(1) * 2).ToString & " ○"
            Case 1
                mon(1) = rnd.Next(10, 30)
                aa = "　長方形の周囲の長さが" + (mon(1) * 2).ToString & "@cm@で，縦がy@cm@，横がx@cm@"
                monkotas(27) = "y=-x+" & mon(1).ToString & " ○"
            Case 2
                mon(1) = rnd.Next(10, 30)
                aa = "　長方形の面積が" & mon(1).ToString & "@cm@^で，縦がx@cm@，横がy@cm@"
                monkotas(27) = "y=#" & mon(1).ToString & "/x#"
        End Select
        Select Case rnd.Next(0, 3)
            ' From the area A = (x+y)·h/2 it follows that y = -x + 2A/h, and 2A/h is reduced by
            ' the divisor loop. Example: A=25 and h=4 give 50/4, reduced by 2 to "y=-x+#25/2# ○".
            Case 0
                mon(1) = rnd.Next(20, 40)
                mon(2) = rnd.Next(2, 7)
                bb = "　面積が" & mon(1).ToString & "@cm@^の台形で，上底がx@cm@，下底がy@cm@，高さが" & mon(2).ToString & "@cm@"
                x = mon(1) * 2
                y = mon(2)
                yaku = 1
                For a = 1 To 100
                    If x Mod a = 0 And y Mod a = 0 Then
                        yaku = a
                    End If
                Next a
                x = CInt(x / yaku)
                y = CInt(y / yaku)
                If y = 1 Then
                    monkotas(28) = "y=-x+" & x.ToString & " ○"
                Else
                    monkotas(28) = "y=-x+#" & x.ToString & "/" & y.ToString & "# ○"
                End If
            Case 1
                mon(1) = rnd.Next(5, 10)
                mon(2) = rnd.Next(4, 10)
                bb = "　上底がx@cm@，下底が" & mon(1).ToString & "@cm@，高さが" & mon(2).ToString & "@cm@の台形の面積y@cm@^"
                ' With lower base b and height h, y = (h/2)x + bh/2; an even h prints h/2 as a
                ' whole number and h=2 prints plain x. Example: b=7 and h=5 give "y=#5/2#x+#35/2#
                ' ○".
                If mon(2) Mod 2 = 0 Then
                    monkotas(28) = "y=" & (mon(2) / 2).ToString & "x+"
                    If mon(2) / 2 = 1 Then
                        monkotas(28) = "y=x+"
                    End If
                Else
                    monkotas(28) = "y=#" & mon(2).ToString & "/2#x+"
                End If
                ' Mod ranks below * in VB, so this tests whether the product is even.
                If mon(1) * mon(2) Mod 2 = 0 Then
                    monkotas(28) = monkotas(28) & ((mon(1) * mon(2)) / 2).ToString & " ○"
                Else
                    monkotas(28) = monkotas(28) & "#" & (mon(1) * mon(2)).ToString & "/2# ○"
                End If
            Case 2
                ' The height from A = (x+b)·y/2 is y = 2A/(x+b); it is written with x+b in the
                ' denominator and gets no ○.
                mon(1) = rnd.Next(20, 40)
                mon(2) = rnd.Next(3, 5)
                bb = "　面積が" & mon(1).ToString & "@cm@^の台形で，上底がx@cm@，下底が" & mon(2).ToString & "@cm@，高さがy@cm@"
                monkotas(28) = "y=#" & (mon(1) * 2).ToString & "/x+" & mon(2).ToString & "#"

        End Select
        Select Case rnd.Next(0, 3)
            Case 0
                ' The distance left after x hours is y = -speed·x + distance, which is linear.
                mon(1) = rnd.Next(3, 7)
                mon(2) = rnd.Next(20, 40)
                cc = "　距離" & mon(2).ToString & "@km@を時速" & mon(1).ToString & "@km@の速さで進んだとき，x時間後の残りの距離y@km@"
                monkotas(29) = "y=-" & mon(1).ToString & "x+" & mon(2).ToString & " ○"
            Case 1
                ' The speed is 80..140 m per minute, and x km takes 1000x/speed minutes; this
                ' fraction is reduced by a loop that checks divisors up to 200. Example: 120 gives
                ' 1000/120, reduced by 40 to "y=#25/3#x ○".
                mon(1) = rnd.Next(8, 15) * 10
                cc = "　分速" & mon(1).ToString & "@m@で進んだとき，x@km@離れたところに着くまでにかかった時間y分"
                x = 1000
                y = mon(1)
                yaku = 1
                For a = 1 To 200
                    If x Mod a = 0 And y Mod a = 0 Then
                        yaku = a
                    End If
                Next a
                x = CInt(x / yaku)
                y = CInt(y / yaku)
                If y = 1 Then
                    monkotas(29) = "y=" & x.ToString & "x ○"
                Else
                    monkotas(29) = "y=#" & x.ToString & "/" & y.ToString & "#x ○"
                End If
            Case 2
                ' The travel time at x+mon(2) km/h is y = distance/(x+mon(2)), which is not
                ' linear.
                mon(1) = rnd.Next(10, 21) * 10
                mon(2) = rnd.Next(1, 6)
                cc = "　距離" & mon(1).ToString & "@km@を時速(x+" & mon(2).ToString & ")@km@で進んだときの所要時間y時間"
                monkotas(29) = "y=#" & mon(1).ToString & "/x+" & mon(2).ToString & "#"
        End Select
        Select Case rnd.Next(0, 3)
            Case 0
                ' Cost: y = price·x + wrapping, which is linear. Balance: x·y = weight·arm gives y
                ' = product/x, which is not. Pages left: y = total - perDay·x, which is linear.
                mon(1) = rnd.Next(2, 6) * 10
                mon(2) = rnd.Next(3, 7) * 10
                dd = "　１個" & mon(1).ToString & "円のキャンディをx個とラッピング代" & mon(2).ToString & "円の代金y円"
                monkotas(30) = "y=" & mon(1).ToString & "x+" & mon(2).ToString & " ○"
            Case 1
                mon(1) = rnd.Next(5, 10)
                mon(2) = rnd.Next(5, 10)
                dd = "　天秤の左側に" & mon(1).ToString & "@g@を支点から" & mon(2).ToString & "@cm@に，右側にx@g@支点からy@cm@におもりを吊り下げたら釣り合ったとき"
                monkotas(30) = "y=#" & (mon(1) * mon(2)).ToString & "/x#"
            Case 2
                mon(1) = rnd.Next(20, 31) * 10
                mon(2) = rnd.Next(15, 31)
                dd = "　" & mon(1).ToString & "ページの本を１日" & mon(2).ToString & "ページx日間読んだとき，残りのページがyページであったとき"
                monkotas(30) = "y=-" & mon(2).ToString & "x+" & mon(1).ToString & " ○"
        End Select

        PictureBox1.Image = img
        ketu = "　次の(1)～(4)について，yをxの式で表し，yがxの１次関数のとき○を付けなさい。"
        gyou2(0, 0, "６．", 5)
        gyou2(30, 0, ketu, 20)
        gyou2(20, 120, "(1)", 5)
        gyou2(20, 240, "(2)", 5)
        gyou2(20, 360, "(3)", 5)
        gyou2(20, 480, "(4)", 5)
        gyou2(60, 120, aa, 18)
        gyou2(60, 240, bb, 18)
        gyou2(60, 360, cc, 18)
        gyou2(60, 480, dd, 18)
    End Sub

    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        ' Each default form is closed and then shown again, so all three open afresh whether or
        ' not they were already open.
        Form14.Close()
        Form14.Show()
        Form15.Close()
        Form15.Show()
        Form16.Close()
        Form16.Show()
    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        Dim y As Integer

        ' Redraws the answer pane for the problem generated last; monnum selects the slots, six
        ' for problems 1–3 and four for problems 4–6, and y stays 0 as the top offset.
        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)
        y = 0
        Select Case (monnum)
            Case 1
                g3.DrawString("１．", fnt, Brushes.Black, 0, y)
                gyou23(0, y - 13 + 40, "(1) ア) " & monkotas(1), 15)
                gyou23(0, y - 13 + 85, "    イ) " & monkotas(2), 15)
                gyou23(0, y - 13 + 130, "    ウ) " & monkotas(3), 15)
                gyou23(0, y - 13 + 175, "(2) " & monkotas(4), 15)
                gyou23(0, y - 13 + 220, "(3) " & monkotas(5), 15)
                gyou23(0, y - 13 + 265, "(4) " & monkotas(6), 15)
            Case 2
                g3.DrawString("２．", fnt, Brushes.Black, 0, y)
                gyou23(0, y - 13 + 40, "(1) ア) " & monkotas(7), 15)
                gyou23(0, y - 13 + 85, "    イ) " & monkotas(8), 15)
                gyou23(0, y - 13 + 130, "    ウ) " & monkotas(9), 15)
                gyou23(0, y - 13 + 175, "(2) " & monkotas(10), 10)
                gyou23(0, y - 13 + 220, "(3) " & monkotas(11), 11)
                gyou23(0, y - 13 + 265, "(4) " & monkotas(12), 12)
            Case 3
                g3.DrawString("３．", fnt, Brushes.Black, 0, y)
                gyou23(0, y - 13 + 40, "(1) ア) " & monkotas(13), 15)
                gyou23(0, y - 13 + 85, "    イ) " & monkotas(14), 15)
                gyou23(0, y - 13 + 130, "    ウ) " & monkotas(15), 15)
                gyou23(0, y - 13 + 175, "(2) " & monkotas(16), 15)
                gyou23(0, y - 13 + 220, "(3) " & monkotas(17), 15)
                gyou23(0, y - 13 + 265, "(4) " & monkotas(18), 15)
            Case 4
                g3.DrawString("４．", fnt, Brushes.Black, 0, y)
                gyou23(0, y - 13 + 40, "(1) " & monkotas(19), 15)
                gyou23(0, y - 13 + 80, "(2) " & monkotas(20), 15)
                gyou23(0, y - 13 + 120, "(3) " & monkotas(21), 15)
                gyou23(0, y - 13 + 160, "(4) " & monkotas(22), 15)
            Case 5
                g3.DrawString("５．", fnt, Brushes.Black, 0, y)
                gyou23(0, y - 13 + 40, "(1) " & monkotas(23), 15)
                gyou23(0, y - 13 + 80, "(2) " & monkotas(24), 15)
                gyou23(0, y - 13 + 120, "(3) " & monkotas(25), 15)
                gyou23(0, y - 13 + 160, "(4) " & monkotas(26), 15)
            Case 6
                g3.DrawString("６．", fnt, Brushes.Black, 0, y)
                gyou23(0, y - 13 + 50, "(1) " & monkotas(27), 15)
                gyou23(0, y - 13 + 100, "(2) " & monkotas(28), 15)
                gyou23(0, y - 13 + 150, "(3) " & monkotas(29), 15)
                gyou23(0, y - 13 + 200, "(4) " & monkotas(30), 15)
        End Select

        PictureBox3.Image = img3
    End Sub

    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        ' The two display forms are closed first and shown again once the sheet is composed.
        Form72.Close()
        Form13.Close()
        ' Composes all six problems on one canvas, with problems 1–3 at x=25, problems 4–6 at
        ' x=675, and rows 645 pixels apart. Each generator repaints the same img, so it has to be
        ' copied into gc before the next call.
        gc.FillRectangle(Brushes.White, 0, 0, 1300, 1935)
        Dim y As Integer
        y = 0
        mon1()
        gc.DrawImage(img, 25, y, 600, 600)
        mon4()
        gc.DrawImage(img, 675, y, 600, 600)
        y = 645
        mon2()
        gc.DrawImage(img, 25, y, 600, 600)
        mon5()
        gc.DrawImage(img, 675, y, 600, 600)
        y = 1290
        mon3()
        gc.DrawImage(img, 25, y, 600, 600)
        mon6()
        gc.DrawImage(img, 675, y, 600, 600)
        ' Draws the rule between the two columns; after this run monnum is 6, so Button7 shows the
        ' answers for problem 6.
        gc.DrawLine(pen1b, 650, 0, 650, 1935)
        Form72.PictureBox1.Image = canvas
        Form72.Show()
        Form13.Show()
    End Sub

    Private Sub Form11_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        ' Closing this form also closes the forms it opens.
        Form72.Close()
        Form13.Close()
        Form14.Close()
        Form15.Close()
        Form16.Close()
    End Sub

    Private Sub PictureBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseClick
        Dim result As DialogResult
        ' Copies only after the user confirms and only if the box holds an image; passing True
        ' keeps the data on the clipboard after the program exits.
        result = MessageBox.Show("クリックボードにコピーしますか？", "",
               MessageBoxButtons.YesNo,
               MessageBoxIcon.Information)
        If result = Windows.Forms.DialogResult.Yes Then
            With PictureBox1
                If .Image IsNot Nothing Then
                    Clipboard.SetDataObject(.Image, True)
                    MessageBox.Show("クリックボードにコピーしました。")
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Does the same for the answer pane.
    ''' </summary>
    Private Sub PictureBox3_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox3.MouseClick
        Dim result As DialogResult
        result = MessageBox.Show("クリックボードにコピーしますか？", "",
               MessageBoxButtons.YesNo,
               MessageBoxIcon.Information)
        If result = Windows.Forms.DialogResult.Yes Then
            With PictureBox3
                If .Image IsNot Nothing Then
                    Clipboard.SetDataObject(.Image, True)
                    MessageBox.Show("クリックボードにコピーしました。")
                End If
            End With
        End If
    End Sub
End Class
